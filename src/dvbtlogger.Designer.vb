<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dvbtlogger
    Inherits System.Windows.Forms.Form

    'Форма переопределяет dispose для очистки списка компонентов.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dvbtlogger))
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.ProgressBar2 = New System.Windows.Forms.ProgressBar
        Me.Button2 = New System.Windows.Forms.Button
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Button3 = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Button4 = New System.Windows.Forms.Button
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Button5 = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.Label12 = New System.Windows.Forms.Label
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker
        Me.Button6 = New System.Windows.Forms.Button
        Me.Button7 = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.CheckBox3 = New System.Windows.Forms.CheckBox
        Me.BackgroundWorker2 = New System.ComponentModel.BackgroundWorker
        Me.BackgroundWorker3 = New System.ComponentModel.BackgroundWorker
        Me.BackgroundWorker4 = New System.ComponentModel.BackgroundWorker
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.ComboBox2 = New System.Windows.Forms.ComboBox
        Me.NumericTextBox11 = New NumericTextBox
        Me.NumericTextBox10 = New NumericTextBox
        Me.NumericTextBox9 = New NumericTextBox
        Me.NumericTextBox8 = New NumericTextBox
        Me.NumericTextBox7 = New NumericTextBox
        Me.NumericTextBox6 = New NumericTextBox
        Me.NumericTextBox5 = New NumericTextBox
        Me.NumericTextBox4 = New NumericTextBox
        Me.NumericTextBox3 = New NumericTextBox
        Me.NumericTextBox2 = New NumericTextBox
        Me.NumericTextBox1 = New NumericTextBox
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(23, 28)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Запуск"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(125, 33)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(73, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Частота, кГц"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(125, 62)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(137, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Полоса пропускания, кГц"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(490, 362)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(13, 13)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "0"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(490, 391)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(13, 13)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "0"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(80, 362)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(404, 13)
        Me.ProgressBar1.Step = 1
        Me.ProgressBar1.TabIndex = 9
        '
        'ProgressBar2
        '
        Me.ProgressBar2.Location = New System.Drawing.Point(80, 391)
        Me.ProgressBar2.Name = "ProgressBar2"
        Me.ProgressBar2.Size = New System.Drawing.Size(404, 13)
        Me.ProgressBar2.Step = 1
        Me.ProgressBar2.TabIndex = 10
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(23, 57)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "Остановка"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(20, 362)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(51, 13)
        Me.Label9.TabIndex = 12
        Me.Label9.Text = "Уровень"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(20, 391)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(54, 13)
        Me.Label10.TabIndex = 13
        Me.Label10.Text = "Качество"
        '
        'ListBox1
        '
        Me.ListBox1.BackColor = System.Drawing.Color.Black
        Me.ListBox1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.ListBox1.Font = New System.Drawing.Font("Consolas", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.ListBox1.ForeColor = System.Drawing.Color.White
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.HorizontalScrollbar = True
        Me.ListBox1.Location = New System.Drawing.Point(12, 424)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(526, 264)
        Me.ListBox1.TabIndex = 23
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(127, 26)
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(126, 22)
        Me.ToolStripMenuItem1.Text = "Очистить"
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(268, 88)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(60, 21)
        Me.ComboBox1.TabIndex = 13
        Me.ToolTip1.SetToolTip(Me.ComboBox1, "Выбор устройства")
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(125, 91)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(67, 13)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Устройство"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(23, 86)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(75, 23)
        Me.Button3.TabIndex = 2
        Me.Button3.Text = "Сжать"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(125, 120)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(91, 13)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "Префикс архива"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(268, 117)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(159, 20)
        Me.TextBox1.TabIndex = 14
        Me.TextBox1.Text = "prefix"
        Me.ToolTip1.SetToolTip(Me.TextBox1, "Префикс в имени файла архива")
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(23, 115)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(75, 23)
        Me.Button4.TabIndex = 3
        Me.Button4.Text = "Отправить"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(289, 146)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(237, 20)
        Me.TextBox2.TabIndex = 16
        Me.TextBox2.Text = "anonymous@127.0.0.1/"
        Me.ToolTip1.SetToolTip(Me.TextBox2, "Формат адреса и пути: имя:пароль@адрес/папка/...")
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(125, 149)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(98, 13)
        Me.Label5.TabIndex = 24
        Me.Label5.Text = "Адрес ftp сервера"
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(23, 144)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(75, 23)
        Me.Button5.TabIndex = 4
        Me.Button5.Text = "Сохранить"
        Me.ToolTip1.SetToolTip(Me.Button5, "Сохранить настройки")
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(125, 178)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(119, 13)
        Me.Label6.TabIndex = 27
        Me.Label6.Text = "Интервал проверки, с"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(125, 207)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(132, 13)
        Me.Label11.TabIndex = 28
        Me.Label11.Text = "Порог записи по уровню"
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), System.Drawing.Icon)
        Me.NotifyIcon1.Text = "DVB-T logger"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(125, 236)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(107, 26)
        Me.Label12.TabIndex = 29
        Me.Label12.Text = "Количество ошибок" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(0 - отключить .csv)"
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(268, 149)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox1.TabIndex = 15
        Me.ToolTip1.SetToolTip(Me.CheckBox1, "Сжать и отправить на ftp сервер")
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(181, 333)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(26, 13)
        Me.Label13.TabIndex = 31
        Me.Label13.Text = "Нет"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(347, 333)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(26, 13)
        Me.Label14.TabIndex = 32
        Me.Label14.Text = "Нет"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(77, 333)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(98, 13)
        Me.Label15.TabIndex = 33
        Me.Label15.Text = "Сигнал захвачен: "
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(222, 333)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(119, 13)
        Me.Label16.TabIndex = 34
        Me.Label16.Text = "Сигнал присутствует: "
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(125, 278)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(115, 13)
        Me.Label17.TabIndex = 40
        Me.Label17.Text = "Адрес syslog сервера"
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(289, 275)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(82, 20)
        Me.TextBox3.TabIndex = 22
        Me.TextBox3.Text = "127.0.0.1"
        Me.ToolTip1.SetToolTip(Me.TextBox3, "Адрес первого сервера")
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(23, 231)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(75, 23)
        Me.Button6.TabIndex = 42
        Me.Button6.Text = "Удалить"
        Me.ToolTip1.SetToolTip(Me.Button6, "Удалить все .zip и .csv")
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(23, 273)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(75, 23)
        Me.Button7.TabIndex = 44
        Me.Button7.Text = "Проверка"
        Me.ToolTip1.SetToolTip(Me.Button7, "Отправить проверочное сообщение на syslog сервер")
        Me.Button7.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(334, 235)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(93, 17)
        Me.CheckBox2.TabIndex = 20
        Me.CheckBox2.Text = "Сирена 5 кГц"
        Me.ToolTip1.SetToolTip(Me.CheckBox2, "Звуковой сигнал через аудиовыход")
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Location = New System.Drawing.Point(268, 278)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox3.TabIndex = 21
        Me.ToolTip1.SetToolTip(Me.CheckBox3, "Отправить на syslog сервер")
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'BackgroundWorker3
        '
        Me.BackgroundWorker3.WorkerReportsProgress = True
        '
        'BackgroundWorker4
        '
        Me.BackgroundWorker4.WorkerReportsProgress = True
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(378, 275)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(82, 20)
        Me.TextBox4.TabIndex = 23
        Me.TextBox4.Text = "0"
        Me.ToolTip1.SetToolTip(Me.TextBox4, "Адрес второго сервера")
        '
        'ComboBox2
        '
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Items.AddRange(New Object() {"по дням", "по месяцам"})
        Me.ComboBox2.Location = New System.Drawing.Point(433, 116)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(93, 21)
        Me.ComboBox2.TabIndex = 45
        Me.ToolTip1.SetToolTip(Me.ComboBox2, "Ежедневный или ежемесячный архив")
        '
        'NumericTextBox11
        '
        Me.NumericTextBox11.AllowSpace = False
        Me.NumericTextBox11.Location = New System.Drawing.Point(466, 59)
        Me.NumericTextBox11.Name = "NumericTextBox11"
        Me.NumericTextBox11.Size = New System.Drawing.Size(60, 20)
        Me.NumericTextBox11.TabIndex = 12
        Me.NumericTextBox11.Text = "8000"
        Me.ToolTip1.SetToolTip(Me.NumericTextBox11, "Полоса пропускания")
        '
        'NumericTextBox10
        '
        Me.NumericTextBox10.AllowSpace = False
        Me.NumericTextBox10.Location = New System.Drawing.Point(466, 30)
        Me.NumericTextBox10.Name = "NumericTextBox10"
        Me.NumericTextBox10.Size = New System.Drawing.Size(60, 20)
        Me.NumericTextBox10.TabIndex = 8
        Me.NumericTextBox10.Text = "642000"
        Me.ToolTip1.SetToolTip(Me.NumericTextBox10, "Частота 4. Если равна 0 - отключено")
        '
        'NumericTextBox9
        '
        Me.NumericTextBox9.AllowSpace = False
        Me.NumericTextBox9.Location = New System.Drawing.Point(400, 59)
        Me.NumericTextBox9.Name = "NumericTextBox9"
        Me.NumericTextBox9.Size = New System.Drawing.Size(60, 20)
        Me.NumericTextBox9.TabIndex = 11
        Me.NumericTextBox9.Text = "8000"
        Me.ToolTip1.SetToolTip(Me.NumericTextBox9, "Полоса пропускания")
        '
        'NumericTextBox8
        '
        Me.NumericTextBox8.AllowSpace = False
        Me.NumericTextBox8.Location = New System.Drawing.Point(400, 30)
        Me.NumericTextBox8.Name = "NumericTextBox8"
        Me.NumericTextBox8.Size = New System.Drawing.Size(60, 20)
        Me.NumericTextBox8.TabIndex = 7
        Me.NumericTextBox8.Text = "642000"
        Me.ToolTip1.SetToolTip(Me.NumericTextBox8, "Частота 3. Если равна 0 - отключено")
        '
        'NumericTextBox7
        '
        Me.NumericTextBox7.AllowSpace = False
        Me.NumericTextBox7.Location = New System.Drawing.Point(334, 59)
        Me.NumericTextBox7.Name = "NumericTextBox7"
        Me.NumericTextBox7.Size = New System.Drawing.Size(60, 20)
        Me.NumericTextBox7.TabIndex = 10
        Me.NumericTextBox7.Text = "8000"
        Me.ToolTip1.SetToolTip(Me.NumericTextBox7, "Полоса пропускания")
        '
        'NumericTextBox6
        '
        Me.NumericTextBox6.AllowSpace = False
        Me.NumericTextBox6.Location = New System.Drawing.Point(334, 30)
        Me.NumericTextBox6.Name = "NumericTextBox6"
        Me.NumericTextBox6.Size = New System.Drawing.Size(60, 20)
        Me.NumericTextBox6.TabIndex = 6
        Me.NumericTextBox6.Text = "642000"
        Me.ToolTip1.SetToolTip(Me.NumericTextBox6, "Частота 2. Если равна 0 - отключено")
        '
        'NumericTextBox5
        '
        Me.NumericTextBox5.AllowSpace = False
        Me.NumericTextBox5.Location = New System.Drawing.Point(268, 233)
        Me.NumericTextBox5.Name = "NumericTextBox5"
        Me.NumericTextBox5.Size = New System.Drawing.Size(60, 20)
        Me.NumericTextBox5.TabIndex = 19
        Me.NumericTextBox5.Text = "1"
        Me.ToolTip1.SetToolTip(Me.NumericTextBox5, "Количество ошибок")
        '
        'NumericTextBox4
        '
        Me.NumericTextBox4.AllowSpace = False
        Me.NumericTextBox4.Location = New System.Drawing.Point(268, 204)
        Me.NumericTextBox4.Name = "NumericTextBox4"
        Me.NumericTextBox4.Size = New System.Drawing.Size(60, 20)
        Me.NumericTextBox4.TabIndex = 18
        Me.NumericTextBox4.Text = "80000"
        Me.ToolTip1.SetToolTip(Me.NumericTextBox4, "Порог записи по уровню")
        '
        'NumericTextBox3
        '
        Me.NumericTextBox3.AllowSpace = False
        Me.NumericTextBox3.Location = New System.Drawing.Point(268, 175)
        Me.NumericTextBox3.Name = "NumericTextBox3"
        Me.NumericTextBox3.Size = New System.Drawing.Size(60, 20)
        Me.NumericTextBox3.TabIndex = 17
        Me.NumericTextBox3.Text = "10"
        Me.ToolTip1.SetToolTip(Me.NumericTextBox3, "Интервал проверки")
        '
        'NumericTextBox2
        '
        Me.NumericTextBox2.AllowSpace = False
        Me.NumericTextBox2.Location = New System.Drawing.Point(268, 59)
        Me.NumericTextBox2.Name = "NumericTextBox2"
        Me.NumericTextBox2.Size = New System.Drawing.Size(60, 20)
        Me.NumericTextBox2.TabIndex = 9
        Me.NumericTextBox2.Text = "8000"
        Me.ToolTip1.SetToolTip(Me.NumericTextBox2, "Полоса пропускания")
        '
        'NumericTextBox1
        '
        Me.NumericTextBox1.AllowSpace = False
        Me.NumericTextBox1.Location = New System.Drawing.Point(268, 30)
        Me.NumericTextBox1.Name = "NumericTextBox1"
        Me.NumericTextBox1.Size = New System.Drawing.Size(60, 20)
        Me.NumericTextBox1.TabIndex = 5
        Me.NumericTextBox1.Text = "642000"
        Me.ToolTip1.SetToolTip(Me.NumericTextBox1, "Частота 1")
        '
        'dvbtlogger
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(550, 700)
        Me.Controls.Add(Me.ComboBox2)
        Me.Controls.Add(Me.NumericTextBox11)
        Me.Controls.Add(Me.NumericTextBox10)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.NumericTextBox9)
        Me.Controls.Add(Me.NumericTextBox8)
        Me.Controls.Add(Me.NumericTextBox7)
        Me.Controls.Add(Me.NumericTextBox6)
        Me.Controls.Add(Me.CheckBox3)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.NumericTextBox5)
        Me.Controls.Add(Me.NumericTextBox4)
        Me.Controls.Add(Me.NumericTextBox3)
        Me.Controls.Add(Me.NumericTextBox2)
        Me.Controls.Add(Me.NumericTextBox1)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.ProgressBar2)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "dvbtlogger"
        Me.Text = "DVB-T logger"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents ProgressBar2 As System.Windows.Forms.ProgressBar
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents NumericTextBox1 As NumericTextBox
    Friend WithEvents NumericTextBox2 As NumericTextBox
    Friend WithEvents NumericTextBox3 As NumericTextBox
    Friend WithEvents NumericTextBox4 As NumericTextBox
    Friend WithEvents NumericTextBox5 As NumericTextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents NumericTextBox6 As NumericTextBox
    Friend WithEvents NumericTextBox7 As NumericTextBox
    Friend WithEvents NumericTextBox8 As NumericTextBox
    Friend WithEvents NumericTextBox9 As NumericTextBox
    Friend WithEvents BackgroundWorker2 As System.ComponentModel.BackgroundWorker
    Friend WithEvents BackgroundWorker3 As System.ComponentModel.BackgroundWorker
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BackgroundWorker4 As System.ComponentModel.BackgroundWorker
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents NumericTextBox10 As NumericTextBox
    Friend WithEvents NumericTextBox11 As NumericTextBox
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox

End Class
