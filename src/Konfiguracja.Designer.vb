Partial Class Konfiguracja
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle130 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle131 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Konfiguracja))
        Me.Klawisz_Koniec = New System.Windows.Forms.Button()
        Me.Tasma = New System.Windows.Forms.ProgressBar()
        Me.FrameTR = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboPort = New System.Windows.Forms.ComboBox()
        Me.Klawisz_Zmien_IP = New System.Windows.Forms.Button()
        Me.KodIP = New System.Windows.Forms.TextBox()
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.Timer_kasowanie_kart = New System.Windows.Forms.Timer(Me.components)
        Me.Kontrolery = New System.Windows.Forms.DataGridView()
        Me.Linia = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Nazwa = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Status = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Data = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Godzina = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Urzadzenie = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Pusty = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Czas_tasmy = New System.Windows.Forms.Timer(Me.components)
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Do_dnia = New System.Windows.Forms.DateTimePicker()
        Me.Klawisz_Usun_dane = New System.Windows.Forms.Button()
        Me.Klawisz_Kopia_bazy = New System.Windows.Forms.Button()
        Me.Zapisz_kopie_bazy_jako = New System.Windows.Forms.SaveFileDialog()
        Me.Frame2400H = New System.Windows.Forms.GroupBox()
        Me.DS2400H_OD = New System.Windows.Forms.ComboBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.DS2400H_DO = New System.Windows.Forms.ComboBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.text_alarm = New System.Windows.Forms.Label()
        Me.text_temperatura = New System.Windows.Forms.Label()
        Me.DS2400H_czas_zwarcia = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.DS2400HTem7 = New System.Windows.Forms.CheckBox()
        Me.DS2400HTem6 = New System.Windows.Forms.CheckBox()
        Me.DS2400HTem5 = New System.Windows.Forms.CheckBox()
        Me.DS2400HAla7 = New System.Windows.Forms.CheckBox()
        Me.DS2400HLn7_rodzaj = New System.Windows.Forms.ComboBox()
        Me.DS2400HTem4 = New System.Windows.Forms.CheckBox()
        Me.DS2400HAla6 = New System.Windows.Forms.CheckBox()
        Me.DS2400HLn7 = New System.Windows.Forms.TextBox()
        Me.DS2400HLn6_rodzaj = New System.Windows.Forms.ComboBox()
        Me.DS2400HTem3 = New System.Windows.Forms.CheckBox()
        Me.DS2400HLn6 = New System.Windows.Forms.TextBox()
        Me.DS2400HLn5_rodzaj = New System.Windows.Forms.ComboBox()
        Me.DS2400HAla5 = New System.Windows.Forms.CheckBox()
        Me.DS2400HTem2 = New System.Windows.Forms.CheckBox()
        Me.DS2400HAla4 = New System.Windows.Forms.CheckBox()
        Me.DS2400HAla0 = New System.Windows.Forms.CheckBox()
        Me.DS2400HLn5 = New System.Windows.Forms.TextBox()
        Me.DS2400HAla1 = New System.Windows.Forms.CheckBox()
        Me.DS2400HLn4_rodzaj = New System.Windows.Forms.ComboBox()
        Me.DS2400HAla2 = New System.Windows.Forms.CheckBox()
        Me.DS2400HAla3 = New System.Windows.Forms.CheckBox()
        Me.DS2400HLn4 = New System.Windows.Forms.TextBox()
        Me.DS2400HLn3_rodzaj = New System.Windows.Forms.ComboBox()
        Me.DS2400HLn3 = New System.Windows.Forms.TextBox()
        Me.DS2400HTem1 = New System.Windows.Forms.CheckBox()
        Me.DS2400HLn2_rodzaj = New System.Windows.Forms.ComboBox()
        Me.DS2400HTem0 = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.DS2400HLn2 = New System.Windows.Forms.TextBox()
        Me.DS2400HLn1_rodzaj = New System.Windows.Forms.ComboBox()
        Me.napis_rodzaj_0 = New System.Windows.Forms.Label()
        Me.DS2400HLn1 = New System.Windows.Forms.TextBox()
        Me.DS2400H_kasowanie_PIN = New System.Windows.Forms.Button()
        Me.DS2400HLn0_rodzaj = New System.Windows.Forms.ComboBox()
        Me.DS2400H_kasowanie_kart = New System.Windows.Forms.Button()
        Me.DS2400HLn0 = New System.Windows.Forms.TextBox()
        Me.DS2400H_kasowanie_zdarzen = New System.Windows.Forms.Button()
        Me.napis_czas_zwarcia = New System.Windows.Forms.Label()
        Me.Frame2440 = New System.Windows.Forms.GroupBox()
        Me.DS2440_kasowanie_PIN = New System.Windows.Forms.Button()
        Me.DS2440_OD = New System.Windows.Forms.ComboBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.DS2440_DO = New System.Windows.Forms.ComboBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.DS2440Ln3_rodzaj = New System.Windows.Forms.ComboBox()
        Me.DS2440Ln2_rodzaj = New System.Windows.Forms.ComboBox()
        Me.DS2440Ln1_rodzaj = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.DS2440Ln0_rodzaj = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DS2440_kasowanie_kart = New System.Windows.Forms.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.DS2440Ln3 = New System.Windows.Forms.TextBox()
        Me.DS2440Ln2 = New System.Windows.Forms.TextBox()
        Me.DS2440Ln1 = New System.Windows.Forms.TextBox()
        Me.DS2440Ln0 = New System.Windows.Forms.TextBox()
        Me.DS2440_kasowanie_zdarzen = New System.Windows.Forms.Button()
        Me.DS2440_czas_zwarcia = New System.Windows.Forms.ComboBox()
        Me.Klawisz_Ustaw_czas = New System.Windows.Forms.Button()
        Me.Klawisz_usun_linie = New System.Windows.Forms.Button()
        Me.Klawisz_Dodaj_linie = New System.Windows.Forms.Button()
        Me.FrmParametry = New System.Windows.Forms.GroupBox()
        Me.Klawisz_Anuluj = New System.Windows.Forms.Button()
        Me.Klawisz_Zapisz = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Nazwa_urzadzenia = New System.Windows.Forms.TextBox()
        Me.Informacja = New System.Windows.Forms.GroupBox()
        Me.boxInformacja = New System.Windows.Forms.TextBox()
        Me.FrameTR.SuspendLayout()
        CType(Me.Kontrolery, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame2400H.SuspendLayout()
        Me.Frame2440.SuspendLayout()
        Me.FrmParametry.SuspendLayout()
        Me.Informacja.SuspendLayout()
        Me.SuspendLayout()
        '
        'Klawisz_Koniec
        '
        Me.Klawisz_Koniec.Location = New System.Drawing.Point(699, 7)
        Me.Klawisz_Koniec.Name = "Klawisz_Koniec"
        Me.Klawisz_Koniec.Size = New System.Drawing.Size(100, 45)
        Me.Klawisz_Koniec.TabIndex = 1
        Me.Klawisz_Koniec.Text = "Koniec"
        Me.Klawisz_Koniec.UseVisualStyleBackColor = True
        '
        'Tasma
        '
        Me.Tasma.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Tasma.Location = New System.Drawing.Point(7, 44)
        Me.Tasma.Name = "Tasma"
        Me.Tasma.Size = New System.Drawing.Size(214, 12)
        Me.Tasma.TabIndex = 1
        '
        'FrameTR
        '
        Me.FrameTR.Controls.Add(Me.Label4)
        Me.FrameTR.Controls.Add(Me.cboPort)
        Me.FrameTR.Controls.Add(Me.Klawisz_Zmien_IP)
        Me.FrameTR.Controls.Add(Me.KodIP)
        Me.FrameTR.Location = New System.Drawing.Point(227, 3)
        Me.FrameTR.Name = "FrameTR"
        Me.FrameTR.Size = New System.Drawing.Size(210, 55)
        Me.FrameTR.TabIndex = 5
        Me.FrameTR.TabStop = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Red
        Me.Label4.Location = New System.Drawing.Point(158, 35)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(46, 13)
        Me.Label4.TabIndex = 287
        Me.Label4.Text = "adres IP"
        '
        'cboPort
        '
        Me.cboPort.FormattingEnabled = True
        Me.cboPort.Location = New System.Drawing.Point(82, 30)
        Me.cboPort.Name = "cboPort"
        Me.cboPort.Size = New System.Drawing.Size(69, 21)
        Me.cboPort.TabIndex = 293
        '
        'Klawisz_Zmien_IP
        '
        Me.Klawisz_Zmien_IP.Location = New System.Drawing.Point(6, 10)
        Me.Klawisz_Zmien_IP.Name = "Klawisz_Zmien_IP"
        Me.Klawisz_Zmien_IP.Size = New System.Drawing.Size(70, 27)
        Me.Klawisz_Zmien_IP.TabIndex = 71
        Me.Klawisz_Zmien_IP.Text = "Zmień IP"
        Me.Klawisz_Zmien_IP.UseVisualStyleBackColor = True
        '
        'KodIP
        '
        Me.KodIP.Location = New System.Drawing.Point(82, 9)
        Me.KodIP.MaxLength = 15
        Me.KodIP.Name = "KodIP"
        Me.KodIP.Size = New System.Drawing.Size(125, 20)
        Me.KodIP.TabIndex = 80
        Me.KodIP.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Timer_kasowanie_kart
        '
        Me.Timer_kasowanie_kart.Interval = 1000
        '
        'Kontrolery
        '
        Me.Kontrolery.AllowUserToAddRows = False
        Me.Kontrolery.AllowUserToDeleteRows = False
        Me.Kontrolery.AllowUserToResizeColumns = False
        Me.Kontrolery.AllowUserToResizeRows = False
        Me.Kontrolery.BackgroundColor = System.Drawing.SystemColors.Control
        Me.Kontrolery.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle130.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle130.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle130.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle130.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle130.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle130.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle130.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Kontrolery.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle130
        Me.Kontrolery.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Kontrolery.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Linia, Me.Nazwa, Me.Status, Me.Data, Me.Godzina, Me.Urzadzenie, Me.Pusty})
        Me.Kontrolery.Location = New System.Drawing.Point(4, 63)
        Me.Kontrolery.MultiSelect = False
        Me.Kontrolery.Name = "Kontrolery"
        Me.Kontrolery.ReadOnly = True
        Me.Kontrolery.RowHeadersVisible = False
        Me.Kontrolery.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black
        Me.Kontrolery.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.Kontrolery.RowTemplate.Height = 18
        Me.Kontrolery.RowTemplate.ReadOnly = True
        Me.Kontrolery.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Kontrolery.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Kontrolery.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Kontrolery.ShowCellToolTips = False
        Me.Kontrolery.Size = New System.Drawing.Size(430, 392)
        Me.Kontrolery.TabIndex = 1
        '
        'Linia
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Linia.DefaultCellStyle = DataGridViewCellStyle2
        Me.Linia.HeaderText = "Linia"
        Me.Linia.MaxInputLength = 3
        Me.Linia.Name = "Linia"
        Me.Linia.ReadOnly = True
        Me.Linia.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Linia.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Linia.Width = 30
        '
        'Nazwa
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Nazwa.DefaultCellStyle = DataGridViewCellStyle3
        Me.Nazwa.HeaderText = "Nazwa"
        Me.Nazwa.Name = "Nazwa"
        Me.Nazwa.ReadOnly = True
        Me.Nazwa.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Nazwa.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Nazwa.Width = 180
        '
        'Status
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Status.DefaultCellStyle = DataGridViewCellStyle4
        Me.Status.HeaderText = "Stan"
        Me.Status.Name = "Status"
        Me.Status.ReadOnly = True
        Me.Status.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Status.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Status.Width = 30
        '
        'Data
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Data.DefaultCellStyle = DataGridViewCellStyle5
        Me.Data.HeaderText = "Data"
        Me.Data.Name = "Data"
        Me.Data.ReadOnly = True
        Me.Data.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Data.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Data.Width = 70
        '
        'Godzina
        '
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Godzina.DefaultCellStyle = DataGridViewCellStyle6
        Me.Godzina.HeaderText = "Godzina"
        Me.Godzina.Name = "Godzina"
        Me.Godzina.ReadOnly = True
        Me.Godzina.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Godzina.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Godzina.Width = 50
        '
        'Urzadzenie
        '
        DataGridViewCellStyle131.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Urzadzenie.DefaultCellStyle = DataGridViewCellStyle131
        Me.Urzadzenie.HeaderText = "Urządzenie"
        Me.Urzadzenie.Name = "Urzadzenie"
        Me.Urzadzenie.ReadOnly = True
        Me.Urzadzenie.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Urzadzenie.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Urzadzenie.Width = 70
        '
        'Pusty
        '
        Me.Pusty.HeaderText = ""
        Me.Pusty.Name = "Pusty"
        Me.Pusty.ReadOnly = True
        '
        'Czas_tasmy
        '
        Me.Czas_tasmy.Interval = 1000
        '
        'Button1
        '
        Me.Button1.Enabled = False
        Me.Button1.Location = New System.Drawing.Point(800, 0)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(58, 641)
        Me.Button1.TabIndex = 277
        Me.Button1.Text = "800; 0"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'Button3
        '
        Me.Button3.Enabled = False
        Me.Button3.Location = New System.Drawing.Point(0, 600)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(858, 41)
        Me.Button3.TabIndex = 278
        Me.Button3.Text = "0; 600"
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Visible = False
        '
        'Do_dnia
        '
        Me.Do_dnia.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Do_dnia.Location = New System.Drawing.Point(444, 31)
        Me.Do_dnia.Name = "Do_dnia"
        Me.Do_dnia.Size = New System.Drawing.Size(149, 20)
        Me.Do_dnia.TabIndex = 174
        '
        'Klawisz_Usun_dane
        '
        Me.Klawisz_Usun_dane.Location = New System.Drawing.Point(443, 8)
        Me.Klawisz_Usun_dane.Name = "Klawisz_Usun_dane"
        Me.Klawisz_Usun_dane.Size = New System.Drawing.Size(150, 21)
        Me.Klawisz_Usun_dane.TabIndex = 175
        Me.Klawisz_Usun_dane.Text = "Usuń zdarzenia starsze niż:"
        Me.Klawisz_Usun_dane.UseVisualStyleBackColor = True
        '
        'Klawisz_Kopia_bazy
        '
        Me.Klawisz_Kopia_bazy.Location = New System.Drawing.Point(595, 7)
        Me.Klawisz_Kopia_bazy.Name = "Klawisz_Kopia_bazy"
        Me.Klawisz_Kopia_bazy.Size = New System.Drawing.Size(100, 45)
        Me.Klawisz_Kopia_bazy.TabIndex = 176
        Me.Klawisz_Kopia_bazy.Text = "Kopia bazy"
        Me.Klawisz_Kopia_bazy.UseVisualStyleBackColor = True
        '
        'Frame2400H
        '
        Me.Frame2400H.Controls.Add(Me.DS2400H_OD)
        Me.Frame2400H.Controls.Add(Me.Label21)
        Me.Frame2400H.Controls.Add(Me.DS2400H_DO)
        Me.Frame2400H.Controls.Add(Me.Label20)
        Me.Frame2400H.Controls.Add(Me.text_alarm)
        Me.Frame2400H.Controls.Add(Me.text_temperatura)
        Me.Frame2400H.Controls.Add(Me.DS2400H_czas_zwarcia)
        Me.Frame2400H.Controls.Add(Me.Label3)
        Me.Frame2400H.Controls.Add(Me.Label10)
        Me.Frame2400H.Controls.Add(Me.Label11)
        Me.Frame2400H.Controls.Add(Me.Label12)
        Me.Frame2400H.Controls.Add(Me.Label13)
        Me.Frame2400H.Controls.Add(Me.Label14)
        Me.Frame2400H.Controls.Add(Me.Label15)
        Me.Frame2400H.Controls.Add(Me.Label24)
        Me.Frame2400H.Controls.Add(Me.DS2400HTem7)
        Me.Frame2400H.Controls.Add(Me.DS2400HTem6)
        Me.Frame2400H.Controls.Add(Me.DS2400HTem5)
        Me.Frame2400H.Controls.Add(Me.DS2400HAla7)
        Me.Frame2400H.Controls.Add(Me.DS2400HLn7_rodzaj)
        Me.Frame2400H.Controls.Add(Me.DS2400HTem4)
        Me.Frame2400H.Controls.Add(Me.DS2400HAla6)
        Me.Frame2400H.Controls.Add(Me.DS2400HLn7)
        Me.Frame2400H.Controls.Add(Me.DS2400HLn6_rodzaj)
        Me.Frame2400H.Controls.Add(Me.DS2400HTem3)
        Me.Frame2400H.Controls.Add(Me.DS2400HLn6)
        Me.Frame2400H.Controls.Add(Me.DS2400HLn5_rodzaj)
        Me.Frame2400H.Controls.Add(Me.DS2400HAla5)
        Me.Frame2400H.Controls.Add(Me.DS2400HTem2)
        Me.Frame2400H.Controls.Add(Me.DS2400HAla4)
        Me.Frame2400H.Controls.Add(Me.DS2400HAla0)
        Me.Frame2400H.Controls.Add(Me.DS2400HLn5)
        Me.Frame2400H.Controls.Add(Me.DS2400HAla1)
        Me.Frame2400H.Controls.Add(Me.DS2400HLn4_rodzaj)
        Me.Frame2400H.Controls.Add(Me.DS2400HAla2)
        Me.Frame2400H.Controls.Add(Me.DS2400HAla3)
        Me.Frame2400H.Controls.Add(Me.DS2400HLn4)
        Me.Frame2400H.Controls.Add(Me.DS2400HLn3_rodzaj)
        Me.Frame2400H.Controls.Add(Me.DS2400HLn3)
        Me.Frame2400H.Controls.Add(Me.DS2400HTem1)
        Me.Frame2400H.Controls.Add(Me.DS2400HLn2_rodzaj)
        Me.Frame2400H.Controls.Add(Me.DS2400HTem0)
        Me.Frame2400H.Controls.Add(Me.Label5)
        Me.Frame2400H.Controls.Add(Me.DS2400HLn2)
        Me.Frame2400H.Controls.Add(Me.DS2400HLn1_rodzaj)
        Me.Frame2400H.Controls.Add(Me.napis_rodzaj_0)
        Me.Frame2400H.Controls.Add(Me.DS2400HLn1)
        Me.Frame2400H.Controls.Add(Me.DS2400H_kasowanie_PIN)
        Me.Frame2400H.Controls.Add(Me.DS2400HLn0_rodzaj)
        Me.Frame2400H.Controls.Add(Me.DS2400H_kasowanie_kart)
        Me.Frame2400H.Controls.Add(Me.DS2400HLn0)
        Me.Frame2400H.Controls.Add(Me.DS2400H_kasowanie_zdarzen)
        Me.Frame2400H.Controls.Add(Me.napis_czas_zwarcia)
        Me.Frame2400H.Location = New System.Drawing.Point(440, 100)
        Me.Frame2400H.Name = "Frame2400H"
        Me.Frame2400H.Size = New System.Drawing.Size(358, 356)
        Me.Frame2400H.TabIndex = 280
        Me.Frame2400H.TabStop = False
        Me.Frame2400H.Text = "DS-2400H"
        Me.Frame2400H.Visible = False
        '
        'DS2400H_OD
        '
        Me.DS2400H_OD.FormattingEnabled = True
        Me.DS2400H_OD.Items.AddRange(New Object() {"00", "01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24"})
        Me.DS2400H_OD.Location = New System.Drawing.Point(84, 31)
        Me.DS2400H_OD.Name = "DS2400H_OD"
        Me.DS2400H_OD.Size = New System.Drawing.Size(38, 21)
        Me.DS2400H_OD.TabIndex = 305
        Me.DS2400H_OD.Text = "00"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(11, 35)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(72, 13)
        Me.Label21.TabIndex = 304
        Me.Label21.Text = "doba od godz"
        '
        'DS2400H_DO
        '
        Me.DS2400H_DO.FormattingEnabled = True
        Me.DS2400H_DO.Items.AddRange(New Object() {"00", "01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24"})
        Me.DS2400H_DO.Location = New System.Drawing.Point(196, 31)
        Me.DS2400H_DO.Name = "DS2400H_DO"
        Me.DS2400H_DO.Size = New System.Drawing.Size(38, 21)
        Me.DS2400H_DO.TabIndex = 303
        Me.DS2400H_DO.Text = "24"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(123, 35)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(72, 13)
        Me.Label20.TabIndex = 302
        Me.Label20.Text = "doba do godz"
        '
        'text_alarm
        '
        Me.text_alarm.AutoSize = True
        Me.text_alarm.Location = New System.Drawing.Point(304, 79)
        Me.text_alarm.Name = "text_alarm"
        Me.text_alarm.Size = New System.Drawing.Size(32, 13)
        Me.text_alarm.TabIndex = 301
        Me.text_alarm.Text = "alarm"
        '
        'text_temperatura
        '
        Me.text_temperatura.AutoSize = True
        Me.text_temperatura.Location = New System.Drawing.Point(224, 78)
        Me.text_temperatura.Name = "text_temperatura"
        Me.text_temperatura.Size = New System.Drawing.Size(63, 13)
        Me.text_temperatura.TabIndex = 300
        Me.text_temperatura.Text = "temperatura"
        '
        'DS2400H_czas_zwarcia
        '
        Me.DS2400H_czas_zwarcia.FormattingEnabled = True
        Me.DS2400H_czas_zwarcia.Items.AddRange(New Object() {"1", "2", "3", "4", "5"})
        Me.DS2400H_czas_zwarcia.Location = New System.Drawing.Point(315, 31)
        Me.DS2400H_czas_zwarcia.Name = "DS2400H_czas_zwarcia"
        Me.DS2400H_czas_zwarcia.Size = New System.Drawing.Size(38, 21)
        Me.DS2400H_czas_zwarcia.TabIndex = 72
        Me.DS2400H_czas_zwarcia.Text = "3"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(4, 271)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(19, 13)
        Me.Label3.TabIndex = 299
        Me.Label3.Text = "L7"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(4, 246)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(19, 13)
        Me.Label10.TabIndex = 298
        Me.Label10.Text = "L6"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(4, 221)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(19, 13)
        Me.Label11.TabIndex = 297
        Me.Label11.Text = "L5"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(4, 196)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(19, 13)
        Me.Label12.TabIndex = 296
        Me.Label12.Text = "L4"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(4, 171)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(19, 13)
        Me.Label13.TabIndex = 295
        Me.Label13.Text = "L3"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(4, 146)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(19, 13)
        Me.Label14.TabIndex = 294
        Me.Label14.Text = "L2"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(4, 121)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(19, 13)
        Me.Label15.TabIndex = 293
        Me.Label15.Text = "L1"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(4, 96)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(19, 13)
        Me.Label24.TabIndex = 292
        Me.Label24.Text = "L0"
        '
        'DS2400HTem7
        '
        Me.DS2400HTem7.AutoSize = True
        Me.DS2400HTem7.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.DS2400HTem7.Location = New System.Drawing.Point(247, 271)
        Me.DS2400HTem7.Name = "DS2400HTem7"
        Me.DS2400HTem7.Size = New System.Drawing.Size(15, 14)
        Me.DS2400HTem7.TabIndex = 280
        Me.DS2400HTem7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.DS2400HTem7.UseVisualStyleBackColor = True
        '
        'DS2400HTem6
        '
        Me.DS2400HTem6.AutoSize = True
        Me.DS2400HTem6.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.DS2400HTem6.Location = New System.Drawing.Point(247, 245)
        Me.DS2400HTem6.Name = "DS2400HTem6"
        Me.DS2400HTem6.Size = New System.Drawing.Size(15, 14)
        Me.DS2400HTem6.TabIndex = 279
        Me.DS2400HTem6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.DS2400HTem6.UseVisualStyleBackColor = True
        '
        'DS2400HTem5
        '
        Me.DS2400HTem5.AutoSize = True
        Me.DS2400HTem5.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.DS2400HTem5.Location = New System.Drawing.Point(247, 219)
        Me.DS2400HTem5.Name = "DS2400HTem5"
        Me.DS2400HTem5.Size = New System.Drawing.Size(15, 14)
        Me.DS2400HTem5.TabIndex = 278
        Me.DS2400HTem5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.DS2400HTem5.UseVisualStyleBackColor = True
        '
        'DS2400HAla7
        '
        Me.DS2400HAla7.AutoSize = True
        Me.DS2400HAla7.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.DS2400HAla7.Location = New System.Drawing.Point(314, 271)
        Me.DS2400HAla7.Name = "DS2400HAla7"
        Me.DS2400HAla7.Size = New System.Drawing.Size(15, 14)
        Me.DS2400HAla7.TabIndex = 261
        Me.DS2400HAla7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.DS2400HAla7.UseVisualStyleBackColor = True
        '
        'DS2400HLn7_rodzaj
        '
        Me.DS2400HLn7_rodzaj.FormattingEnabled = True
        Me.DS2400HLn7_rodzaj.Location = New System.Drawing.Point(178, 267)
        Me.DS2400HLn7_rodzaj.Name = "DS2400HLn7_rodzaj"
        Me.DS2400HLn7_rodzaj.Size = New System.Drawing.Size(35, 21)
        Me.DS2400HLn7_rodzaj.TabIndex = 272
        Me.DS2400HLn7_rodzaj.Text = "0"
        '
        'DS2400HTem4
        '
        Me.DS2400HTem4.AutoSize = True
        Me.DS2400HTem4.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.DS2400HTem4.Location = New System.Drawing.Point(247, 195)
        Me.DS2400HTem4.Name = "DS2400HTem4"
        Me.DS2400HTem4.Size = New System.Drawing.Size(15, 14)
        Me.DS2400HTem4.TabIndex = 277
        Me.DS2400HTem4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.DS2400HTem4.UseVisualStyleBackColor = True
        '
        'DS2400HAla6
        '
        Me.DS2400HAla6.AutoSize = True
        Me.DS2400HAla6.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.DS2400HAla6.Location = New System.Drawing.Point(314, 245)
        Me.DS2400HAla6.Name = "DS2400HAla6"
        Me.DS2400HAla6.Size = New System.Drawing.Size(15, 14)
        Me.DS2400HAla6.TabIndex = 261
        Me.DS2400HAla6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.DS2400HAla6.UseVisualStyleBackColor = True
        '
        'DS2400HLn7
        '
        Me.DS2400HLn7.Location = New System.Drawing.Point(31, 267)
        Me.DS2400HLn7.MaxLength = 20
        Me.DS2400HLn7.Name = "DS2400HLn7"
        Me.DS2400HLn7.Size = New System.Drawing.Size(125, 20)
        Me.DS2400HLn7.TabIndex = 194
        Me.DS2400HLn7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'DS2400HLn6_rodzaj
        '
        Me.DS2400HLn6_rodzaj.FormattingEnabled = True
        Me.DS2400HLn6_rodzaj.Location = New System.Drawing.Point(178, 241)
        Me.DS2400HLn6_rodzaj.Name = "DS2400HLn6_rodzaj"
        Me.DS2400HLn6_rodzaj.Size = New System.Drawing.Size(35, 21)
        Me.DS2400HLn6_rodzaj.TabIndex = 271
        Me.DS2400HLn6_rodzaj.Text = "0"
        '
        'DS2400HTem3
        '
        Me.DS2400HTem3.AutoSize = True
        Me.DS2400HTem3.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.DS2400HTem3.Location = New System.Drawing.Point(247, 170)
        Me.DS2400HTem3.Name = "DS2400HTem3"
        Me.DS2400HTem3.Size = New System.Drawing.Size(15, 14)
        Me.DS2400HTem3.TabIndex = 276
        Me.DS2400HTem3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.DS2400HTem3.UseVisualStyleBackColor = True
        '
        'DS2400HLn6
        '
        Me.DS2400HLn6.Location = New System.Drawing.Point(31, 241)
        Me.DS2400HLn6.MaxLength = 20
        Me.DS2400HLn6.Name = "DS2400HLn6"
        Me.DS2400HLn6.Size = New System.Drawing.Size(125, 20)
        Me.DS2400HLn6.TabIndex = 193
        Me.DS2400HLn6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'DS2400HLn5_rodzaj
        '
        Me.DS2400HLn5_rodzaj.FormattingEnabled = True
        Me.DS2400HLn5_rodzaj.Location = New System.Drawing.Point(178, 215)
        Me.DS2400HLn5_rodzaj.Name = "DS2400HLn5_rodzaj"
        Me.DS2400HLn5_rodzaj.Size = New System.Drawing.Size(35, 21)
        Me.DS2400HLn5_rodzaj.TabIndex = 272
        Me.DS2400HLn5_rodzaj.Text = "0"
        '
        'DS2400HAla5
        '
        Me.DS2400HAla5.AutoSize = True
        Me.DS2400HAla5.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.DS2400HAla5.Location = New System.Drawing.Point(314, 219)
        Me.DS2400HAla5.Name = "DS2400HAla5"
        Me.DS2400HAla5.Size = New System.Drawing.Size(15, 14)
        Me.DS2400HAla5.TabIndex = 261
        Me.DS2400HAla5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.DS2400HAla5.UseVisualStyleBackColor = True
        '
        'DS2400HTem2
        '
        Me.DS2400HTem2.AutoSize = True
        Me.DS2400HTem2.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.DS2400HTem2.Location = New System.Drawing.Point(247, 145)
        Me.DS2400HTem2.Name = "DS2400HTem2"
        Me.DS2400HTem2.Size = New System.Drawing.Size(15, 14)
        Me.DS2400HTem2.TabIndex = 275
        Me.DS2400HTem2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.DS2400HTem2.UseVisualStyleBackColor = True
        '
        'DS2400HAla4
        '
        Me.DS2400HAla4.AutoSize = True
        Me.DS2400HAla4.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.DS2400HAla4.Location = New System.Drawing.Point(314, 194)
        Me.DS2400HAla4.Name = "DS2400HAla4"
        Me.DS2400HAla4.Size = New System.Drawing.Size(15, 14)
        Me.DS2400HAla4.TabIndex = 261
        Me.DS2400HAla4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.DS2400HAla4.UseVisualStyleBackColor = True
        '
        'DS2400HAla0
        '
        Me.DS2400HAla0.AutoSize = True
        Me.DS2400HAla0.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.DS2400HAla0.Location = New System.Drawing.Point(314, 96)
        Me.DS2400HAla0.Name = "DS2400HAla0"
        Me.DS2400HAla0.Size = New System.Drawing.Size(15, 14)
        Me.DS2400HAla0.TabIndex = 0
        Me.DS2400HAla0.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.DS2400HAla0.UseVisualStyleBackColor = True
        '
        'DS2400HLn5
        '
        Me.DS2400HLn5.Location = New System.Drawing.Point(31, 215)
        Me.DS2400HLn5.MaxLength = 20
        Me.DS2400HLn5.Name = "DS2400HLn5"
        Me.DS2400HLn5.Size = New System.Drawing.Size(125, 20)
        Me.DS2400HLn5.TabIndex = 192
        Me.DS2400HLn5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'DS2400HAla1
        '
        Me.DS2400HAla1.AutoSize = True
        Me.DS2400HAla1.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.DS2400HAla1.Location = New System.Drawing.Point(314, 120)
        Me.DS2400HAla1.Name = "DS2400HAla1"
        Me.DS2400HAla1.Size = New System.Drawing.Size(15, 14)
        Me.DS2400HAla1.TabIndex = 255
        Me.DS2400HAla1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.DS2400HAla1.UseVisualStyleBackColor = True
        '
        'DS2400HLn4_rodzaj
        '
        Me.DS2400HLn4_rodzaj.FormattingEnabled = True
        Me.DS2400HLn4_rodzaj.Location = New System.Drawing.Point(178, 191)
        Me.DS2400HLn4_rodzaj.Name = "DS2400HLn4_rodzaj"
        Me.DS2400HLn4_rodzaj.Size = New System.Drawing.Size(35, 21)
        Me.DS2400HLn4_rodzaj.TabIndex = 271
        Me.DS2400HLn4_rodzaj.Text = "0"
        '
        'DS2400HAla2
        '
        Me.DS2400HAla2.AutoSize = True
        Me.DS2400HAla2.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.DS2400HAla2.Location = New System.Drawing.Point(314, 145)
        Me.DS2400HAla2.Name = "DS2400HAla2"
        Me.DS2400HAla2.Size = New System.Drawing.Size(15, 14)
        Me.DS2400HAla2.TabIndex = 256
        Me.DS2400HAla2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.DS2400HAla2.UseVisualStyleBackColor = True
        '
        'DS2400HAla3
        '
        Me.DS2400HAla3.AutoSize = True
        Me.DS2400HAla3.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.DS2400HAla3.Location = New System.Drawing.Point(314, 171)
        Me.DS2400HAla3.Name = "DS2400HAla3"
        Me.DS2400HAla3.Size = New System.Drawing.Size(15, 14)
        Me.DS2400HAla3.TabIndex = 256
        Me.DS2400HAla3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.DS2400HAla3.UseVisualStyleBackColor = True
        '
        'DS2400HLn4
        '
        Me.DS2400HLn4.Location = New System.Drawing.Point(31, 191)
        Me.DS2400HLn4.MaxLength = 20
        Me.DS2400HLn4.Name = "DS2400HLn4"
        Me.DS2400HLn4.Size = New System.Drawing.Size(125, 20)
        Me.DS2400HLn4.TabIndex = 191
        Me.DS2400HLn4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'DS2400HLn3_rodzaj
        '
        Me.DS2400HLn3_rodzaj.FormattingEnabled = True
        Me.DS2400HLn3_rodzaj.Location = New System.Drawing.Point(178, 166)
        Me.DS2400HLn3_rodzaj.Name = "DS2400HLn3_rodzaj"
        Me.DS2400HLn3_rodzaj.Size = New System.Drawing.Size(35, 21)
        Me.DS2400HLn3_rodzaj.TabIndex = 273
        Me.DS2400HLn3_rodzaj.Text = "0"
        '
        'DS2400HLn3
        '
        Me.DS2400HLn3.Location = New System.Drawing.Point(31, 167)
        Me.DS2400HLn3.MaxLength = 20
        Me.DS2400HLn3.Name = "DS2400HLn3"
        Me.DS2400HLn3.Size = New System.Drawing.Size(125, 20)
        Me.DS2400HLn3.TabIndex = 190
        Me.DS2400HLn3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'DS2400HTem1
        '
        Me.DS2400HTem1.AutoSize = True
        Me.DS2400HTem1.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.DS2400HTem1.Location = New System.Drawing.Point(247, 120)
        Me.DS2400HTem1.Name = "DS2400HTem1"
        Me.DS2400HTem1.Size = New System.Drawing.Size(15, 14)
        Me.DS2400HTem1.TabIndex = 274
        Me.DS2400HTem1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.DS2400HTem1.UseVisualStyleBackColor = True
        '
        'DS2400HLn2_rodzaj
        '
        Me.DS2400HLn2_rodzaj.FormattingEnabled = True
        Me.DS2400HLn2_rodzaj.Location = New System.Drawing.Point(178, 141)
        Me.DS2400HLn2_rodzaj.Name = "DS2400HLn2_rodzaj"
        Me.DS2400HLn2_rodzaj.Size = New System.Drawing.Size(35, 21)
        Me.DS2400HLn2_rodzaj.TabIndex = 272
        Me.DS2400HLn2_rodzaj.Text = "0"
        '
        'DS2400HTem0
        '
        Me.DS2400HTem0.AutoSize = True
        Me.DS2400HTem0.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.DS2400HTem0.Location = New System.Drawing.Point(247, 96)
        Me.DS2400HTem0.Name = "DS2400HTem0"
        Me.DS2400HTem0.Size = New System.Drawing.Size(15, 14)
        Me.DS2400HTem0.TabIndex = 272
        Me.DS2400HTem0.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.DS2400HTem0.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(107, 77)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(48, 13)
        Me.Label5.TabIndex = 291
        Me.Label5.Text = "przejście"
        '
        'DS2400HLn2
        '
        Me.DS2400HLn2.Location = New System.Drawing.Point(31, 142)
        Me.DS2400HLn2.MaxLength = 20
        Me.DS2400HLn2.Name = "DS2400HLn2"
        Me.DS2400HLn2.Size = New System.Drawing.Size(125, 20)
        Me.DS2400HLn2.TabIndex = 189
        Me.DS2400HLn2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'DS2400HLn1_rodzaj
        '
        Me.DS2400HLn1_rodzaj.FormattingEnabled = True
        Me.DS2400HLn1_rodzaj.Location = New System.Drawing.Point(178, 116)
        Me.DS2400HLn1_rodzaj.Name = "DS2400HLn1_rodzaj"
        Me.DS2400HLn1_rodzaj.Size = New System.Drawing.Size(35, 21)
        Me.DS2400HLn1_rodzaj.TabIndex = 271
        Me.DS2400HLn1_rodzaj.Text = "0"
        '
        'napis_rodzaj_0
        '
        Me.napis_rodzaj_0.AutoSize = True
        Me.napis_rodzaj_0.Location = New System.Drawing.Point(178, 77)
        Me.napis_rodzaj_0.Name = "napis_rodzaj_0"
        Me.napis_rodzaj_0.Size = New System.Drawing.Size(35, 13)
        Me.napis_rodzaj_0.TabIndex = 265
        Me.napis_rodzaj_0.Text = "rodzaj"
        '
        'DS2400HLn1
        '
        Me.DS2400HLn1.Location = New System.Drawing.Point(30, 117)
        Me.DS2400HLn1.MaxLength = 20
        Me.DS2400HLn1.Name = "DS2400HLn1"
        Me.DS2400HLn1.Size = New System.Drawing.Size(125, 20)
        Me.DS2400HLn1.TabIndex = 188
        Me.DS2400HLn1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'DS2400H_kasowanie_PIN
        '
        Me.DS2400H_kasowanie_PIN.Location = New System.Drawing.Point(243, 323)
        Me.DS2400H_kasowanie_PIN.Name = "DS2400H_kasowanie_PIN"
        Me.DS2400H_kasowanie_PIN.Size = New System.Drawing.Size(110, 25)
        Me.DS2400H_kasowanie_PIN.TabIndex = 274
        Me.DS2400H_kasowanie_PIN.Text = "Kasuj PIN"
        Me.DS2400H_kasowanie_PIN.UseVisualStyleBackColor = True
        '
        'DS2400HLn0_rodzaj
        '
        Me.DS2400HLn0_rodzaj.FormattingEnabled = True
        Me.DS2400HLn0_rodzaj.Location = New System.Drawing.Point(178, 92)
        Me.DS2400HLn0_rodzaj.Name = "DS2400HLn0_rodzaj"
        Me.DS2400HLn0_rodzaj.Size = New System.Drawing.Size(35, 21)
        Me.DS2400HLn0_rodzaj.TabIndex = 270
        Me.DS2400HLn0_rodzaj.Text = "0"
        '
        'DS2400H_kasowanie_kart
        '
        Me.DS2400H_kasowanie_kart.Location = New System.Drawing.Point(130, 323)
        Me.DS2400H_kasowanie_kart.Name = "DS2400H_kasowanie_kart"
        Me.DS2400H_kasowanie_kart.Size = New System.Drawing.Size(110, 25)
        Me.DS2400H_kasowanie_kart.TabIndex = 261
        Me.DS2400H_kasowanie_kart.Text = "Kasuj karty"
        Me.DS2400H_kasowanie_kart.UseVisualStyleBackColor = True
        '
        'DS2400HLn0
        '
        Me.DS2400HLn0.Location = New System.Drawing.Point(30, 92)
        Me.DS2400HLn0.MaxLength = 20
        Me.DS2400HLn0.Name = "DS2400HLn0"
        Me.DS2400HLn0.Size = New System.Drawing.Size(125, 20)
        Me.DS2400HLn0.TabIndex = 187
        Me.DS2400HLn0.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'DS2400H_kasowanie_zdarzen
        '
        Me.DS2400H_kasowanie_zdarzen.Location = New System.Drawing.Point(17, 323)
        Me.DS2400H_kasowanie_zdarzen.Name = "DS2400H_kasowanie_zdarzen"
        Me.DS2400H_kasowanie_zdarzen.Size = New System.Drawing.Size(110, 25)
        Me.DS2400H_kasowanie_zdarzen.TabIndex = 260
        Me.DS2400H_kasowanie_zdarzen.Text = "Kasuj zdarzenia"
        Me.DS2400H_kasowanie_zdarzen.UseVisualStyleBackColor = True
        '
        'napis_czas_zwarcia
        '
        Me.napis_czas_zwarcia.AutoSize = True
        Me.napis_czas_zwarcia.Location = New System.Drawing.Point(241, 35)
        Me.napis_czas_zwarcia.Name = "napis_czas_zwarcia"
        Me.napis_czas_zwarcia.Size = New System.Drawing.Size(72, 13)
        Me.napis_czas_zwarcia.TabIndex = 70
        Me.napis_czas_zwarcia.Text = "czas otwarcia"
        '
        'Frame2440
        '
        Me.Frame2440.Controls.Add(Me.DS2440_kasowanie_PIN)
        Me.Frame2440.Controls.Add(Me.DS2440_OD)
        Me.Frame2440.Controls.Add(Me.Label22)
        Me.Frame2440.Controls.Add(Me.DS2440_DO)
        Me.Frame2440.Controls.Add(Me.Label23)
        Me.Frame2440.Controls.Add(Me.Label25)
        Me.Frame2440.Controls.Add(Me.DS2440Ln3_rodzaj)
        Me.Frame2440.Controls.Add(Me.DS2440Ln2_rodzaj)
        Me.Frame2440.Controls.Add(Me.DS2440Ln1_rodzaj)
        Me.Frame2440.Controls.Add(Me.Label6)
        Me.Frame2440.Controls.Add(Me.DS2440Ln0_rodzaj)
        Me.Frame2440.Controls.Add(Me.Label1)
        Me.Frame2440.Controls.Add(Me.DS2440_kasowanie_kart)
        Me.Frame2440.Controls.Add(Me.Label19)
        Me.Frame2440.Controls.Add(Me.Label18)
        Me.Frame2440.Controls.Add(Me.Label17)
        Me.Frame2440.Controls.Add(Me.Label16)
        Me.Frame2440.Controls.Add(Me.DS2440Ln3)
        Me.Frame2440.Controls.Add(Me.DS2440Ln2)
        Me.Frame2440.Controls.Add(Me.DS2440Ln1)
        Me.Frame2440.Controls.Add(Me.DS2440Ln0)
        Me.Frame2440.Controls.Add(Me.DS2440_kasowanie_zdarzen)
        Me.Frame2440.Controls.Add(Me.DS2440_czas_zwarcia)
        Me.Frame2440.Location = New System.Drawing.Point(440, 462)
        Me.Frame2440.Name = "Frame2440"
        Me.Frame2440.Size = New System.Drawing.Size(356, 355)
        Me.Frame2440.TabIndex = 281
        Me.Frame2440.TabStop = False
        Me.Frame2440.Text = "DS-2440"
        Me.Frame2440.Visible = False
        '
        'DS2440_kasowanie_PIN
        '
        Me.DS2440_kasowanie_PIN.Location = New System.Drawing.Point(235, 219)
        Me.DS2440_kasowanie_PIN.Name = "DS2440_kasowanie_PIN"
        Me.DS2440_kasowanie_PIN.Size = New System.Drawing.Size(110, 25)
        Me.DS2440_kasowanie_PIN.TabIndex = 311
        Me.DS2440_kasowanie_PIN.Text = "Kasuj PIN"
        Me.DS2440_kasowanie_PIN.UseVisualStyleBackColor = True
        '
        'DS2440_OD
        '
        Me.DS2440_OD.FormattingEnabled = True
        Me.DS2440_OD.Items.AddRange(New Object() {"00", "01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24"})
        Me.DS2440_OD.Location = New System.Drawing.Point(80, 37)
        Me.DS2440_OD.Name = "DS2440_OD"
        Me.DS2440_OD.Size = New System.Drawing.Size(38, 21)
        Me.DS2440_OD.TabIndex = 310
        Me.DS2440_OD.Text = "00"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(7, 41)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(72, 13)
        Me.Label22.TabIndex = 309
        Me.Label22.Text = "doba od godz"
        '
        'DS2440_DO
        '
        Me.DS2440_DO.FormattingEnabled = True
        Me.DS2440_DO.Items.AddRange(New Object() {"00", "01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24"})
        Me.DS2440_DO.Location = New System.Drawing.Point(192, 37)
        Me.DS2440_DO.Name = "DS2440_DO"
        Me.DS2440_DO.Size = New System.Drawing.Size(38, 21)
        Me.DS2440_DO.TabIndex = 308
        Me.DS2440_DO.Text = "24"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(119, 41)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(72, 13)
        Me.Label23.TabIndex = 307
        Me.Label23.Text = "doba do godz"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(237, 41)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(72, 13)
        Me.Label25.TabIndex = 306
        Me.Label25.Text = "czas otwarcia"
        '
        'DS2440Ln3_rodzaj
        '
        Me.DS2440Ln3_rodzaj.FormattingEnabled = True
        Me.DS2440Ln3_rodzaj.Location = New System.Drawing.Point(181, 182)
        Me.DS2440Ln3_rodzaj.Name = "DS2440Ln3_rodzaj"
        Me.DS2440Ln3_rodzaj.Size = New System.Drawing.Size(35, 21)
        Me.DS2440Ln3_rodzaj.TabIndex = 295
        Me.DS2440Ln3_rodzaj.Text = "0"
        '
        'DS2440Ln2_rodzaj
        '
        Me.DS2440Ln2_rodzaj.FormattingEnabled = True
        Me.DS2440Ln2_rodzaj.Location = New System.Drawing.Point(181, 157)
        Me.DS2440Ln2_rodzaj.Name = "DS2440Ln2_rodzaj"
        Me.DS2440Ln2_rodzaj.Size = New System.Drawing.Size(35, 21)
        Me.DS2440Ln2_rodzaj.TabIndex = 294
        Me.DS2440Ln2_rodzaj.Text = "0"
        '
        'DS2440Ln1_rodzaj
        '
        Me.DS2440Ln1_rodzaj.FormattingEnabled = True
        Me.DS2440Ln1_rodzaj.Location = New System.Drawing.Point(181, 132)
        Me.DS2440Ln1_rodzaj.Name = "DS2440Ln1_rodzaj"
        Me.DS2440Ln1_rodzaj.Size = New System.Drawing.Size(35, 21)
        Me.DS2440Ln1_rodzaj.TabIndex = 293
        Me.DS2440Ln1_rodzaj.Text = "0"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(181, 93)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(35, 13)
        Me.Label6.TabIndex = 291
        Me.Label6.Text = "rodzaj"
        '
        'DS2440Ln0_rodzaj
        '
        Me.DS2440Ln0_rodzaj.FormattingEnabled = True
        Me.DS2440Ln0_rodzaj.Location = New System.Drawing.Point(181, 108)
        Me.DS2440Ln0_rodzaj.Name = "DS2440Ln0_rodzaj"
        Me.DS2440Ln0_rodzaj.Size = New System.Drawing.Size(35, 21)
        Me.DS2440Ln0_rodzaj.TabIndex = 292
        Me.DS2440Ln0_rodzaj.Text = "0"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(105, 92)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 13)
        Me.Label1.TabIndex = 290
        Me.Label1.Text = "przejście"
        '
        'DS2440_kasowanie_kart
        '
        Me.DS2440_kasowanie_kart.Location = New System.Drawing.Point(122, 219)
        Me.DS2440_kasowanie_kart.Name = "DS2440_kasowanie_kart"
        Me.DS2440_kasowanie_kart.Size = New System.Drawing.Size(110, 25)
        Me.DS2440_kasowanie_kart.TabIndex = 201
        Me.DS2440_kasowanie_kart.Text = "Kasuj karty"
        Me.DS2440_kasowanie_kart.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(6, 186)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(19, 13)
        Me.Label19.TabIndex = 182
        Me.Label19.Text = "L3"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(6, 161)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(19, 13)
        Me.Label18.TabIndex = 181
        Me.Label18.Text = "L2"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(6, 136)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(19, 13)
        Me.Label17.TabIndex = 180
        Me.Label17.Text = "L1"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(6, 111)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(19, 13)
        Me.Label16.TabIndex = 179
        Me.Label16.Text = "L0"
        '
        'DS2440Ln3
        '
        Me.DS2440Ln3.Location = New System.Drawing.Point(36, 183)
        Me.DS2440Ln3.MaxLength = 20
        Me.DS2440Ln3.Name = "DS2440Ln3"
        Me.DS2440Ln3.Size = New System.Drawing.Size(120, 20)
        Me.DS2440Ln3.TabIndex = 174
        Me.DS2440Ln3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'DS2440Ln2
        '
        Me.DS2440Ln2.Location = New System.Drawing.Point(36, 158)
        Me.DS2440Ln2.MaxLength = 20
        Me.DS2440Ln2.Name = "DS2440Ln2"
        Me.DS2440Ln2.Size = New System.Drawing.Size(120, 20)
        Me.DS2440Ln2.TabIndex = 173
        Me.DS2440Ln2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'DS2440Ln1
        '
        Me.DS2440Ln1.Location = New System.Drawing.Point(36, 133)
        Me.DS2440Ln1.MaxLength = 20
        Me.DS2440Ln1.Name = "DS2440Ln1"
        Me.DS2440Ln1.Size = New System.Drawing.Size(120, 20)
        Me.DS2440Ln1.TabIndex = 172
        Me.DS2440Ln1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'DS2440Ln0
        '
        Me.DS2440Ln0.Location = New System.Drawing.Point(36, 108)
        Me.DS2440Ln0.MaxLength = 20
        Me.DS2440Ln0.Name = "DS2440Ln0"
        Me.DS2440Ln0.Size = New System.Drawing.Size(120, 20)
        Me.DS2440Ln0.TabIndex = 171
        Me.DS2440Ln0.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'DS2440_kasowanie_zdarzen
        '
        Me.DS2440_kasowanie_zdarzen.Location = New System.Drawing.Point(9, 219)
        Me.DS2440_kasowanie_zdarzen.Name = "DS2440_kasowanie_zdarzen"
        Me.DS2440_kasowanie_zdarzen.Size = New System.Drawing.Size(110, 25)
        Me.DS2440_kasowanie_zdarzen.TabIndex = 0
        Me.DS2440_kasowanie_zdarzen.Text = "Kasuj zdarzenia"
        Me.DS2440_kasowanie_zdarzen.UseVisualStyleBackColor = True
        '
        'DS2440_czas_zwarcia
        '
        Me.DS2440_czas_zwarcia.FormattingEnabled = True
        Me.DS2440_czas_zwarcia.Location = New System.Drawing.Point(313, 37)
        Me.DS2440_czas_zwarcia.Name = "DS2440_czas_zwarcia"
        Me.DS2440_czas_zwarcia.Size = New System.Drawing.Size(38, 21)
        Me.DS2440_czas_zwarcia.TabIndex = 72
        Me.DS2440_czas_zwarcia.Text = "3"
        '
        'Klawisz_Ustaw_czas
        '
        Me.Klawisz_Ustaw_czas.Location = New System.Drawing.Point(151, 10)
        Me.Klawisz_Ustaw_czas.Name = "Klawisz_Ustaw_czas"
        Me.Klawisz_Ustaw_czas.Size = New System.Drawing.Size(70, 30)
        Me.Klawisz_Ustaw_czas.TabIndex = 284
        Me.Klawisz_Ustaw_czas.Text = "Ustaw czas"
        Me.Klawisz_Ustaw_czas.UseVisualStyleBackColor = True
        '
        'Klawisz_usun_linie
        '
        Me.Klawisz_usun_linie.Location = New System.Drawing.Point(78, 10)
        Me.Klawisz_usun_linie.Name = "Klawisz_usun_linie"
        Me.Klawisz_usun_linie.Size = New System.Drawing.Size(70, 30)
        Me.Klawisz_usun_linie.TabIndex = 283
        Me.Klawisz_usun_linie.Text = "Usuń linię"
        Me.Klawisz_usun_linie.UseVisualStyleBackColor = True
        '
        'Klawisz_Dodaj_linie
        '
        Me.Klawisz_Dodaj_linie.Location = New System.Drawing.Point(4, 10)
        Me.Klawisz_Dodaj_linie.Name = "Klawisz_Dodaj_linie"
        Me.Klawisz_Dodaj_linie.Size = New System.Drawing.Size(70, 30)
        Me.Klawisz_Dodaj_linie.TabIndex = 282
        Me.Klawisz_Dodaj_linie.Text = "Dodaj linię"
        Me.Klawisz_Dodaj_linie.UseVisualStyleBackColor = True
        '
        'FrmParametry
        '
        Me.FrmParametry.Controls.Add(Me.Klawisz_Anuluj)
        Me.FrmParametry.Controls.Add(Me.Klawisz_Zapisz)
        Me.FrmParametry.Controls.Add(Me.Label2)
        Me.FrmParametry.Controls.Add(Me.Nazwa_urzadzenia)
        Me.FrmParametry.Location = New System.Drawing.Point(438, 53)
        Me.FrmParametry.Name = "FrmParametry"
        Me.FrmParametry.Size = New System.Drawing.Size(361, 46)
        Me.FrmParametry.TabIndex = 285
        Me.FrmParametry.TabStop = False
        '
        'Klawisz_Anuluj
        '
        Me.Klawisz_Anuluj.Location = New System.Drawing.Point(279, 10)
        Me.Klawisz_Anuluj.Name = "Klawisz_Anuluj"
        Me.Klawisz_Anuluj.Size = New System.Drawing.Size(77, 30)
        Me.Klawisz_Anuluj.TabIndex = 100
        Me.Klawisz_Anuluj.Text = "Anuluj"
        Me.Klawisz_Anuluj.UseVisualStyleBackColor = True
        '
        'Klawisz_Zapisz
        '
        Me.Klawisz_Zapisz.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Klawisz_Zapisz.ForeColor = System.Drawing.Color.Red
        Me.Klawisz_Zapisz.Location = New System.Drawing.Point(199, 10)
        Me.Klawisz_Zapisz.Name = "Klawisz_Zapisz"
        Me.Klawisz_Zapisz.Size = New System.Drawing.Size(77, 30)
        Me.Klawisz_Zapisz.TabIndex = 99
        Me.Klawisz_Zapisz.Text = "Zapisz"
        Me.Klawisz_Zapisz.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.Location = New System.Drawing.Point(75, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 13)
        Me.Label2.TabIndex = 70
        Me.Label2.Text = "nazwa"
        '
        'Nazwa_urzadzenia
        '
        Me.Nazwa_urzadzenia.Location = New System.Drawing.Point(6, 10)
        Me.Nazwa_urzadzenia.MaxLength = 20
        Me.Nazwa_urzadzenia.Name = "Nazwa_urzadzenia"
        Me.Nazwa_urzadzenia.Size = New System.Drawing.Size(187, 20)
        Me.Nazwa_urzadzenia.TabIndex = 2
        Me.Nazwa_urzadzenia.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Informacja
        '
        Me.Informacja.Controls.Add(Me.boxInformacja)
        Me.Informacja.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Informacja.Location = New System.Drawing.Point(864, 7)
        Me.Informacja.Name = "Informacja"
        Me.Informacja.Size = New System.Drawing.Size(359, 287)
        Me.Informacja.TabIndex = 287
        Me.Informacja.TabStop = False
        Me.Informacja.Tag = ""
        Me.Informacja.Text = "Info"
        Me.Informacja.Visible = False
        '
        'boxInformacja
        '
        Me.boxInformacja.BackColor = System.Drawing.SystemColors.Control
        Me.boxInformacja.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.boxInformacja.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.boxInformacja.Location = New System.Drawing.Point(6, 33)
        Me.boxInformacja.Multiline = True
        Me.boxInformacja.Name = "boxInformacja"
        Me.boxInformacja.Size = New System.Drawing.Size(350, 220)
        Me.boxInformacja.TabIndex = 1
        '
        'Konfiguracja
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1932, 902)
        Me.Controls.Add(Me.Informacja)
        Me.Controls.Add(Me.FrmParametry)
        Me.Controls.Add(Me.Klawisz_Ustaw_czas)
        Me.Controls.Add(Me.Klawisz_usun_linie)
        Me.Controls.Add(Me.Frame2440)
        Me.Controls.Add(Me.Klawisz_Dodaj_linie)
        Me.Controls.Add(Me.Frame2400H)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Klawisz_Kopia_bazy)
        Me.Controls.Add(Me.Klawisz_Koniec)
        Me.Controls.Add(Me.Do_dnia)
        Me.Controls.Add(Me.Klawisz_Usun_dane)
        Me.Controls.Add(Me.Tasma)
        Me.Controls.Add(Me.FrameTR)
        Me.Controls.Add(Me.Kontrolery)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Konfiguracja"
        Me.Text = "1"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.FrameTR.ResumeLayout(False)
        Me.FrameTR.PerformLayout()
        CType(Me.Kontrolery, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame2400H.ResumeLayout(False)
        Me.Frame2400H.PerformLayout()
        Me.Frame2440.ResumeLayout(False)
        Me.Frame2440.PerformLayout()
        Me.FrmParametry.ResumeLayout(False)
        Me.FrmParametry.PerformLayout()
        Me.Informacja.ResumeLayout(False)
        Me.Informacja.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
