''' <summary>
''' Declarations of the tuner library StreamReader.dll, which sits beside the program.
''' </summary>
Module dllModule
    ''' <summary>
    ''' Called by CheckForDVBEx once for every tuner found.
    ''' </summary>
    Public Delegate Sub infoCallback(ByVal index As Integer, ByVal name As String)

    Public Declare Function CheckForDVBEx Lib "StreamReader.dll" (ByVal callback As infoCallback) As Boolean
    Public Declare Function StartDVBEx Lib "StreamReader.dll" (ByVal device As Integer) As Boolean
    ''' <summary>
    ''' Frequency and bandwidth in kHz.
    ''' </summary>
    Public Declare Function SetChannel2 Lib "StreamReader.dll" (ByVal frequency As Integer, ByVal bandwidth As Integer) As Boolean
    ''' <summary>
    ''' Fills four values: lock, quality, presence and raw strength.
    ''' </summary>
    Public Declare Function Statistic Lib "StreamReader.dll" (<Runtime.InteropServices.Out()> ByVal values() As Integer) As Boolean
    Public Declare Function StopDVB Lib "StreamReader.dll" () As Boolean
End Module
