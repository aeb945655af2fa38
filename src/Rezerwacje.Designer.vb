Partial Class Rezerwacje
    Inherits System.Windows.Forms.Form

    'UWAGA: następująca procedura jest wymagana przez Projektanta formularzy systemu Windows
    'Możesz to zmodyfikować, używając Projektanta formularzy systemu Windows.  
    'Nie należy modyfikować za pomocą edytora kodu.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle28 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle23 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle24 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle25 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle26 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle27 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle29 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle30 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle31 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle32 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle33 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle34 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle35 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle36 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.Klawisz_Koniec = New System.Windows.Forms.Button
        Me.Czas_tasmy = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_otwieranie_formy = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_wpisanie_rezerwacji = New System.Windows.Forms.Timer(Me.components)
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.Klawisz_PIN_staly_wpisz = New System.Windows.Forms.Button
        Me.Klawisz_PIN_staly_sprawdz = New System.Windows.Forms.Button
        Me.Klawisz_PIN_staly_usun = New System.Windows.Forms.Button
        Me.Ramka_PIN_staly = New System.Windows.Forms.GroupBox
        Me.txtPIN_do_wpisania = New System.Windows.Forms.TextBox
        Me.Ksiega_rezerwacje = New System.Windows.Forms.TabControl
        Me.zakladka_rezerwacje = New System.Windows.Forms.TabPage
        Me.Tabela_rezerwacje = New System.Windows.Forms.DataGridView
        Me.col_Data = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.col_D_tyg = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.col_Mieszkanie = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.xx = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Rezerwacje_data_tabeli_start = New System.Windows.Forms.DateTimePicker
        Me.Tabela_PIN = New System.Windows.Forms.DataGridView
        Me.xNazwa = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.xRodzaj = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.xPIN = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.xLinia = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.xGS = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.xIP = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.xPort = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Typ = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Doba_OD = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Doba_DO = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Ramka_gosc = New System.Windows.Forms.GroupBox
        Me.txtDobaDO = New System.Windows.Forms.TextBox
        Me.Rezerwacja_Kod_PIN = New System.Windows.Forms.TextBox
        Me.Rezerwacja_DO = New System.Windows.Forms.TextBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.txtDobaOD = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Klawisz_usun_PIN = New System.Windows.Forms.Button
        Me.Klawisz_rezerwacje_zapisz = New System.Windows.Forms.Button
        Me.Klawisz_wpisz_PIN = New System.Windows.Forms.Button
        Me.Klawisz_rezerwacje_usun = New System.Windows.Forms.Button
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Klawisz_sprawdz_PIN = New System.Windows.Forms.Button
        Me.Rezerwacja_OD = New System.Windows.Forms.TextBox
        Me.R_kod = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Napis_od_dnia = New System.Windows.Forms.Label
        Me.Rezerwacja_ilosc_dni = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.R_dokument = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.R_telefon = New System.Windows.Forms.TextBox
        Me.R_nip = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.R_adres = New System.Windows.Forms.TextBox
        Me.R_miasto = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.R_nazwisko = New System.Windows.Forms.TextBox
        Me.zakladka_stale_kody_PIN = New System.Windows.Forms.TabPage
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.stalyPIN = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.stalyKtora = New System.Windows.Forms.TextBox
        Me.stalyGS = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.stalyIP = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.stalyPort = New System.Windows.Forms.TextBox
        Me.Tabela_PIN_staly = New System.Windows.Forms.DataGridView
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.PIN = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Linia = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.GS = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.IP = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Port = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.zakladka_temperatura = New System.Windows.Forms.TabPage
        Me.ramka_Temperatura = New System.Windows.Forms.GroupBox
        Me.tempNazwa = New System.Windows.Forms.TextBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.tempRodzaj = New System.Windows.Forms.TextBox
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.tempGS = New System.Windows.Forms.TextBox
        Me.Label35 = New System.Windows.Forms.Label
        Me.tempIP = New System.Windows.Forms.TextBox
        Me.Label36 = New System.Windows.Forms.Label
        Me.tempKtora = New System.Windows.Forms.TextBox
        Me.tempPort = New System.Windows.Forms.TextBox
        Me.Ramka_wolne = New System.Windows.Forms.GroupBox
        Me.Tasma = New System.Windows.Forms.ProgressBar
        Me.txtTemperatura = New System.Windows.Forms.TextBox
        Me.Wolny_Do = New System.Windows.Forms.DateTimePicker
        Me.Klawisz_usun_wolny = New System.Windows.Forms.Button
        Me.Klawisz_wpisz_wolny = New System.Windows.Forms.Button
        Me.Klawisz_sprawdz_wolny = New System.Windows.Forms.Button
        Me.Klawisz_temperatura = New System.Windows.Forms.Button
        Me.Tabela_wolny = New System.Windows.Forms.DataGridView
        Me.temNazwa = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.temRodzaj = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.temLinia = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.temGS = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.temIP = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.temPort = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.temTyp = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ramka_TEST = New System.Windows.Forms.GroupBox
        Me.Klawisz_usun_stary_PIN = New System.Windows.Forms.Button
        Me.Klawisz_szukaj_stary_PIN = New System.Windows.Forms.Button
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.texLO = New System.Windows.Forms.TextBox
        Me.texHI = New System.Windows.Forms.TextBox
        Me.texHHI = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.texLozko = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.texRodzaj = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.texGS = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.texIP = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.texKtora = New System.Windows.Forms.TextBox
        Me.texPort = New System.Windows.Forms.TextBox
        Me.txt_Test_Polaczenia = New System.Windows.Forms.TextBox
        Me.Klawisz_testowanie_polaczenia = New System.Windows.Forms.Button
        Me.Ramka_PIN_staly.SuspendLayout()
        Me.Ksiega_rezerwacje.SuspendLayout()
        Me.zakladka_rezerwacje.SuspendLayout()
        CType(Me.Tabela_rezerwacje, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Tabela_PIN, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Ramka_gosc.SuspendLayout()
        Me.zakladka_stale_kody_PIN.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.Tabela_PIN_staly, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.zakladka_temperatura.SuspendLayout()
        Me.ramka_Temperatura.SuspendLayout()
        Me.Ramka_wolne.SuspendLayout()
        CType(Me.Tabela_wolny, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ramka_TEST.SuspendLayout()
        Me.SuspendLayout()
        'Klawisz_Koniec
        Me.Klawisz_Koniec.Location = New System.Drawing.Point(663, 6)
        Me.Klawisz_Koniec.Name = "Klawisz_Koniec"
        Me.Klawisz_Koniec.Size = New System.Drawing.Size(132, 30)
        Me.Klawisz_Koniec.TabIndex = 313
        Me.Klawisz_Koniec.Text = "Koniec"
        'Czas_tasmy
        Me.Czas_tasmy.Interval = 1000
        'Button2
        Me.Button2.Enabled = False
        Me.Button2.Location = New System.Drawing.Point(800, 0)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(58, 641)
        Me.Button2.TabIndex = 342
        Me.Button2.Text = "800; 0"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        'Button3
        Me.Button3.Enabled = False
        Me.Button3.Location = New System.Drawing.Point(0, 600)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(858, 41)
        Me.Button3.TabIndex = 343
        Me.Button3.Text = "0; 600"
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Visible = False
        'Klawisz_PIN_staly_wpisz
        Me.Klawisz_PIN_staly_wpisz.Location = New System.Drawing.Point(15, 64)
        Me.Klawisz_PIN_staly_wpisz.Name = "Klawisz_PIN_staly_wpisz"
        Me.Klawisz_PIN_staly_wpisz.Size = New System.Drawing.Size(100, 30)
        Me.Klawisz_PIN_staly_wpisz.TabIndex = 346
        Me.Klawisz_PIN_staly_wpisz.Text = "Wpisz"
        'Klawisz_PIN_staly_sprawdz
        Me.Klawisz_PIN_staly_sprawdz.Location = New System.Drawing.Point(15, 100)
        Me.Klawisz_PIN_staly_sprawdz.Name = "Klawisz_PIN_staly_sprawdz"
        Me.Klawisz_PIN_staly_sprawdz.Size = New System.Drawing.Size(100, 30)
        Me.Klawisz_PIN_staly_sprawdz.TabIndex = 347
        Me.Klawisz_PIN_staly_sprawdz.Text = "Sprawdź"
        'Klawisz_PIN_staly_usun
        Me.Klawisz_PIN_staly_usun.Location = New System.Drawing.Point(15, 136)
        Me.Klawisz_PIN_staly_usun.Name = "Klawisz_PIN_staly_usun"
        Me.Klawisz_PIN_staly_usun.Size = New System.Drawing.Size(100, 30)
        Me.Klawisz_PIN_staly_usun.TabIndex = 348
        Me.Klawisz_PIN_staly_usun.Text = "Usuń"
        'Ramka_PIN_staly
        Me.Ramka_PIN_staly.Controls.Add(Me.txtPIN_do_wpisania)
        Me.Ramka_PIN_staly.Controls.Add(Me.Klawisz_PIN_staly_usun)
        Me.Ramka_PIN_staly.Controls.Add(Me.Klawisz_PIN_staly_sprawdz)
        Me.Ramka_PIN_staly.Controls.Add(Me.Klawisz_PIN_staly_wpisz)
        Me.Ramka_PIN_staly.Location = New System.Drawing.Point(216, 2)
        Me.Ramka_PIN_staly.Name = "Ramka_PIN_staly"
        Me.Ramka_PIN_staly.Size = New System.Drawing.Size(133, 172)
        Me.Ramka_PIN_staly.TabIndex = 349
        Me.Ramka_PIN_staly.TabStop = False
        Me.Ramka_PIN_staly.Visible = False
        'txtPIN_do_wpisania
        Me.txtPIN_do_wpisania.Location = New System.Drawing.Point(15, 26)
        Me.txtPIN_do_wpisania.MaxLength = 4
        Me.txtPIN_do_wpisania.Name = "txtPIN_do_wpisania"
        Me.txtPIN_do_wpisania.Size = New System.Drawing.Size(100, 20)
        Me.txtPIN_do_wpisania.TabIndex = 1
        Me.txtPIN_do_wpisania.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'Ksiega_rezerwacje
        Me.Ksiega_rezerwacje.Controls.Add(Me.zakladka_rezerwacje)
        Me.Ksiega_rezerwacje.Controls.Add(Me.zakladka_stale_kody_PIN)
        Me.Ksiega_rezerwacje.Controls.Add(Me.zakladka_temperatura)
        Me.Ksiega_rezerwacje.ItemSize = New System.Drawing.Size(153, 30)
        Me.Ksiega_rezerwacje.Location = New System.Drawing.Point(0, 4)
        Me.Ksiega_rezerwacje.Name = "Ksiega_rezerwacje"
        Me.Ksiega_rezerwacje.SelectedIndex = 0
        Me.Ksiega_rezerwacje.Size = New System.Drawing.Size(657, 590)
        Me.Ksiega_rezerwacje.TabIndex = 350
        'zakladka_rezerwacje
        Me.zakladka_rezerwacje.BackColor = System.Drawing.SystemColors.Control
        Me.zakladka_rezerwacje.Controls.Add(Me.Tabela_rezerwacje)
        Me.zakladka_rezerwacje.Controls.Add(Me.Rezerwacje_data_tabeli_start)
        Me.zakladka_rezerwacje.Controls.Add(Me.Tabela_PIN)
        Me.zakladka_rezerwacje.Controls.Add(Me.Ramka_gosc)
        Me.zakladka_rezerwacje.Location = New System.Drawing.Point(4, 34)
        Me.zakladka_rezerwacje.Name = "zakladka_rezerwacje"
        Me.zakladka_rezerwacje.Padding = New System.Windows.Forms.Padding(3)
        Me.zakladka_rezerwacje.Size = New System.Drawing.Size(649, 552)
        Me.zakladka_rezerwacje.TabIndex = 1
        Me.zakladka_rezerwacje.Text = "                   Rezerwacje                      "
        'Tabela_rezerwacje
        Me.Tabela_rezerwacje.AllowUserToAddRows = False
        Me.Tabela_rezerwacje.AllowUserToDeleteRows = False
        Me.Tabela_rezerwacje.AllowUserToResizeColumns = False
        Me.Tabela_rezerwacje.AllowUserToResizeRows = False
        Me.Tabela_rezerwacje.BackgroundColor = System.Drawing.SystemColors.Control
        Me.Tabela_rezerwacje.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Tabela_rezerwacje.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle11
        Me.Tabela_rezerwacje.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Tabela_rezerwacje.ColumnHeadersVisible = False
        Me.Tabela_rezerwacje.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.col_Data, Me.col_D_tyg, Me.col_Mieszkanie, Me.xx, Me.Column1, Me.Column2, Me.Column3, Me.Column4, Me.Column5, Me.Column6})
        Me.Tabela_rezerwacje.Location = New System.Drawing.Point(154, 30)
        Me.Tabela_rezerwacje.MultiSelect = False
        Me.Tabela_rezerwacje.Name = "Tabela_rezerwacje"
        Me.Tabela_rezerwacje.RowHeadersVisible = False
        Me.Tabela_rezerwacje.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.Black
        Me.Tabela_rezerwacje.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.Tabela_rezerwacje.RowTemplate.Height = 18
        Me.Tabela_rezerwacje.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Tabela_rezerwacje.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.Tabela_rezerwacje.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.Tabela_rezerwacje.ShowCellToolTips = False
        Me.Tabela_rezerwacje.Size = New System.Drawing.Size(489, 366)
        Me.Tabela_rezerwacje.TabIndex = 314
        'col_Data
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.col_Data.DefaultCellStyle = DataGridViewCellStyle2
        Me.col_Data.HeaderText = "Data"
        Me.col_Data.Name = "col_Data"
        Me.col_Data.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.col_Data.Visible = False
        Me.col_Data.Width = 87
        'col_D_tyg
        Me.col_D_tyg.HeaderText = ""
        Me.col_D_tyg.Name = "col_D_tyg"
        Me.col_D_tyg.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.col_D_tyg.Visible = False
        'col_Mieszkanie
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.col_Mieszkanie.DefaultCellStyle = DataGridViewCellStyle3
        Me.col_Mieszkanie.HeaderText = "1"
        Me.col_Mieszkanie.Name = "col_Mieszkanie"
        Me.col_Mieszkanie.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.col_Mieszkanie.Width = 50
        'xx
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.xx.DefaultCellStyle = DataGridViewCellStyle4
        Me.xx.HeaderText = "2"
        Me.xx.Name = "xx"
        Me.xx.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.xx.Width = 50
        'Column1
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column1.DefaultCellStyle = DataGridViewCellStyle5
        Me.Column1.HeaderText = "3"
        Me.Column1.Name = "Column1"
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column1.Width = 50
        'Column2
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column2.DefaultCellStyle = DataGridViewCellStyle6
        Me.Column2.HeaderText = "4"
        Me.Column2.Name = "Column2"
        Me.Column2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column2.Width = 50
        'Column3
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column3.DefaultCellStyle = DataGridViewCellStyle7
        Me.Column3.HeaderText = "5"
        Me.Column3.Name = "Column3"
        Me.Column3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column3.Width = 50
        'Column4
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column4.DefaultCellStyle = DataGridViewCellStyle8
        Me.Column4.HeaderText = "6"
        Me.Column4.Name = "Column4"
        Me.Column4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column4.Width = 50
        'Column5
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column5.DefaultCellStyle = DataGridViewCellStyle9
        Me.Column5.HeaderText = "7"
        Me.Column5.Name = "Column5"
        Me.Column5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column5.Width = 50
        'Column6
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Column6.DefaultCellStyle = DataGridViewCellStyle10
        Me.Column6.HeaderText = "8"
        Me.Column6.Name = "Column6"
        Me.Column6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column6.Width = 50
        'Rezerwacje_data_tabeli_start
        Me.Rezerwacje_data_tabeli_start.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Rezerwacje_data_tabeli_start.Location = New System.Drawing.Point(185, 7)
        Me.Rezerwacje_data_tabeli_start.Name = "Rezerwacje_data_tabeli_start"
        Me.Rezerwacje_data_tabeli_start.Size = New System.Drawing.Size(147, 20)
        Me.Rezerwacje_data_tabeli_start.TabIndex = 347
        'Tabela_PIN
        Me.Tabela_PIN.AllowUserToAddRows = False
        Me.Tabela_PIN.AllowUserToDeleteRows = False
        Me.Tabela_PIN.AllowUserToResizeColumns = False
        Me.Tabela_PIN.AllowUserToResizeRows = False
        Me.Tabela_PIN.BackgroundColor = System.Drawing.SystemColors.Control
        Me.Tabela_PIN.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Tabela_PIN.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle12
        Me.Tabela_PIN.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Tabela_PIN.ColumnHeadersVisible = False
        Me.Tabela_PIN.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.xNazwa, Me.xRodzaj, Me.xPIN, Me.xLinia, Me.xGS, Me.xIP, Me.xPort, Me.Typ, Me.Doba_OD, Me.Doba_DO})
        Me.Tabela_PIN.Location = New System.Drawing.Point(8, 4)
        Me.Tabela_PIN.MultiSelect = False
        Me.Tabela_PIN.Name = "Tabela_PIN"
        Me.Tabela_PIN.ReadOnly = True
        Me.Tabela_PIN.RowHeadersVisible = False
        Me.Tabela_PIN.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle19.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle19.SelectionForeColor = System.Drawing.Color.Black
        Me.Tabela_PIN.RowsDefaultCellStyle = DataGridViewCellStyle19
        Me.Tabela_PIN.RowTemplate.Height = 18
        Me.Tabela_PIN.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Tabela_PIN.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.Tabela_PIN.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Tabela_PIN.ShowCellToolTips = False
        Me.Tabela_PIN.Size = New System.Drawing.Size(145, 392)
        Me.Tabela_PIN.TabIndex = 346
        'xNazwa
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.xNazwa.DefaultCellStyle = DataGridViewCellStyle13
        Me.xNazwa.HeaderText = "Nazwa"
        Me.xNazwa.Name = "xNazwa"
        Me.xNazwa.ReadOnly = True
        Me.xNazwa.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.xNazwa.Width = 125
        'xRodzaj
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.xRodzaj.DefaultCellStyle = DataGridViewCellStyle14
        Me.xRodzaj.HeaderText = "Rodzaj"
        Me.xRodzaj.Name = "xRodzaj"
        Me.xRodzaj.ReadOnly = True
        'xPIN
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.xPIN.DefaultCellStyle = DataGridViewCellStyle15
        Me.xPIN.HeaderText = "PIN"
        Me.xPIN.Name = "xPIN"
        Me.xPIN.ReadOnly = True
        Me.xPIN.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.xPIN.Width = 80
        'xLinia
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.xLinia.DefaultCellStyle = DataGridViewCellStyle16
        Me.xLinia.HeaderText = "Linia"
        Me.xLinia.Name = "xLinia"
        Me.xLinia.ReadOnly = True
        Me.xLinia.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.xLinia.Width = 30
        'xGS
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.xGS.DefaultCellStyle = DataGridViewCellStyle17
        Me.xGS.HeaderText = "GS"
        Me.xGS.Name = "xGS"
        Me.xGS.ReadOnly = True
        Me.xGS.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.xGS.Width = 30
        'xIP
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.xIP.DefaultCellStyle = DataGridViewCellStyle18
        Me.xIP.HeaderText = "IP"
        Me.xIP.Name = "xIP"
        Me.xIP.ReadOnly = True
        Me.xIP.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        'xPort
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.xPort.DefaultCellStyle = DataGridViewCellStyle20
        Me.xPort.HeaderText = "Port"
        Me.xPort.Name = "xPort"
        Me.xPort.ReadOnly = True
        Me.xPort.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.xPort.Width = 50
        'Typ
        Me.Typ.HeaderText = "Typ"
        Me.Typ.Name = "Typ"
        Me.Typ.ReadOnly = True
        Me.Typ.Width = 30
        'Doba_OD
        Me.Doba_OD.HeaderText = "Doba_OD"
        Me.Doba_OD.Name = "Doba_OD"
        Me.Doba_OD.ReadOnly = True
        Me.Doba_OD.Width = 50
        'Doba_DO
        Me.Doba_DO.HeaderText = "Doba_DO"
        Me.Doba_DO.Name = "Doba_DO"
        Me.Doba_DO.ReadOnly = True
        Me.Doba_DO.Width = 50
        'Ramka_gosc
        Me.Ramka_gosc.BackColor = System.Drawing.SystemColors.Control
        Me.Ramka_gosc.Controls.Add(Me.txtDobaDO)
        Me.Ramka_gosc.Controls.Add(Me.Rezerwacja_Kod_PIN)
        Me.Ramka_gosc.Controls.Add(Me.Rezerwacja_DO)
        Me.Ramka_gosc.Controls.Add(Me.Label24)
        Me.Ramka_gosc.Controls.Add(Me.txtDobaOD)
        Me.Ramka_gosc.Controls.Add(Me.Label23)
        Me.Ramka_gosc.Controls.Add(Me.Label1)
        Me.Ramka_gosc.Controls.Add(Me.Label15)
        Me.Ramka_gosc.Controls.Add(Me.Klawisz_usun_PIN)
        Me.Ramka_gosc.Controls.Add(Me.Klawisz_rezerwacje_zapisz)
        Me.Ramka_gosc.Controls.Add(Me.Klawisz_wpisz_PIN)
        Me.Ramka_gosc.Controls.Add(Me.Klawisz_rezerwacje_usun)
        Me.Ramka_gosc.Controls.Add(Me.TextBox1)
        Me.Ramka_gosc.Controls.Add(Me.Klawisz_sprawdz_PIN)
        Me.Ramka_gosc.Controls.Add(Me.Rezerwacja_OD)
        Me.Ramka_gosc.Controls.Add(Me.R_kod)
        Me.Ramka_gosc.Controls.Add(Me.Label4)
        Me.Ramka_gosc.Controls.Add(Me.Napis_od_dnia)
        Me.Ramka_gosc.Controls.Add(Me.Rezerwacja_ilosc_dni)
        Me.Ramka_gosc.Controls.Add(Me.Label3)
        Me.Ramka_gosc.Controls.Add(Me.Label9)
        Me.Ramka_gosc.Controls.Add(Me.Label2)
        Me.Ramka_gosc.Controls.Add(Me.R_dokument)
        Me.Ramka_gosc.Controls.Add(Me.Label13)
        Me.Ramka_gosc.Controls.Add(Me.Label10)
        Me.Ramka_gosc.Controls.Add(Me.R_telefon)
        Me.Ramka_gosc.Controls.Add(Me.R_nip)
        Me.Ramka_gosc.Controls.Add(Me.Label5)
        Me.Ramka_gosc.Controls.Add(Me.R_adres)
        Me.Ramka_gosc.Controls.Add(Me.R_miasto)
        Me.Ramka_gosc.Controls.Add(Me.Label6)
        Me.Ramka_gosc.Controls.Add(Me.R_nazwisko)
        Me.Ramka_gosc.Location = New System.Drawing.Point(5, 391)
        Me.Ramka_gosc.Name = "Ramka_gosc"
        Me.Ramka_gosc.Size = New System.Drawing.Size(640, 158)
        Me.Ramka_gosc.TabIndex = 273
        Me.Ramka_gosc.TabStop = False
        'txtDobaDO
        Me.txtDobaDO.Location = New System.Drawing.Point(477, 11)
        Me.txtDobaDO.Name = "txtDobaDO"
        Me.txtDobaDO.ReadOnly = True
        Me.txtDobaDO.Size = New System.Drawing.Size(37, 20)
        Me.txtDobaDO.TabIndex = 355
        Me.txtDobaDO.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'Rezerwacja_Kod_PIN
        Me.Rezerwacja_Kod_PIN.BackColor = System.Drawing.SystemColors.Window
        Me.Rezerwacja_Kod_PIN.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Rezerwacja_Kod_PIN.ForeColor = System.Drawing.Color.Fuchsia
        Me.Rezerwacja_Kod_PIN.Location = New System.Drawing.Point(7, 10)
        Me.Rezerwacja_Kod_PIN.Name = "Rezerwacja_Kod_PIN"
        Me.Rezerwacja_Kod_PIN.ReadOnly = True
        Me.Rezerwacja_Kod_PIN.Size = New System.Drawing.Size(131, 21)
        Me.Rezerwacja_Kod_PIN.TabIndex = 354
        Me.Rezerwacja_Kod_PIN.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'Rezerwacja_DO
        Me.Rezerwacja_DO.Location = New System.Drawing.Point(381, 11)
        Me.Rezerwacja_DO.Name = "Rezerwacja_DO"
        Me.Rezerwacja_DO.ReadOnly = True
        Me.Rezerwacja_DO.Size = New System.Drawing.Size(94, 20)
        Me.Rezerwacja_DO.TabIndex = 354
        Me.Rezerwacja_DO.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'Label24
        Me.Label24.AutoSize = True
        Me.Label24.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.Label24.Location = New System.Drawing.Point(405, 33)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(85, 13)
        Me.Label24.TabIndex = 353
        Me.Label24.Text = "PIN aktywny do:"
        'txtDobaOD
        Me.txtDobaOD.Location = New System.Drawing.Point(342, 11)
        Me.txtDobaOD.Name = "txtDobaOD"
        Me.txtDobaOD.ReadOnly = True
        Me.txtDobaOD.Size = New System.Drawing.Size(37, 20)
        Me.txtDobaOD.TabIndex = 352
        Me.txtDobaOD.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'Label23
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(160, 97)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(37, 13)
        Me.Label23.TabIndex = 310
        Me.Label23.Text = "miasto"
        'Label1
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(183, 137)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(34, 13)
        Me.Label1.TabIndex = 309
        Me.Label1.Text = "e-mail"
        'Label15
        Me.Label15.AutoSize = True
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.Label15.Location = New System.Drawing.Point(4, 34)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(113, 13)
        Me.Label15.TabIndex = 310
        Me.Label15.Text = "numer rezerwacji - PIN"
        'Klawisz_usun_PIN
        Me.Klawisz_usun_PIN.Enabled = False
        Me.Klawisz_usun_PIN.Location = New System.Drawing.Point(531, 131)
        Me.Klawisz_usun_PIN.Name = "Klawisz_usun_PIN"
        Me.Klawisz_usun_PIN.Size = New System.Drawing.Size(103, 25)
        Me.Klawisz_usun_PIN.TabIndex = 296
        Me.Klawisz_usun_PIN.Text = "Usuń PIN"
        Me.Klawisz_usun_PIN.UseVisualStyleBackColor = True
        'Klawisz_rezerwacje_zapisz
        Me.Klawisz_rezerwacje_zapisz.Location = New System.Drawing.Point(520, 8)
        Me.Klawisz_rezerwacje_zapisz.Name = "Klawisz_rezerwacje_zapisz"
        Me.Klawisz_rezerwacje_zapisz.Size = New System.Drawing.Size(117, 35)
        Me.Klawisz_rezerwacje_zapisz.TabIndex = 68
        Me.Klawisz_rezerwacje_zapisz.Text = "Zapisz rezerwację"
        Me.Klawisz_rezerwacje_zapisz.UseVisualStyleBackColor = True
        'Klawisz_wpisz_PIN
        Me.Klawisz_wpisz_PIN.Enabled = False
        Me.Klawisz_wpisz_PIN.Location = New System.Drawing.Point(531, 81)
        Me.Klawisz_wpisz_PIN.Name = "Klawisz_wpisz_PIN"
        Me.Klawisz_wpisz_PIN.Size = New System.Drawing.Size(103, 25)
        Me.Klawisz_wpisz_PIN.TabIndex = 292
        Me.Klawisz_wpisz_PIN.Text = "Wpisz PIN"
        'Klawisz_rezerwacje_usun
        Me.Klawisz_rezerwacje_usun.Location = New System.Drawing.Point(520, 43)
        Me.Klawisz_rezerwacje_usun.Name = "Klawisz_rezerwacje_usun"
        Me.Klawisz_rezerwacje_usun.Size = New System.Drawing.Size(117, 35)
        Me.Klawisz_rezerwacje_usun.TabIndex = 309
        Me.Klawisz_rezerwacje_usun.Text = "Usuń rezerwację"
        Me.Klawisz_rezerwacje_usun.UseVisualStyleBackColor = True
        'TextBox1
        Me.TextBox1.Location = New System.Drawing.Point(218, 133)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(257, 20)
        Me.TextBox1.TabIndex = 308
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'Klawisz_sprawdz_PIN
        Me.Klawisz_sprawdz_PIN.Enabled = False
        Me.Klawisz_sprawdz_PIN.Location = New System.Drawing.Point(531, 106)
        Me.Klawisz_sprawdz_PIN.Name = "Klawisz_sprawdz_PIN"
        Me.Klawisz_sprawdz_PIN.Size = New System.Drawing.Size(103, 25)
        Me.Klawisz_sprawdz_PIN.TabIndex = 291
        Me.Klawisz_sprawdz_PIN.Text = "Sprawdź PIN"
        'Rezerwacja_OD
        Me.Rezerwacja_OD.Location = New System.Drawing.Point(246, 11)
        Me.Rezerwacja_OD.Name = "Rezerwacja_OD"
        Me.Rezerwacja_OD.ReadOnly = True
        Me.Rezerwacja_OD.Size = New System.Drawing.Size(94, 20)
        Me.Rezerwacja_OD.TabIndex = 302
        Me.Rezerwacja_OD.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'R_kod
        Me.R_kod.Location = New System.Drawing.Point(86, 93)
        Me.R_kod.Name = "R_kod"
        Me.R_kod.Size = New System.Drawing.Size(68, 20)
        Me.R_kod.TabIndex = 274
        'Label4
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(4, 98)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(25, 13)
        Me.Label4.TabIndex = 277
        Me.Label4.Text = "kod"
        'Napis_od_dnia
        Me.Napis_od_dnia.AutoSize = True
        Me.Napis_od_dnia.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.Napis_od_dnia.Location = New System.Drawing.Point(279, 34)
        Me.Napis_od_dnia.Name = "Napis_od_dnia"
        Me.Napis_od_dnia.Size = New System.Drawing.Size(85, 13)
        Me.Napis_od_dnia.TabIndex = 266
        Me.Napis_od_dnia.Text = "PIN aktywny od:"
        'Rezerwacja_ilosc_dni
        Me.Rezerwacja_ilosc_dni.BackColor = System.Drawing.SystemColors.Info
        Me.Rezerwacja_ilosc_dni.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Rezerwacja_ilosc_dni.Location = New System.Drawing.Point(159, 11)
        Me.Rezerwacja_ilosc_dni.Name = "Rezerwacja_ilosc_dni"
        Me.Rezerwacja_ilosc_dni.Size = New System.Drawing.Size(59, 20)
        Me.Rezerwacja_ilosc_dni.TabIndex = 40
        Me.Rezerwacja_ilosc_dni.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'Label3
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Fuchsia
        Me.Label3.Location = New System.Drawing.Point(133, 34)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(115, 13)
        Me.Label3.TabIndex = 271
        Me.Label3.Text = "proszę wpisać ilośc dni"
        'Label9
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(322, 77)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(25, 13)
        Me.Label9.TabIndex = 283
        Me.Label9.Text = "NIP"
        'Label2
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(4, 77)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 13)
        Me.Label2.TabIndex = 299
        Me.Label2.Text = "dokument"
        'R_dokument
        Me.R_dokument.Location = New System.Drawing.Point(86, 73)
        Me.R_dokument.Name = "R_dokument"
        Me.R_dokument.Size = New System.Drawing.Size(230, 20)
        Me.R_dokument.TabIndex = 298
        'Label13
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(311, 21)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(0, 13)
        Me.Label13.TabIndex = 290
        'Label10
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(4, 141)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(39, 13)
        Me.Label10.TabIndex = 284
        Me.Label10.Text = "telefon"
        'R_telefon
        Me.R_telefon.Location = New System.Drawing.Point(86, 133)
        Me.R_telefon.Name = "R_telefon"
        Me.R_telefon.Size = New System.Drawing.Size(91, 20)
        Me.R_telefon.TabIndex = 282
        Me.R_telefon.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'R_nip
        Me.R_nip.Location = New System.Drawing.Point(349, 73)
        Me.R_nip.Name = "R_nip"
        Me.R_nip.Size = New System.Drawing.Size(126, 20)
        Me.R_nip.TabIndex = 281
        Me.R_nip.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'Label5
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(4, 120)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(33, 13)
        Me.Label5.TabIndex = 278
        Me.Label5.Text = "adres"
        'R_adres
        Me.R_adres.Location = New System.Drawing.Point(86, 113)
        Me.R_adres.Name = "R_adres"
        Me.R_adres.Size = New System.Drawing.Size(389, 20)
        Me.R_adres.TabIndex = 276
        'R_miasto
        Me.R_miasto.Location = New System.Drawing.Point(203, 93)
        Me.R_miasto.Name = "R_miasto"
        Me.R_miasto.Size = New System.Drawing.Size(272, 20)
        Me.R_miasto.TabIndex = 275
        'Label6
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(4, 55)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(82, 13)
        Me.Label6.TabIndex = 272
        Me.Label6.Text = "nazwisko - firma"
        'R_nazwisko
        Me.R_nazwisko.Location = New System.Drawing.Point(86, 53)
        Me.R_nazwisko.Name = "R_nazwisko"
        Me.R_nazwisko.Size = New System.Drawing.Size(389, 20)
        Me.R_nazwisko.TabIndex = 14
        'zakladka_stale_kody_PIN
        Me.zakladka_stale_kody_PIN.BackColor = System.Drawing.SystemColors.Control
        Me.zakladka_stale_kody_PIN.Controls.Add(Me.GroupBox1)
        Me.zakladka_stale_kody_PIN.Controls.Add(Me.Tabela_PIN_staly)
        Me.zakladka_stale_kody_PIN.Controls.Add(Me.Ramka_PIN_staly)
        Me.zakladka_stale_kody_PIN.Location = New System.Drawing.Point(4, 34)
        Me.zakladka_stale_kody_PIN.Name = "zakladka_stale_kody_PIN"
        Me.zakladka_stale_kody_PIN.Padding = New System.Windows.Forms.Padding(3)
        Me.zakladka_stale_kody_PIN.Size = New System.Drawing.Size(649, 552)
        Me.zakladka_stale_kody_PIN.TabIndex = 0
        Me.zakladka_stale_kody_PIN.Text = "          Stałe kody PIN                      "
        'GroupBox1
        Me.GroupBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox1.Controls.Add(Me.Label25)
        Me.GroupBox1.Controls.Add(Me.stalyPIN)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.Label22)
        Me.GroupBox1.Controls.Add(Me.stalyKtora)
        Me.GroupBox1.Controls.Add(Me.stalyGS)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.stalyIP)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.stalyPort)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Red
        Me.GroupBox1.Location = New System.Drawing.Point(493, 411)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(150, 135)
        Me.GroupBox1.TabIndex = 350
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "TEST"
        Me.GroupBox1.Visible = False
        'Label25
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(6, 22)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(46, 13)
        Me.Label25.TabIndex = 327
        Me.Label25.Text = "stalyPIN"
        'stalyPIN
        Me.stalyPIN.Location = New System.Drawing.Point(75, 19)
        Me.stalyPIN.Name = "stalyPIN"
        Me.stalyPIN.ReadOnly = True
        Me.stalyPIN.Size = New System.Drawing.Size(55, 20)
        Me.stalyPIN.TabIndex = 326
        Me.stalyPIN.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'Label14
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(6, 64)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(43, 13)
        Me.Label14.TabIndex = 325
        Me.Label14.Text = "stalyGS"
        'Label22
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(6, 43)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(53, 13)
        Me.Label22.TabIndex = 324
        Me.Label22.Text = "stalyKtora"
        'stalyKtora
        Me.stalyKtora.Location = New System.Drawing.Point(75, 40)
        Me.stalyKtora.Name = "stalyKtora"
        Me.stalyKtora.ReadOnly = True
        Me.stalyKtora.Size = New System.Drawing.Size(55, 20)
        Me.stalyKtora.TabIndex = 323
        Me.stalyKtora.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'stalyGS
        Me.stalyGS.Location = New System.Drawing.Point(83, 61)
        Me.stalyGS.Name = "stalyGS"
        Me.stalyGS.ReadOnly = True
        Me.stalyGS.Size = New System.Drawing.Size(47, 20)
        Me.stalyGS.TabIndex = 320
        Me.stalyGS.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'Label16
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(6, 85)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(38, 13)
        Me.Label16.TabIndex = 318
        Me.Label16.Text = "stalyIP"
        'stalyIP
        Me.stalyIP.Location = New System.Drawing.Point(51, 82)
        Me.stalyIP.Name = "stalyIP"
        Me.stalyIP.ReadOnly = True
        Me.stalyIP.Size = New System.Drawing.Size(79, 20)
        Me.stalyIP.TabIndex = 316
        Me.stalyIP.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'Label17
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(6, 105)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(47, 13)
        Me.Label17.TabIndex = 315
        Me.Label17.Text = "stalyPort"
        'stalyPort
        Me.stalyPort.Location = New System.Drawing.Point(83, 103)
        Me.stalyPort.Name = "stalyPort"
        Me.stalyPort.ReadOnly = True
        Me.stalyPort.Size = New System.Drawing.Size(47, 20)
        Me.stalyPort.TabIndex = 314
        Me.stalyPort.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'Tabela_PIN_staly
        Me.Tabela_PIN_staly.AllowUserToAddRows = False
        Me.Tabela_PIN_staly.AllowUserToDeleteRows = False
        Me.Tabela_PIN_staly.AllowUserToResizeColumns = False
        Me.Tabela_PIN_staly.AllowUserToResizeRows = False
        Me.Tabela_PIN_staly.BackgroundColor = System.Drawing.SystemColors.Control
        Me.Tabela_PIN_staly.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle21.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle21.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle21.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle21.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle21.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Tabela_PIN_staly.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle21
        Me.Tabela_PIN_staly.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Tabela_PIN_staly.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.PIN, Me.Linia, Me.GS, Me.IP, Me.Port})
        Me.Tabela_PIN_staly.Location = New System.Drawing.Point(8, 8)
        Me.Tabela_PIN_staly.MultiSelect = False
        Me.Tabela_PIN_staly.Name = "Tabela_PIN_staly"
        Me.Tabela_PIN_staly.ReadOnly = True
        Me.Tabela_PIN_staly.RowHeadersVisible = False
        Me.Tabela_PIN_staly.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle28.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle28.SelectionForeColor = System.Drawing.Color.Black
        Me.Tabela_PIN_staly.RowsDefaultCellStyle = DataGridViewCellStyle28
        Me.Tabela_PIN_staly.RowTemplate.Height = 18
        Me.Tabela_PIN_staly.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Tabela_PIN_staly.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.Tabela_PIN_staly.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Tabela_PIN_staly.ShowCellToolTips = False
        Me.Tabela_PIN_staly.Size = New System.Drawing.Size(202, 541)
        Me.Tabela_PIN_staly.TabIndex = 345
        Me.Tabela_PIN_staly.Visible = False
        'DataGridViewTextBoxColumn1
        DataGridViewCellStyle22.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DataGridViewTextBoxColumn1.DefaultCellStyle = DataGridViewCellStyle22
        Me.DataGridViewTextBoxColumn1.HeaderText = "Nazwa"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        'PIN
        DataGridViewCellStyle23.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.PIN.DefaultCellStyle = DataGridViewCellStyle23
        Me.PIN.HeaderText = "PIN"
        Me.PIN.Name = "PIN"
        Me.PIN.ReadOnly = True
        Me.PIN.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.PIN.Width = 80
        'Linia
        DataGridViewCellStyle24.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Linia.DefaultCellStyle = DataGridViewCellStyle24
        Me.Linia.HeaderText = "Linia"
        Me.Linia.Name = "Linia"
        Me.Linia.ReadOnly = True
        Me.Linia.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Linia.Width = 80
        'GS
        DataGridViewCellStyle25.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.GS.DefaultCellStyle = DataGridViewCellStyle25
        Me.GS.HeaderText = "GS"
        Me.GS.Name = "GS"
        Me.GS.ReadOnly = True
        Me.GS.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.GS.Width = 30
        'IP
        DataGridViewCellStyle26.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.IP.DefaultCellStyle = DataGridViewCellStyle26
        Me.IP.HeaderText = "IP"
        Me.IP.Name = "IP"
        Me.IP.ReadOnly = True
        Me.IP.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        'Port
        DataGridViewCellStyle27.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Port.DefaultCellStyle = DataGridViewCellStyle27
        Me.Port.HeaderText = "Port"
        Me.Port.Name = "Port"
        Me.Port.ReadOnly = True
        Me.Port.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Port.Width = 50
        'zakladka_temperatura
        Me.zakladka_temperatura.BackColor = System.Drawing.SystemColors.Control
        Me.zakladka_temperatura.Controls.Add(Me.ramka_Temperatura)
        Me.zakladka_temperatura.Controls.Add(Me.Ramka_wolne)
        Me.zakladka_temperatura.Controls.Add(Me.Tabela_wolny)
        Me.zakladka_temperatura.Location = New System.Drawing.Point(4, 34)
        Me.zakladka_temperatura.Name = "zakladka_temperatura"
        Me.zakladka_temperatura.Size = New System.Drawing.Size(649, 552)
        Me.zakladka_temperatura.TabIndex = 2
        Me.zakladka_temperatura.Text = "          Temperatura - pokój wolny          "
        'ramka_Temperatura
        Me.ramka_Temperatura.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ramka_Temperatura.Controls.Add(Me.tempNazwa)
        Me.ramka_Temperatura.Controls.Add(Me.Label32)
        Me.ramka_Temperatura.Controls.Add(Me.tempRodzaj)
        Me.ramka_Temperatura.Controls.Add(Me.Label33)
        Me.ramka_Temperatura.Controls.Add(Me.Label34)
        Me.ramka_Temperatura.Controls.Add(Me.tempGS)
        Me.ramka_Temperatura.Controls.Add(Me.Label35)
        Me.ramka_Temperatura.Controls.Add(Me.tempIP)
        Me.ramka_Temperatura.Controls.Add(Me.Label36)
        Me.ramka_Temperatura.Controls.Add(Me.tempKtora)
        Me.ramka_Temperatura.Controls.Add(Me.tempPort)
        Me.ramka_Temperatura.ForeColor = System.Drawing.Color.Red
        Me.ramka_Temperatura.Location = New System.Drawing.Point(512, 390)
        Me.ramka_Temperatura.Name = "ramka_Temperatura"
        Me.ramka_Temperatura.Size = New System.Drawing.Size(134, 158)
        Me.ramka_Temperatura.TabIndex = 349
        Me.ramka_Temperatura.TabStop = False
        Me.ramka_Temperatura.Text = "TEST"
        Me.ramka_Temperatura.Visible = False
        'tempNazwa
        Me.tempNazwa.Location = New System.Drawing.Point(15, 22)
        Me.tempNazwa.Name = "tempNazwa"
        Me.tempNazwa.ReadOnly = True
        Me.tempNazwa.Size = New System.Drawing.Size(112, 20)
        Me.tempNazwa.TabIndex = 333
        Me.tempNazwa.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'Label32
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(4, 47)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(63, 13)
        Me.Label32.TabIndex = 324
        Me.Label32.Text = "tempRodzaj"
        'tempRodzaj
        Me.tempRodzaj.Location = New System.Drawing.Point(80, 44)
        Me.tempRodzaj.Name = "tempRodzaj"
        Me.tempRodzaj.ReadOnly = True
        Me.tempRodzaj.Size = New System.Drawing.Size(47, 20)
        Me.tempRodzaj.TabIndex = 323
        Me.tempRodzaj.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'Label33
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(4, 132)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(49, 13)
        Me.Label33.TabIndex = 322
        Me.Label33.Text = "tempPort"
        'Label34
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(4, 89)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(45, 13)
        Me.Label34.TabIndex = 321
        Me.Label34.Text = "tempGS"
        'tempGS
        Me.tempGS.Location = New System.Drawing.Point(80, 86)
        Me.tempGS.Name = "tempGS"
        Me.tempGS.ReadOnly = True
        Me.tempGS.Size = New System.Drawing.Size(47, 20)
        Me.tempGS.TabIndex = 320
        Me.tempGS.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'Label35
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(4, 110)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(40, 13)
        Me.Label35.TabIndex = 318
        Me.Label35.Text = "tempIP"
        'tempIP
        Me.tempIP.Location = New System.Drawing.Point(48, 107)
        Me.tempIP.Name = "tempIP"
        Me.tempIP.ReadOnly = True
        Me.tempIP.Size = New System.Drawing.Size(79, 20)
        Me.tempIP.TabIndex = 316
        Me.tempIP.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'Label36
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(3, 68)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(55, 13)
        Me.Label36.TabIndex = 315
        Me.Label36.Text = "tempKtora"
        'tempKtora
        Me.tempKtora.Location = New System.Drawing.Point(80, 65)
        Me.tempKtora.Name = "tempKtora"
        Me.tempKtora.ReadOnly = True
        Me.tempKtora.Size = New System.Drawing.Size(47, 20)
        Me.tempKtora.TabIndex = 314
        Me.tempKtora.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'tempPort
        Me.tempPort.Location = New System.Drawing.Point(80, 128)
        Me.tempPort.Name = "tempPort"
        Me.tempPort.ReadOnly = True
        Me.tempPort.Size = New System.Drawing.Size(47, 20)
        Me.tempPort.TabIndex = 307
        Me.tempPort.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'Ramka_wolne
        Me.Ramka_wolne.Controls.Add(Me.Tasma)
        Me.Ramka_wolne.Controls.Add(Me.txtTemperatura)
        Me.Ramka_wolne.Controls.Add(Me.Wolny_Do)
        Me.Ramka_wolne.Controls.Add(Me.Klawisz_usun_wolny)
        Me.Ramka_wolne.Controls.Add(Me.Klawisz_wpisz_wolny)
        Me.Ramka_wolne.Controls.Add(Me.Klawisz_sprawdz_wolny)
        Me.Ramka_wolne.Controls.Add(Me.Klawisz_temperatura)
        Me.Ramka_wolne.Location = New System.Drawing.Point(187, 4)
        Me.Ramka_wolne.Name = "Ramka_wolne"
        Me.Ramka_wolne.Size = New System.Drawing.Size(459, 135)
        Me.Ramka_wolne.TabIndex = 348
        Me.Ramka_wolne.TabStop = False
        'Tasma
        Me.Tasma.Location = New System.Drawing.Point(6, 82)
        Me.Tasma.Name = "Tasma"
        Me.Tasma.Size = New System.Drawing.Size(292, 19)
        Me.Tasma.TabIndex = 353
        'txtTemperatura
        Me.txtTemperatura.Location = New System.Drawing.Point(6, 107)
        Me.txtTemperatura.MaxLength = 4
        Me.txtTemperatura.Name = "txtTemperatura"
        Me.txtTemperatura.Size = New System.Drawing.Size(446, 20)
        Me.txtTemperatura.TabIndex = 352
        Me.txtTemperatura.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'Wolny_Do
        Me.Wolny_Do.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Wolny_Do.Location = New System.Drawing.Point(191, 19)
        Me.Wolny_Do.Name = "Wolny_Do"
        Me.Wolny_Do.Size = New System.Drawing.Size(107, 20)
        Me.Wolny_Do.TabIndex = 184
        'Klawisz_usun_wolny
        Me.Klawisz_usun_wolny.Location = New System.Drawing.Point(303, 75)
        Me.Klawisz_usun_wolny.Name = "Klawisz_usun_wolny"
        Me.Klawisz_usun_wolny.Size = New System.Drawing.Size(150, 30)
        Me.Klawisz_usun_wolny.TabIndex = 187
        Me.Klawisz_usun_wolny.Text = "Usuń wolny"
        Me.Klawisz_usun_wolny.UseVisualStyleBackColor = True
        'Klawisz_wpisz_wolny
        Me.Klawisz_wpisz_wolny.Location = New System.Drawing.Point(303, 13)
        Me.Klawisz_wpisz_wolny.Name = "Klawisz_wpisz_wolny"
        Me.Klawisz_wpisz_wolny.Size = New System.Drawing.Size(150, 30)
        Me.Klawisz_wpisz_wolny.TabIndex = 185
        Me.Klawisz_wpisz_wolny.Text = "Wpisz wolny"
        Me.Klawisz_wpisz_wolny.UseVisualStyleBackColor = True
        'Klawisz_sprawdz_wolny
        Me.Klawisz_sprawdz_wolny.Location = New System.Drawing.Point(303, 44)
        Me.Klawisz_sprawdz_wolny.Name = "Klawisz_sprawdz_wolny"
        Me.Klawisz_sprawdz_wolny.Size = New System.Drawing.Size(150, 30)
        Me.Klawisz_sprawdz_wolny.TabIndex = 186
        Me.Klawisz_sprawdz_wolny.Text = "Sprawdź wolny"
        Me.Klawisz_sprawdz_wolny.UseVisualStyleBackColor = True
        'Klawisz_temperatura
        Me.Klawisz_temperatura.Location = New System.Drawing.Point(6, 15)
        Me.Klawisz_temperatura.Name = "Klawisz_temperatura"
        Me.Klawisz_temperatura.Size = New System.Drawing.Size(150, 30)
        Me.Klawisz_temperatura.TabIndex = 183
        Me.Klawisz_temperatura.Text = "Temperatura w pokoju"
        Me.Klawisz_temperatura.UseVisualStyleBackColor = True
        'Tabela_wolny
        Me.Tabela_wolny.AllowUserToAddRows = False
        Me.Tabela_wolny.AllowUserToDeleteRows = False
        Me.Tabela_wolny.AllowUserToResizeColumns = False
        Me.Tabela_wolny.AllowUserToResizeRows = False
        Me.Tabela_wolny.BackgroundColor = System.Drawing.SystemColors.Control
        Me.Tabela_wolny.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle29.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle29.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle29.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle29.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle29.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle29.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Tabela_wolny.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle29
        Me.Tabela_wolny.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Tabela_wolny.ColumnHeadersVisible = False
        Me.Tabela_wolny.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.temNazwa, Me.temRodzaj, Me.temLinia, Me.temGS, Me.temIP, Me.temPort, Me.temTyp})
        Me.Tabela_wolny.Location = New System.Drawing.Point(7, 7)
        Me.Tabela_wolny.MultiSelect = False
        Me.Tabela_wolny.Name = "Tabela_wolny"
        Me.Tabela_wolny.ReadOnly = True
        Me.Tabela_wolny.RowHeadersVisible = False
        Me.Tabela_wolny.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle30.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle30.SelectionForeColor = System.Drawing.Color.Black
        Me.Tabela_wolny.RowsDefaultCellStyle = DataGridViewCellStyle30
        Me.Tabela_wolny.RowTemplate.Height = 18
        Me.Tabela_wolny.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Tabela_wolny.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.Tabela_wolny.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Tabela_wolny.ShowCellToolTips = False
        Me.Tabela_wolny.Size = New System.Drawing.Size(174, 542)
        Me.Tabela_wolny.TabIndex = 347
        'temNazwa
        DataGridViewCellStyle31.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.temNazwa.DefaultCellStyle = DataGridViewCellStyle31
        Me.temNazwa.HeaderText = "Nazwa"
        Me.temNazwa.Name = "temNazwa"
        Me.temNazwa.ReadOnly = True
        Me.temNazwa.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.temNazwa.Width = 150
        'temRodzaj
        DataGridViewCellStyle32.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.temRodzaj.DefaultCellStyle = DataGridViewCellStyle32
        Me.temRodzaj.HeaderText = "Rodzaj"
        Me.temRodzaj.Name = "temRodzaj"
        Me.temRodzaj.ReadOnly = True
        'temLinia
        DataGridViewCellStyle33.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.temLinia.DefaultCellStyle = DataGridViewCellStyle33
        Me.temLinia.HeaderText = "Linia"
        Me.temLinia.Name = "temLinia"
        Me.temLinia.ReadOnly = True
        Me.temLinia.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.temLinia.Width = 80
        'temGS
        DataGridViewCellStyle34.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.temGS.DefaultCellStyle = DataGridViewCellStyle34
        Me.temGS.HeaderText = "GS"
        Me.temGS.Name = "temGS"
        Me.temGS.ReadOnly = True
        Me.temGS.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.temGS.Width = 30
        'temIP
        DataGridViewCellStyle35.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.temIP.DefaultCellStyle = DataGridViewCellStyle35
        Me.temIP.HeaderText = "IP"
        Me.temIP.Name = "temIP"
        Me.temIP.ReadOnly = True
        Me.temIP.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        'temPort
        DataGridViewCellStyle36.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.temPort.DefaultCellStyle = DataGridViewCellStyle36
        Me.temPort.HeaderText = "Port"
        Me.temPort.Name = "temPort"
        Me.temPort.ReadOnly = True
        Me.temPort.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.temPort.Width = 50
        'temTyp
        Me.temTyp.HeaderText = "Typ"
        Me.temTyp.Name = "temTyp"
        Me.temTyp.ReadOnly = True
        Me.temTyp.Width = 50
        'ramka_TEST
        Me.ramka_TEST.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ramka_TEST.Controls.Add(Me.Klawisz_usun_stary_PIN)
        Me.ramka_TEST.Controls.Add(Me.Klawisz_szukaj_stary_PIN)
        Me.ramka_TEST.Controls.Add(Me.Label27)
        Me.ramka_TEST.Controls.Add(Me.Label26)
        Me.ramka_TEST.Controls.Add(Me.Label11)
        Me.ramka_TEST.Controls.Add(Me.texLO)
        Me.ramka_TEST.Controls.Add(Me.texHI)
        Me.ramka_TEST.Controls.Add(Me.texHHI)
        Me.ramka_TEST.Controls.Add(Me.Label8)
        Me.ramka_TEST.Controls.Add(Me.texLozko)
        Me.ramka_TEST.Controls.Add(Me.Label21)
        Me.ramka_TEST.Controls.Add(Me.texRodzaj)
        Me.ramka_TEST.Controls.Add(Me.Label18)
        Me.ramka_TEST.Controls.Add(Me.Label12)
        Me.ramka_TEST.Controls.Add(Me.texGS)
        Me.ramka_TEST.Controls.Add(Me.Label20)
        Me.ramka_TEST.Controls.Add(Me.texIP)
        Me.ramka_TEST.Controls.Add(Me.Label19)
        Me.ramka_TEST.Controls.Add(Me.texKtora)
        Me.ramka_TEST.Controls.Add(Me.texPort)
        Me.ramka_TEST.ForeColor = System.Drawing.Color.Red
        Me.ramka_TEST.Location = New System.Drawing.Point(663, 313)
        Me.ramka_TEST.Name = "ramka_TEST"
        Me.ramka_TEST.Size = New System.Drawing.Size(134, 280)
        Me.ramka_TEST.TabIndex = 315
        Me.ramka_TEST.TabStop = False
        Me.ramka_TEST.Text = "TEST"
        Me.ramka_TEST.Visible = False
        'Klawisz_usun_stary_PIN
        Me.Klawisz_usun_stary_PIN.Location = New System.Drawing.Point(6, 249)
        Me.Klawisz_usun_stary_PIN.Name = "Klawisz_usun_stary_PIN"
        Me.Klawisz_usun_stary_PIN.Size = New System.Drawing.Size(122, 25)
        Me.Klawisz_usun_stary_PIN.TabIndex = 342
        Me.Klawisz_usun_stary_PIN.Text = "Usuń stary PIN"
        'Klawisz_szukaj_stary_PIN
        Me.Klawisz_szukaj_stary_PIN.Location = New System.Drawing.Point(6, 222)
        Me.Klawisz_szukaj_stary_PIN.Name = "Klawisz_szukaj_stary_PIN"
        Me.Klawisz_szukaj_stary_PIN.Size = New System.Drawing.Size(122, 25)
        Me.Klawisz_szukaj_stary_PIN.TabIndex = 341
        Me.Klawisz_szukaj_stary_PIN.Text = "Szukaj stary PIN"
        'Label27
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(9, 203)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(35, 13)
        Me.Label27.TabIndex = 340
        Me.Label27.Text = "texLO"
        'Label26
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(9, 182)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(32, 13)
        Me.Label26.TabIndex = 339
        Me.Label26.Text = "texHI"
        'Label11
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(9, 161)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(40, 13)
        Me.Label11.TabIndex = 338
        Me.Label11.Text = "texHHI"
        'texLO
        Me.texLO.Location = New System.Drawing.Point(77, 200)
        Me.texLO.Name = "texLO"
        Me.texLO.ReadOnly = True
        Me.texLO.Size = New System.Drawing.Size(47, 20)
        Me.texLO.TabIndex = 337
        Me.texLO.Text = "00"
        Me.texLO.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'texHI
        Me.texHI.Location = New System.Drawing.Point(77, 179)
        Me.texHI.Name = "texHI"
        Me.texHI.ReadOnly = True
        Me.texHI.Size = New System.Drawing.Size(47, 20)
        Me.texHI.TabIndex = 336
        Me.texHI.Text = "01"
        Me.texHI.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'texHHI
        Me.texHHI.Location = New System.Drawing.Point(77, 158)
        Me.texHHI.Name = "texHHI"
        Me.texHHI.ReadOnly = True
        Me.texHHI.Size = New System.Drawing.Size(47, 20)
        Me.texHHI.TabIndex = 335
        Me.texHHI.Text = "00"
        Me.texHHI.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'Label8
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(9, 47)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(50, 13)
        Me.Label8.TabIndex = 334
        Me.Label8.Text = "texLozko"
        'texLozko
        Me.texLozko.Location = New System.Drawing.Point(77, 44)
        Me.texLozko.Name = "texLozko"
        Me.texLozko.Size = New System.Drawing.Size(47, 20)
        Me.texLozko.TabIndex = 333
        Me.texLozko.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'Label21
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(9, 29)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(54, 13)
        Me.Label21.TabIndex = 324
        Me.Label21.Text = "texRodzaj"
        'texRodzaj
        Me.texRodzaj.Location = New System.Drawing.Point(77, 23)
        Me.texRodzaj.Name = "texRodzaj"
        Me.texRodzaj.Size = New System.Drawing.Size(47, 20)
        Me.texRodzaj.TabIndex = 323
        Me.texRodzaj.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'Label18
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(9, 132)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(40, 13)
        Me.Label18.TabIndex = 322
        Me.Label18.Text = "texPort"
        'Label12
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(9, 89)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(36, 13)
        Me.Label12.TabIndex = 321
        Me.Label12.Text = "texGS"
        'texGS
        Me.texGS.Location = New System.Drawing.Point(77, 86)
        Me.texGS.Name = "texGS"
        Me.texGS.Size = New System.Drawing.Size(47, 20)
        Me.texGS.TabIndex = 320
        Me.texGS.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'Label20
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(9, 110)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(31, 13)
        Me.Label20.TabIndex = 318
        Me.Label20.Text = "texIP"
        'texIP
        Me.texIP.Location = New System.Drawing.Point(45, 107)
        Me.texIP.Name = "texIP"
        Me.texIP.Size = New System.Drawing.Size(79, 20)
        Me.texIP.TabIndex = 316
        Me.texIP.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'Label19
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(8, 68)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(46, 13)
        Me.Label19.TabIndex = 315
        Me.Label19.Text = "texKtora"
        'texKtora
        Me.texKtora.Location = New System.Drawing.Point(77, 65)
        Me.texKtora.Name = "texKtora"
        Me.texKtora.Size = New System.Drawing.Size(47, 20)
        Me.texKtora.TabIndex = 314
        Me.texKtora.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'texPort
        Me.texPort.Location = New System.Drawing.Point(77, 128)
        Me.texPort.Name = "texPort"
        Me.texPort.Size = New System.Drawing.Size(47, 20)
        Me.texPort.TabIndex = 307
        Me.texPort.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'txt_Test_Polaczenia
        Me.txt_Test_Polaczenia.Location = New System.Drawing.Point(663, 81)
        Me.txt_Test_Polaczenia.MaxLength = 4
        Me.txt_Test_Polaczenia.Name = "txt_Test_Polaczenia"
        Me.txt_Test_Polaczenia.Size = New System.Drawing.Size(131, 20)
        Me.txt_Test_Polaczenia.TabIndex = 351
        Me.txt_Test_Polaczenia.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        'Klawisz_testowanie_polaczenia
        Me.Klawisz_testowanie_polaczenia.Location = New System.Drawing.Point(663, 45)
        Me.Klawisz_testowanie_polaczenia.Name = "Klawisz_testowanie_polaczenia"
        Me.Klawisz_testowanie_polaczenia.Size = New System.Drawing.Size(132, 30)
        Me.Klawisz_testowanie_polaczenia.TabIndex = 316
        Me.Klawisz_testowanie_polaczenia.Text = "Ustawianie czasu"
        'Rezerwacje
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1478, 905)
        Me.Controls.Add(Me.txt_Test_Polaczenia)
        Me.Controls.Add(Me.Klawisz_testowanie_polaczenia)
        Me.Controls.Add(Me.ramka_TEST)
        Me.Controls.Add(Me.Ksiega_rezerwacje)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Klawisz_Koniec)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Rezerwacje"
        Me.Text = "Pensjonat"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Ramka_PIN_staly.ResumeLayout(False)
        Me.Ramka_PIN_staly.PerformLayout()
        Me.Ksiega_rezerwacje.ResumeLayout(False)
        Me.zakladka_rezerwacje.ResumeLayout(False)
        CType(Me.Tabela_rezerwacje, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Tabela_PIN, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Ramka_gosc.ResumeLayout(False)
        Me.Ramka_gosc.PerformLayout()
        Me.zakladka_stale_kody_PIN.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.Tabela_PIN_staly, System.ComponentModel.ISupportInitialize).EndInit()
        Me.zakladka_temperatura.ResumeLayout(False)
        Me.ramka_Temperatura.ResumeLayout(False)
        Me.ramka_Temperatura.PerformLayout()
        Me.Ramka_wolne.ResumeLayout(False)
        Me.Ramka_wolne.PerformLayout()
        CType(Me.Tabela_wolny, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ramka_TEST.ResumeLayout(False)
        Me.ramka_TEST.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
