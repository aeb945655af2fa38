Imports System.Data.OleDb
Imports ADODB
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Zdarzenia
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The disposing flag is True when Dispose is called from code, such as Form.Dispose; child
        ' controls in the Controls collection are released by the base form rather than through
        ' components.
        Try
            ' Components are disposed only on an explicit Dispose call, not from the finalizer.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs in Finally so the base form releases its handle even when disposing the
            ' components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Klawisz_Szukaj = New System.Windows.Forms.Button
        Me.Klawisz_Koniec = New System.Windows.Forms.Button
        Me.Fr_od_dnia = New System.Windows.Forms.GroupBox
        Me.Od_dnia = New System.Windows.Forms.DateTimePicker
        Me.Fr_do_dnia = New System.Windows.Forms.GroupBox
        Me.Do_dnia = New System.Windows.Forms.DateTimePicker
        Me.Tasma = New System.Windows.Forms.ProgressBar
        Me.Ramka_czytanie = New System.Windows.Forms.GroupBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.DoOdczytania = New System.Windows.Forms.TextBox
        Me.Odczytanych = New System.Windows.Forms.TextBox
        Me.txtRekord = New System.Windows.Forms.TextBox
        Me.Klawisz_Zdarzenia = New System.Windows.Forms.Button
        Me.TabelaRp = New System.Windows.Forms.DataGridView
        Me.Lp = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Data = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Godzina = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Rodzaj_zdarzenia = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Kontroler = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Sterownik = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Fr_od_dnia.SuspendLayout()
        Me.Fr_do_dnia.SuspendLayout()
        Me.Ramka_czytanie.SuspendLayout()
        CType(Me.TabelaRp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button3
        '
        Me.Button3.Enabled = False
        Me.Button3.Location = New System.Drawing.Point(0, 600)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(858, 41)
        Me.Button3.TabIndex = 349
        Me.Button3.Text = "0; 600"
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Visible = False
        '
        'Button2
        '
        Me.Button2.Enabled = False
        Me.Button2.Location = New System.Drawing.Point(800, 0)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(58, 641)
        Me.Button2.TabIndex = 348
        Me.Button2.Text = "800; 0"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        '
        'Klawisz_Szukaj
        '
        Me.Klawisz_Szukaj.Location = New System.Drawing.Point(432, 107)
        Me.Klawisz_Szukaj.Name = "Klawisz_Szukaj"
        Me.Klawisz_Szukaj.Size = New System.Drawing.Size(112, 30)
        Me.Klawisz_Szukaj.TabIndex = 182
        Me.Klawisz_Szukaj.Text = "Szukaj"
        Me.Klawisz_Szukaj.UseVisualStyleBackColor = True
        '
        'Klawisz_Koniec
        '
        Me.Klawisz_Koniec.Location = New System.Drawing.Point(550, 8)
        Me.Klawisz_Koniec.Name = "Klawisz_Koniec"
        Me.Klawisz_Koniec.Size = New System.Drawing.Size(131, 35)
        Me.Klawisz_Koniec.TabIndex = 166
        Me.Klawisz_Koniec.Text = "Koniec"
        Me.Klawisz_Koniec.UseVisualStyleBackColor = True
        '
        'Fr_od_dnia
        '
        Me.Fr_od_dnia.Controls.Add(Me.Od_dnia)
        Me.Fr_od_dnia.Location = New System.Drawing.Point(12, 92)
        Me.Fr_od_dnia.Name = "Fr_od_dnia"
        Me.Fr_od_dnia.Size = New System.Drawing.Size(150, 41)
        Me.Fr_od_dnia.TabIndex = 355
        Me.Fr_od_dnia.TabStop = False
        Me.Fr_od_dnia.Text = "Od dnia"
        '
        'Od_dnia
        '
        Me.Od_dnia.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Od_dnia.Location = New System.Drawing.Point(46, 15)
        Me.Od_dnia.Name = "Od_dnia"
        Me.Od_dnia.Size = New System.Drawing.Size(93, 20)
        Me.Od_dnia.TabIndex = 172
        '
        'Fr_do_dnia
        '
        Me.Fr_do_dnia.Controls.Add(Me.Do_dnia)
        Me.Fr_do_dnia.Location = New System.Drawing.Point(168, 92)
        Me.Fr_do_dnia.Name = "Fr_do_dnia"
        Me.Fr_do_dnia.Size = New System.Drawing.Size(150, 41)
        Me.Fr_do_dnia.TabIndex = 352
        Me.Fr_do_dnia.TabStop = False
        Me.Fr_do_dnia.Text = "Do dnia"
        '
        'Do_dnia
        '
        Me.Do_dnia.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Do_dnia.Location = New System.Drawing.Point(48, 15)
        Me.Do_dnia.Name = "Do_dnia"
        Me.Do_dnia.Size = New System.Drawing.Size(92, 20)
        Me.Do_dnia.TabIndex = 172
        '
        'Tasma
        '
        Me.Tasma.Location = New System.Drawing.Point(9, 139)
        Me.Tasma.Name = "Tasma"
        Me.Tasma.Size = New System.Drawing.Size(535, 13)
        Me.Tasma.TabIndex = 351
        '
        'Ramka_czytanie
        '
        Me.Ramka_czytanie.Controls.Add(Me.Label7)
        Me.Ramka_czytanie.Controls.Add(Me.Label4)
        Me.Ramka_czytanie.Controls.Add(Me.Label6)
        Me.Ramka_czytanie.Controls.Add(Me.DoOdczytania)
        Me.Ramka_czytanie.Controls.Add(Me.Odczytanych)
        Me.Ramka_czytanie.Controls.Add(Me.txtRekord)
        Me.Ramka_czytanie.Location = New System.Drawing.Point(134, 0)
        Me.Ramka_czytanie.Name = "Ramka_czytanie"
        Me.Ramka_czytanie.Size = New System.Drawing.Size(410, 72)
        Me.Ramka_czytanie.TabIndex = 357
        Me.Ramka_czytanie.TabStop = False
        Me.Ramka_czytanie.Visible = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Verdana", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Red
        Me.Label7.Location = New System.Drawing.Point(230, 33)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(176, 25)
        Me.Label7.TabIndex = 85
        Me.Label7.Text = "proszę czekać"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 54)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(67, 13)
        Me.Label4.TabIndex = 83
        Me.Label4.Text = "odczytanych"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(102, 54)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(68, 13)
        Me.Label6.TabIndex = 82
        Me.Label6.Text = "ilość zdarzeń"
        '
        'DoOdczytania
        '
        Me.DoOdczytania.Location = New System.Drawing.Point(103, 32)
        Me.DoOdczytania.Name = "DoOdczytania"
        Me.DoOdczytania.ReadOnly = True
        Me.DoOdczytania.Size = New System.Drawing.Size(62, 20)
        Me.DoOdczytania.TabIndex = 79
        Me.DoOdczytania.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Odczytanych
        '
        Me.Odczytanych.Location = New System.Drawing.Point(6, 32)
        Me.Odczytanych.MaxLength = 5
        Me.Odczytanych.Name = "Odczytanych"
        Me.Odczytanych.ReadOnly = True
        Me.Odczytanych.Size = New System.Drawing.Size(62, 20)
        Me.Odczytanych.TabIndex = 78
        Me.Odczytanych.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtRekord
        '
        Me.txtRekord.Location = New System.Drawing.Point(6, 10)
        Me.txtRekord.Name = "txtRekord"
        Me.txtRekord.ReadOnly = True
        Me.txtRekord.Size = New System.Drawing.Size(400, 20)
        Me.txtRekord.TabIndex = 77
        '
        'Klawisz_Zdarzenia
        '
        Me.Klawisz_Zdarzenia.Location = New System.Drawing.Point(2, 8)
        Me.Klawisz_Zdarzenia.Name = "Klawisz_Zdarzenia"
        Me.Klawisz_Zdarzenia.Size = New System.Drawing.Size(128, 50)
        Me.Klawisz_Zdarzenia.TabIndex = 356
        Me.Klawisz_Zdarzenia.Text = "Odczytaj zdarzenia"
        Me.Klawisz_Zdarzenia.UseVisualStyleBackColor = True
        '
        'TabelaRp
        '
        Me.TabelaRp.AllowUserToAddRows = False
        Me.TabelaRp.AllowUserToDeleteRows = False
        Me.TabelaRp.AllowUserToResizeColumns = False
        Me.TabelaRp.AllowUserToResizeRows = False
        Me.TabelaRp.BackgroundColor = System.Drawing.SystemColors.Control
        Me.TabelaRp.BorderStyle = System.Windows.Forms.BorderStyle.[Fixed3D]
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.TabelaRp.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.TabelaRp.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.TabelaRp.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Lp, Me.Data, Me.Godzina, Me.Rodzaj_zdarzenia, Me.Kontroler, Me.Sterownik})
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.TabelaRp.DefaultCellStyle = DataGridViewCellStyle4
        Me.TabelaRp.Location = New System.Drawing.Point(9, 158)
        Me.TabelaRp.MultiSelect = False
        Me.TabelaRp.Name = "TabelaRp"
        Me.TabelaRp.ReadOnly = True
        Me.TabelaRp.RowHeadersVisible = False
        Me.TabelaRp.RowTemplate.Height = 18
        Me.TabelaRp.RowTemplate.ReadOnly = True
        Me.TabelaRp.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.TabelaRp.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TabelaRp.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.TabelaRp.ShowCellErrors = False
        Me.TabelaRp.ShowCellToolTips = False
        Me.TabelaRp.ShowEditingIcon = False
        Me.TabelaRp.ShowRowErrors = False
        Me.TabelaRp.Size = New System.Drawing.Size(535, 436)
        Me.TabelaRp.TabIndex = 358
        '
        'Lp
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Lp.DefaultCellStyle = DataGridViewCellStyle2
        Me.Lp.HeaderText = "Lp"
        Me.Lp.Name = "Lp"
        Me.Lp.ReadOnly = True
        Me.Lp.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Lp.Width = 40
        '
        'Data
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Data.DefaultCellStyle = DataGridViewCellStyle3
        Me.Data.HeaderText = "Data"
        Me.Data.Name = "Data"
        Me.Data.ReadOnly = True
        Me.Data.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Godzina
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Godzina.DefaultCellStyle = DataGridViewCellStyle5
        Me.Godzina.HeaderText = "Godzina"
        Me.Godzina.Name = "Godzina"
        Me.Godzina.ReadOnly = True
        Me.Godzina.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Godzina.Width = 80
        '
        'Rodzaj_zdarzenia
        '
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Rodzaj_zdarzenia.DefaultCellStyle = DataGridViewCellStyle6
        Me.Rodzaj_zdarzenia.HeaderText = "Opis zdarzenia"
        Me.Rodzaj_zdarzenia.Name = "Rodzaj_zdarzenia"
        Me.Rodzaj_zdarzenia.ReadOnly = True
        Me.Rodzaj_zdarzenia.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Rodzaj_zdarzenia.Width = 300
        '
        'Kontroler
        '
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Kontroler.DefaultCellStyle = DataGridViewCellStyle7
        Me.Kontroler.HeaderText = "Kontroler"
        Me.Kontroler.Name = "Kontroler"
        Me.Kontroler.ReadOnly = True
        Me.Kontroler.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Kontroler.Width = 150
        '
        'Sterownik
        '
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.Sterownik.DefaultCellStyle = DataGridViewCellStyle8
        Me.Sterownik.HeaderText = "Sterownik"
        Me.Sterownik.Name = "Sterownik"
        Me.Sterownik.ReadOnly = True
        Me.Sterownik.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Sterownik.Width = 70
        '
        'Zdarzenia
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1603, 897)
        Me.Controls.Add(Me.Klawisz_Szukaj)
        Me.Controls.Add(Me.TabelaRp)
        Me.Controls.Add(Me.Ramka_czytanie)
        Me.Controls.Add(Me.Klawisz_Koniec)
        Me.Controls.Add(Me.Klawisz_Zdarzenia)
        Me.Controls.Add(Me.Fr_od_dnia)
        Me.Controls.Add(Me.Fr_do_dnia)
        Me.Controls.Add(Me.Tasma)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Zdarzenia"
        Me.Text = "v"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Fr_od_dnia.ResumeLayout(False)
        Me.Fr_do_dnia.ResumeLayout(False)
        Me.Ramka_czytanie.ResumeLayout(False)
        Me.Ramka_czytanie.PerformLayout()
        CType(Me.TabelaRp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    ''' <summary>
    ''' WithEvents lets methods bind to these controls' events through Handles clauses, and
    ''' assigning a new control to a field moves those handlers to the new instance. Button3 and
    ''' Button2 start disabled and hidden, so they take no clicks until code sets both flags.
    ''' </summary>
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Klawisz_Szukaj As System.Windows.Forms.Button
    Friend WithEvents Klawisz_Koniec As System.Windows.Forms.Button
    Friend WithEvents Fr_od_dnia As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Short format shows only the date, but Value still carries a time of day, so a comparison
    ''' against another Date also weighs that time unless .Date is taken.
    ''' </summary>
    Friend WithEvents Od_dnia As System.Windows.Forms.DateTimePicker
    Friend WithEvents Fr_do_dnia As System.Windows.Forms.GroupBox
    Friend WithEvents Do_dnia As System.Windows.Forms.DateTimePicker
    ''' <summary>
    ''' With the default Minimum 0 and Maximum 100, setting Value outside that range throws
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Friend WithEvents Tasma As System.Windows.Forms.ProgressBar
    ''' <summary>
    ''' Hidden at start, so its children txtRekord, Odczytanych, DoOdczytania and the three labels
    ''' show only once this frame is made visible.
    ''' </summary>
    Friend WithEvents Ramka_czytanie As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents DoOdczytania As System.Windows.Forms.TextBox
    ''' <summary>
    ''' MaxLength 5 limits only typing, and the box is read-only, so text set from code is not cut
    ''' to five characters.
    ''' </summary>
    Friend WithEvents Odczytanych As System.Windows.Forms.TextBox
    Friend WithEvents txtRekord As System.Windows.Forms.TextBox
    Friend WithEvents Klawisz_Zdarzenia As System.Windows.Forms.Button
    ''' <summary>
    ''' Columns are added in the order Lp, Data, Godzina, Rodzaj_zdarzenia, Kontroler, Sterownik, so
    ''' cell indexes 0 to 5 follow that order; with AllowUserToAddRows off, Rows.Count counts only
    ''' rows added by code.
    ''' </summary>
    Friend WithEvents TabelaRp As System.Windows.Forms.DataGridView
    Friend WithEvents Lp As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' No Width is set, so this column keeps the default width of 100 pixels.
    ''' </summary>
    Friend WithEvents Data As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Godzina As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Rodzaj_zdarzenia As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Kontroler As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Sterownik As System.Windows.Forms.DataGridViewTextBoxColumn

    ''' <summary>
    ''' In VB.NET every name in a list like this takes the type at its end, so all sixteen are
    ''' Integer.
    ''' </summary>
    Private S1, S2, S3, S4, S5, S6, S7, S8, S9, S10, S11, S12, S13, S14, S15, S16 As Integer
    Private Od1A, Od2A, Od3A, Od4A, Od5A, Od6A, Od7A, Od8A, Od9A, Od10A, Od11A, Od12A, Od13A, Od14A, Od15A, Od16A, Od17A, Od18A, Od19A, Od20A, Od21A, Od22A, Od23A, Od24A, Od25A As String
    ''' <summary>
    ''' These Integer fields start at 0, unlike the String fields beside them, which start as
    ''' Nothing.
    ''' </summary>
    Private Od1, Od2, Od3, Od4, Od5, Od6, Od7, Od8, Od9, Od10, Od11, Od12, Od13, Od14, Od15, Od16, Od17, Od18, Od19, Od20, Od21, Od22, Od23, Od24, Od25 As Integer
    Private Przyszlo_LAN, AdresBR, PortBR, NazwaBR, StatusBR, TypBR, RodzajBR As String
    Private Ktora As Integer = 999
    Private Autonumer As Integer = 99999
    Private KtoryGS As Integer = 99
    Private Karta, Uprawnienia, KodDni, KodPom, Koniec As String
    Private KartaX As Object
    ''' <summary>
    ''' Signed 16-bit: a value above 32767 raises OverflowException when converted into these
    ''' fields.
    ''' </summary>
    Private CRC_H, CRC_L, CRC As Short
    Private Rok, Miesiac, Dzien, Godz, Min As String
    Private Par_Prz, Par_Max, Par_Rez, Par_Prg, Par_Blo, Par_Baj As Short
    Private Nazwa0, Nazwa1, Nazwa2, Nazwa3, Nazwa4, Nazwa5, Nazwa6, Nazwa7, RodzajCzytnika, CzytnikKart As String
    Private PortCz, Port, Data_akt, Czas_akt As String
    Private Rok_zegara, Mies_zegara, Dzien_zegara, Godz_zegara, Min_zegara, CzasStart As Integer
    ''' <summary>
    ''' String fields without an initializer start as Nothing; only the ones set to "" here are safe
    ''' for .Length.
    ''' </summary>
    Private Jaka_czynnosc As String = ""
    Private DataDzisiejsza, RaportZmian, Pytanie, Odpow As String
    Private Dana As String
    ''' <summary>
    ''' Signed 16-bit like CRC, so each holds only -32768 to 32767.
    ''' </summary>
    Private Adres_HHI, Adres_HI, Adres_LO As Short
    Private AdrHI, AdrLO As Integer
    Private TypCentrali As String
    Private Jakie_nazwisko As String = ""
    Private Ktory_pokoj As String = ""
    Private KartaNumer As String
    Private Blad_Odczytu_Danych As String = ""
    Private LiczbaCCITTdoPoliczenia As String = ""
    ''' <summary>
    ''' Taken once at construction and not updated while the form stays open.
    ''' </summary>
    Private Dzis As Date = Date.Now
    ''' <summary>
    ''' Blocks the calling thread; on the UI thread the form and progress bar stop repainting.
    ''' </summary>
    Private Sub Sleep(ByVal dwMilliseconds As Int32)
        ' Thread.Sleep(0) only gives up the rest of the time slice, -1 blocks forever, and any
        ' other negative value throws ArgumentOutOfRangeException.
        System.Threading.Thread.Sleep(dwMilliseconds)
    End Sub
End Class
