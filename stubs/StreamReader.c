/*
 * Stand-in for the tuner library StreamReader.dll, which is Windows-only and drives a real BDA
 * tuner. Built with gcc into a shared library named StreamReader.dll beside the program, it
 * offers one device and takes the signal from a plain text file named by the environment
 * variable DVBT_SIGNAL_FILE, read afresh at every Statistic call. One line a frequency:
 *   kHz lock(0/1) quality(0..100) presence(0/1) raw-strength(-100000..100000)
 */
#include <stdio.h>
#include <stdlib.h>

typedef void (*info_callback)(int index, const char *name);

static int tuned_frequency;

int CheckForDVBEx(info_callback callback)
{
    callback(0, "StreamReader stand-in tuner");
    return 1;
}

int StartDVBEx(int device)
{
    return device == 0;
}

int SetChannel2(int frequency, int bandwidth)
{
    tuned_frequency = frequency;
    return frequency > 0 && bandwidth > 0;
}

int Statistic(int *values)
{
    const char *path = getenv("DVBT_SIGNAL_FILE");
    FILE *file = path ? fopen(path, "r") : NULL;
    char line[256];
    int frequency, lock, quality, presence, strength;

    if (!file)
        return 0;
    values[0] = 0;
    values[1] = 0;
    values[2] = 0;
    values[3] = 100000;
    while (fgets(line, sizeof line, file)) {
        if (sscanf(line, "%d %d %d %d %d", &frequency, &lock, &quality, &presence, &strength) == 5
            && frequency == tuned_frequency) {
            values[0] = lock;
            values[1] = quality;
            values[2] = presence;
            values[3] = strength;
            break;
        }
    }
    fclose(file);
    return 1;
}

int StopDVB(void)
{
    return 1;
}
