Partial Class Karty
    Inherits System.Windows.Forms.Form

    'UWAGA: następująca procedura jest wymagana przez Projektanta formularzy Windows
    'Możesz to modyfikować, używając Projektanta formularzy Windows.  
    'Nie należy modyfikować za pomocą edytora kodu.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle37 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle53 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle38 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle41 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle39 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle44 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle51 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle52 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle50 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle40 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.Tabela_Karty = New System.Windows.Forms.DataGridView
        Me.Lp = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.NumKarty = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Nazwisko = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Ukryta = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Tasma = New System.Windows.Forms.ProgressBar
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.Ramka_szukaj = New System.Windows.Forms.GroupBox
        Me.Klawisz_Wyczysc = New System.Windows.Forms.Button
        Me.Klawisz_Wpisz_karte = New System.Windows.Forms.Button
        Me.Klawisz_Usun_karte = New System.Windows.Forms.Button
        Me.Klawisz_Sprawdz_karte = New System.Windows.Forms.Button
        Me.Fr_klawisze = New System.Windows.Forms.GroupBox
        Me.Klawisz_Edycja = New System.Windows.Forms.Button
        Me.Klawisz_Nowa_pozycja = New System.Windows.Forms.Button
        Me.Ramka_edycja = New System.Windows.Forms.GroupBox
        Me.Klawisz_Zrezygnuj = New System.Windows.Forms.Button
        Me.Klawisz_Zapisz = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.edycjaNumerKarty = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.edycjaNazwisko = New System.Windows.Forms.TextBox
        Me.Klawisz_Koniec = New System.Windows.Forms.Button
        Me.Timer_otwieranie_formy = New System.Windows.Forms.Timer(Me.components)
        Me.txtAutonumer = New System.Windows.Forms.TextBox
        Me.Czas_tasmy = New System.Windows.Forms.Timer(Me.components)
        Me.Tabela_Przejscia = New System.Windows.Forms.DataGridView
        Me.Pokoj = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Rodzaj = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Linia = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Gs = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Adres = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Port = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.ramka_TEST = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtPort = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtKarta = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtKtora = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.txtIP = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.txtGS = New System.Windows.Forms.TextBox
        Me.txt_Test_Polaczenia = New System.Windows.Forms.TextBox
        Me.Klawisz_testowanie_polaczenia = New System.Windows.Forms.Button
        CType(Me.Tabela_Karty, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Ramka_szukaj.SuspendLayout()
        Me.Fr_klawisze.SuspendLayout()
        Me.Ramka_edycja.SuspendLayout()
        CType(Me.Tabela_Przejscia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ramka_TEST.SuspendLayout()
        Me.SuspendLayout()
        '
        'Tabela_Karty
        '
        Me.Tabela_Karty.AllowUserToAddRows = False
        Me.Tabela_Karty.AllowUserToDeleteRows = False
        Me.Tabela_Karty.AllowUserToResizeColumns = False
        Me.Tabela_Karty.AllowUserToResizeRows = False
        Me.Tabela_Karty.BackgroundColor = System.Drawing.SystemColors.Control
        Me.Tabela_Karty.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle37.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle37.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle37.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle37.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle37.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle37.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle37.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Tabela_Karty.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle37
        Me.Tabela_Karty.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Tabela_Karty.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Lp, Me.NumKarty, Me.Nazwisko, Me.Ukryta})
        Me.Tabela_Karty.Location = New System.Drawing.Point(6, 137)
        Me.Tabela_Karty.MultiSelect = False
        Me.Tabela_Karty.Name = "Tabela_Karty"
        Me.Tabela_Karty.ReadOnly = True
        Me.Tabela_Karty.RowHeadersVisible = False
        Me.Tabela_Karty.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle53.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle53.SelectionForeColor = System.Drawing.Color.Black
        Me.Tabela_Karty.RowsDefaultCellStyle = DataGridViewCellStyle53
        Me.Tabela_Karty.RowTemplate.Height = 18
        Me.Tabela_Karty.RowTemplate.ReadOnly = True
        Me.Tabela_Karty.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Tabela_Karty.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Tabela_Karty.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Tabela_Karty.ShowCellToolTips = False
        Me.Tabela_Karty.Size = New System.Drawing.Size(402, 463)
        Me.Tabela_Karty.TabIndex = 157
        '
        'Lp
        '
        DataGridViewCellStyle38.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Lp.DefaultCellStyle = DataGridViewCellStyle38
        Me.Lp.HeaderText = "Lp"
        Me.Lp.Name = "Lp"
        Me.Lp.ReadOnly = True
        Me.Lp.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Lp.Width = 40
        '
        'NumKarty
        '
        DataGridViewCellStyle41.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.NumKarty.DefaultCellStyle = DataGridViewCellStyle41
        Me.NumKarty.HeaderText = "Numer"
        Me.NumKarty.Name = "NumKarty"
        Me.NumKarty.ReadOnly = True
        Me.NumKarty.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Nazwisko
        '
        DataGridViewCellStyle39.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Nazwisko.DefaultCellStyle = DataGridViewCellStyle39
        Me.Nazwisko.HeaderText = "Nazwa"
        Me.Nazwisko.Name = "Nazwisko"
        Me.Nazwisko.ReadOnly = True
        Me.Nazwisko.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Nazwisko.Width = 250
        '
        'Ukryta
        '
        Me.Ukryta.HeaderText = "Ukryta"
        Me.Ukryta.Name = "Ukryta"
        Me.Ukryta.ReadOnly = True
        Me.Ukryta.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Tasma
        '
        Me.Tasma.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Tasma.Location = New System.Drawing.Point(5, 11)
        Me.Tasma.Name = "Tasma"
        Me.Tasma.Size = New System.Drawing.Size(602, 11)
        Me.Tasma.TabIndex = 158
        '
        'Ramka_szukaj
        '
        Me.Ramka_szukaj.Controls.Add(Me.Klawisz_Wyczysc)
        Me.Ramka_szukaj.Controls.Add(Me.Klawisz_Wpisz_karte)
        Me.Ramka_szukaj.Controls.Add(Me.Klawisz_Usun_karte)
        Me.Ramka_szukaj.Controls.Add(Me.Klawisz_Sprawdz_karte)
        Me.Ramka_szukaj.Controls.Add(Me.Tasma)
        Me.Ramka_szukaj.Location = New System.Drawing.Point(2, 67)
        Me.Ramka_szukaj.Name = "Ramka_szukaj"
        Me.Ramka_szukaj.Size = New System.Drawing.Size(613, 69)
        Me.Ramka_szukaj.TabIndex = 156
        Me.Ramka_szukaj.TabStop = False
        '
        'Klawisz_Wyczysc
        '
        Me.Klawisz_Wyczysc.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Klawisz_Wyczysc.Location = New System.Drawing.Point(524, 30)
        Me.Klawisz_Wyczysc.Name = "Klawisz_Wyczysc"
        Me.Klawisz_Wyczysc.Size = New System.Drawing.Size(85, 30)
        Me.Klawisz_Wyczysc.TabIndex = 176
        Me.Klawisz_Wyczysc.Text = "Wyczyść"
        Me.Klawisz_Wyczysc.UseVisualStyleBackColor = False
        '
        'Klawisz_Wpisz_karte
        '
        Me.Klawisz_Wpisz_karte.Location = New System.Drawing.Point(5, 30)
        Me.Klawisz_Wpisz_karte.Name = "Klawisz_Wpisz_karte"
        Me.Klawisz_Wpisz_karte.Size = New System.Drawing.Size(170, 30)
        Me.Klawisz_Wpisz_karte.TabIndex = 67
        Me.Klawisz_Wpisz_karte.Text = "Wpisz kartę"
        Me.Klawisz_Wpisz_karte.UseVisualStyleBackColor = True
        '
        'Klawisz_Usun_karte
        '
        Me.Klawisz_Usun_karte.Location = New System.Drawing.Point(351, 30)
        Me.Klawisz_Usun_karte.Name = "Klawisz_Usun_karte"
        Me.Klawisz_Usun_karte.Size = New System.Drawing.Size(170, 30)
        Me.Klawisz_Usun_karte.TabIndex = 19
        Me.Klawisz_Usun_karte.Text = "Usuń kartę"
        Me.Klawisz_Usun_karte.UseVisualStyleBackColor = True
        '
        'Klawisz_Sprawdz_karte
        '
        Me.Klawisz_Sprawdz_karte.Location = New System.Drawing.Point(178, 30)
        Me.Klawisz_Sprawdz_karte.Name = "Klawisz_Sprawdz_karte"
        Me.Klawisz_Sprawdz_karte.Size = New System.Drawing.Size(170, 30)
        Me.Klawisz_Sprawdz_karte.TabIndex = 20
        Me.Klawisz_Sprawdz_karte.Text = "Sprawdź kartę"
        Me.Klawisz_Sprawdz_karte.UseVisualStyleBackColor = True
        '
        'Fr_klawisze
        '
        Me.Fr_klawisze.Controls.Add(Me.Klawisz_Edycja)
        Me.Fr_klawisze.Controls.Add(Me.Klawisz_Nowa_pozycja)
        Me.Fr_klawisze.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Fr_klawisze.Location = New System.Drawing.Point(2, 0)
        Me.Fr_klawisze.Name = "Fr_klawisze"
        Me.Fr_klawisze.Size = New System.Drawing.Size(139, 68)
        Me.Fr_klawisze.TabIndex = 155
        Me.Fr_klawisze.TabStop = False
        '
        'Klawisz_Edycja
        '
        Me.Klawisz_Edycja.Location = New System.Drawing.Point(4, 40)
        Me.Klawisz_Edycja.Name = "Klawisz_Edycja"
        Me.Klawisz_Edycja.Size = New System.Drawing.Size(129, 25)
        Me.Klawisz_Edycja.TabIndex = 26
        Me.Klawisz_Edycja.Text = "Zmiana"
        Me.Klawisz_Edycja.UseVisualStyleBackColor = True
        '
        'Klawisz_Nowa_pozycja
        '
        Me.Klawisz_Nowa_pozycja.Location = New System.Drawing.Point(4, 9)
        Me.Klawisz_Nowa_pozycja.Name = "Klawisz_Nowa_pozycja"
        Me.Klawisz_Nowa_pozycja.Size = New System.Drawing.Size(129, 25)
        Me.Klawisz_Nowa_pozycja.TabIndex = 18
        Me.Klawisz_Nowa_pozycja.Text = "Nowa karta"
        Me.Klawisz_Nowa_pozycja.UseVisualStyleBackColor = True
        '
        'Ramka_edycja
        '
        Me.Ramka_edycja.Controls.Add(Me.Klawisz_Zrezygnuj)
        Me.Ramka_edycja.Controls.Add(Me.Klawisz_Zapisz)
        Me.Ramka_edycja.Controls.Add(Me.Label2)
        Me.Ramka_edycja.Controls.Add(Me.edycjaNumerKarty)
        Me.Ramka_edycja.Controls.Add(Me.Label1)
        Me.Ramka_edycja.Controls.Add(Me.edycjaNazwisko)
        Me.Ramka_edycja.Location = New System.Drawing.Point(143, 0)
        Me.Ramka_edycja.Name = "Ramka_edycja"
        Me.Ramka_edycja.Size = New System.Drawing.Size(471, 68)
        Me.Ramka_edycja.TabIndex = 159
        Me.Ramka_edycja.TabStop = False
        '
        'Klawisz_Zrezygnuj
        '
        Me.Klawisz_Zrezygnuj.Enabled = False
        Me.Klawisz_Zrezygnuj.Location = New System.Drawing.Point(357, 38)
        Me.Klawisz_Zrezygnuj.Name = "Klawisz_Zrezygnuj"
        Me.Klawisz_Zrezygnuj.Size = New System.Drawing.Size(111, 25)
        Me.Klawisz_Zrezygnuj.TabIndex = 348
        Me.Klawisz_Zrezygnuj.Text = "Zrezygnuj"
        Me.Klawisz_Zrezygnuj.UseVisualStyleBackColor = True
        '
        'Klawisz_Zapisz
        '
        Me.Klawisz_Zapisz.Enabled = False
        Me.Klawisz_Zapisz.Location = New System.Drawing.Point(357, 9)
        Me.Klawisz_Zapisz.Name = "Klawisz_Zapisz"
        Me.Klawisz_Zapisz.Size = New System.Drawing.Size(111, 25)
        Me.Klawisz_Zapisz.TabIndex = 68
        Me.Klawisz_Zapisz.Text = "Zapisz"
        Me.Klawisz_Zapisz.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.Label2.Location = New System.Drawing.Point(133, 29)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 13)
        Me.Label2.TabIndex = 347
        Me.Label2.Text = "nazwa"
        '
        'edycjaNumerKarty
        '
        Me.edycjaNumerKarty.Enabled = False
        Me.edycjaNumerKarty.Location = New System.Drawing.Point(41, 26)
        Me.edycjaNumerKarty.MaxLength = 8
        Me.edycjaNumerKarty.Name = "edycjaNumerKarty"
        Me.edycjaNumerKarty.ReadOnly = True
        Me.edycjaNumerKarty.Size = New System.Drawing.Size(90, 20)
        Me.edycjaNumerKarty.TabIndex = 38
        Me.edycjaNumerKarty.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.Label1.Location = New System.Drawing.Point(4, 29)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(36, 13)
        Me.Label1.TabIndex = 345
        Me.Label1.Text = "numer"
        '
        'edycjaNazwisko
        '
        Me.edycjaNazwisko.Enabled = False
        Me.edycjaNazwisko.Location = New System.Drawing.Point(174, 26)
        Me.edycjaNazwisko.Name = "edycjaNazwisko"
        Me.edycjaNazwisko.ReadOnly = True
        Me.edycjaNazwisko.Size = New System.Drawing.Size(177, 20)
        Me.edycjaNazwisko.TabIndex = 14
        Me.edycjaNazwisko.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Klawisz_Koniec
        '
        Me.Klawisz_Koniec.Location = New System.Drawing.Point(634, 8)
        Me.Klawisz_Koniec.Name = "Klawisz_Koniec"
        Me.Klawisz_Koniec.Size = New System.Drawing.Size(160, 28)
        Me.Klawisz_Koniec.TabIndex = 74
        Me.Klawisz_Koniec.Text = "Koniec"
        Me.Klawisz_Koniec.UseVisualStyleBackColor = True
        '
        'txtAutonumer
        '
        Me.txtAutonumer.Location = New System.Drawing.Point(9, 14)
        Me.txtAutonumer.Name = "txtAutonumer"
        Me.txtAutonumer.ReadOnly = True
        Me.txtAutonumer.Size = New System.Drawing.Size(79, 20)
        Me.txtAutonumer.TabIndex = 40
        Me.txtAutonumer.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Czas_tasmy
        '
        Me.Czas_tasmy.Interval = 1000
        '
        'Tabela_Przejscia
        '
        Me.Tabela_Przejscia.AllowUserToAddRows = False
        Me.Tabela_Przejscia.AllowUserToDeleteRows = False
        Me.Tabela_Przejscia.AllowUserToResizeColumns = False
        Me.Tabela_Przejscia.AllowUserToResizeRows = False
        Me.Tabela_Przejscia.BackgroundColor = System.Drawing.SystemColors.Control
        Me.Tabela_Przejscia.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle44.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle44.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle44.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle44.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle44.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle44.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle44.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Tabela_Przejscia.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle44
        Me.Tabela_Przejscia.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Tabela_Przejscia.ColumnHeadersVisible = False
        Me.Tabela_Przejscia.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Pokoj, Me.Rodzaj, Me.Linia, Me.Gs, Me.Adres, Me.Port})
        Me.Tabela_Przejscia.Location = New System.Drawing.Point(410, 137)
        Me.Tabela_Przejscia.MultiSelect = False
        Me.Tabela_Przejscia.Name = "Tabela_Przejscia"
        Me.Tabela_Przejscia.ReadOnly = True
        Me.Tabela_Przejscia.RowHeadersVisible = False
        Me.Tabela_Przejscia.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle51.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle51.SelectionForeColor = System.Drawing.Color.Black
        Me.Tabela_Przejscia.RowsDefaultCellStyle = DataGridViewCellStyle51
        Me.Tabela_Przejscia.RowTemplate.Height = 18
        Me.Tabela_Przejscia.RowTemplate.ReadOnly = True
        Me.Tabela_Przejscia.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Tabela_Przejscia.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Tabela_Przejscia.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Tabela_Przejscia.ShowCellToolTips = False
        Me.Tabela_Przejscia.Size = New System.Drawing.Size(205, 463)
        Me.Tabela_Przejscia.TabIndex = 251
        '
        'Pokoj
        '
        DataGridViewCellStyle50.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Pokoj.DefaultCellStyle = DataGridViewCellStyle50
        Me.Pokoj.HeaderText = "Przejście"
        Me.Pokoj.Name = "Pokoj"
        Me.Pokoj.ReadOnly = True
        Me.Pokoj.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Pokoj.Width = 200
        '
        'Rodzaj
        '
        DataGridViewCellStyle52.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Rodzaj.DefaultCellStyle = DataGridViewCellStyle52
        Me.Rodzaj.HeaderText = "Rodzaj"
        Me.Rodzaj.Name = "Rodzaj"
        Me.Rodzaj.ReadOnly = True
        Me.Rodzaj.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Rodzaj.Width = 50
        '
        'Linia
        '
        Me.Linia.HeaderText = "Linia"
        Me.Linia.Name = "Linia"
        Me.Linia.ReadOnly = True
        '
        'Gs
        '
        Me.Gs.HeaderText = "Gs"
        Me.Gs.Name = "Gs"
        Me.Gs.ReadOnly = True
        Me.Gs.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Gs.Width = 40
        '
        'Adres
        '
        DataGridViewCellStyle40.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Adres.DefaultCellStyle = DataGridViewCellStyle40
        Me.Adres.HeaderText = "Adres"
        Me.Adres.Name = "Adres"
        Me.Adres.ReadOnly = True
        Me.Adres.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Port
        '
        Me.Port.HeaderText = "Port"
        Me.Port.Name = "Port"
        Me.Port.ReadOnly = True
        Me.Port.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Port.Width = 50
        '
        'Button2
        '
        Me.Button2.Enabled = False
        Me.Button2.Location = New System.Drawing.Point(800, 0)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(58, 641)
        Me.Button2.TabIndex = 343
        Me.Button2.Text = "800; 0"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        '
        'Button3
        '
        Me.Button3.Enabled = False
        Me.Button3.Location = New System.Drawing.Point(0, 600)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(858, 41)
        Me.Button3.TabIndex = 344
        Me.Button3.Text = "0; 600"
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Visible = False
        '
        'ramka_TEST
        '
        Me.ramka_TEST.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ramka_TEST.Controls.Add(Me.Label3)
        Me.ramka_TEST.Controls.Add(Me.txtPort)
        Me.ramka_TEST.Controls.Add(Me.Label8)
        Me.ramka_TEST.Controls.Add(Me.txtKarta)
        Me.ramka_TEST.Controls.Add(Me.Label7)
        Me.ramka_TEST.Controls.Add(Me.txtKtora)
        Me.ramka_TEST.Controls.Add(Me.Label6)
        Me.ramka_TEST.Controls.Add(Me.txtAutonumer)
        Me.ramka_TEST.Controls.Add(Me.Label20)
        Me.ramka_TEST.Controls.Add(Me.txtIP)
        Me.ramka_TEST.Controls.Add(Me.Label19)
        Me.ramka_TEST.Controls.Add(Me.txtGS)
        Me.ramka_TEST.ForeColor = System.Drawing.Color.Red
        Me.ramka_TEST.Location = New System.Drawing.Point(618, 469)
        Me.ramka_TEST.Name = "ramka_TEST"
        Me.ramka_TEST.Size = New System.Drawing.Size(180, 128)
        Me.ramka_TEST.TabIndex = 345
        Me.ramka_TEST.TabStop = False
        Me.ramka_TEST.Text = "TEST"
        Me.ramka_TEST.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(120, 113)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(26, 13)
        Me.Label3.TabIndex = 339
        Me.Label3.Text = "Port"
        '
        'txtPort
        '
        Me.txtPort.Location = New System.Drawing.Point(94, 89)
        Me.txtPort.Name = "txtPort"
        Me.txtPort.ReadOnly = True
        Me.txtPort.Size = New System.Drawing.Size(78, 20)
        Me.txtPort.TabIndex = 338
        Me.txtPort.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(102, 37)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(64, 13)
        Me.Label8.TabIndex = 337
        Me.Label8.Text = "Numer karty"
        '
        'txtKarta
        '
        Me.txtKarta.Location = New System.Drawing.Point(94, 14)
        Me.txtKarta.Name = "txtKarta"
        Me.txtKarta.ReadOnly = True
        Me.txtKarta.Size = New System.Drawing.Size(78, 20)
        Me.txtKarta.TabIndex = 336
        Me.txtKarta.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(16, 37)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(58, 13)
        Me.Label7.TabIndex = 335
        Me.Label7.Text = "Autonumer"
        '
        'txtKtora
        '
        Me.txtKtora.Location = New System.Drawing.Point(9, 52)
        Me.txtKtora.Name = "txtKtora"
        Me.txtKtora.ReadOnly = True
        Me.txtKtora.Size = New System.Drawing.Size(78, 20)
        Me.txtKtora.TabIndex = 332
        Me.txtKtora.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(32, 75)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(32, 13)
        Me.Label6.TabIndex = 329
        Me.Label6.Text = "Która"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(46, 113)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(17, 13)
        Me.Label20.TabIndex = 318
        Me.Label20.Text = "IP"
        '
        'txtIP
        '
        Me.txtIP.Location = New System.Drawing.Point(9, 89)
        Me.txtIP.Name = "txtIP"
        Me.txtIP.ReadOnly = True
        Me.txtIP.Size = New System.Drawing.Size(79, 20)
        Me.txtIP.TabIndex = 316
        Me.txtIP.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(122, 75)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(22, 13)
        Me.Label19.TabIndex = 315
        Me.Label19.Text = "GS"
        '
        'txtGS
        '
        Me.txtGS.Location = New System.Drawing.Point(93, 52)
        Me.txtGS.Name = "txtGS"
        Me.txtGS.ReadOnly = True
        Me.txtGS.Size = New System.Drawing.Size(79, 20)
        Me.txtGS.TabIndex = 314
        Me.txtGS.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_Test_Polaczenia
        '
        Me.txt_Test_Polaczenia.Location = New System.Drawing.Point(634, 78)
        Me.txt_Test_Polaczenia.MaxLength = 4
        Me.txt_Test_Polaczenia.Name = "txt_Test_Polaczenia"
        Me.txt_Test_Polaczenia.Size = New System.Drawing.Size(159, 20)
        Me.txt_Test_Polaczenia.TabIndex = 353
        Me.txt_Test_Polaczenia.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Klawisz_testowanie_polaczenia
        '
        Me.Klawisz_testowanie_polaczenia.Location = New System.Drawing.Point(634, 42)
        Me.Klawisz_testowanie_polaczenia.Name = "Klawisz_testowanie_polaczenia"
        Me.Klawisz_testowanie_polaczenia.Size = New System.Drawing.Size(160, 30)
        Me.Klawisz_testowanie_polaczenia.TabIndex = 354
        Me.Klawisz_testowanie_polaczenia.Text = "Ustawianie czasu"
        '
        'Karty
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1622, 943)
        Me.Controls.Add(Me.Klawisz_testowanie_polaczenia)
        Me.Controls.Add(Me.txt_Test_Polaczenia)
        Me.Controls.Add(Me.ramka_TEST)
        Me.Controls.Add(Me.Ramka_edycja)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Fr_klawisze)
        Me.Controls.Add(Me.Klawisz_Koniec)
        Me.Controls.Add(Me.Tabela_Przejscia)
        Me.Controls.Add(Me.Tabela_Karty)
        Me.Controls.Add(Me.Ramka_szukaj)
        Me.Controls.Add(Me.Button2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "Karty"
        Me.Text = "Form1"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.Tabela_Karty, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Ramka_szukaj.ResumeLayout(False)
        Me.Fr_klawisze.ResumeLayout(False)
        Me.Ramka_edycja.ResumeLayout(False)
        Me.Ramka_edycja.PerformLayout()
        CType(Me.Tabela_Przejscia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ramka_TEST.ResumeLayout(False)
        Me.ramka_TEST.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
