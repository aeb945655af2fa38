' Handles the buttons of the controller setup form: adding, deleting and saving controller rows in
' the hotelgate table, setting a controller's clock and purging old hotelraport events. Adding
' takes two clicks: Klawisz_Dodaj_linie sets Polecenie to "dodaj linie", and Klawisz_Zapisz then
' inserts a new row instead of updating the selected one. Ktora holds the selected controller
' number, and which of Frame2400H or Frame2440 is visible tells the save which panel's controls to
' read. After each table change, Wpisz_nazwy_kontrolerow reloads the controller list.
Imports ADODB
Partial Public Class Konfiguracja
    Inherits System.Windows.Forms.Form

    Private Sub Klawisz_Dodaj_linie_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Klawisz_Dodaj_linie.Click
        On Error Resume Next
        ' Resetting Polecenie first means a cancelled prompt can never leave an earlier add
        ' pending for the next save.
        Polecenie = "nic"
        KodIP.Text = ""
        cboPort.Text = ""
        Frame2440.Visible = False
        Frame2400H.Visible = False
        Nazwa_urzadzenia.Text = ""
        Me.Refresh()

        Dim OdpowiedzD As Integer = MsgBox("Czy chcesz zainstalować kolejne urządzenie", vbOKCancel, "Zalvanix")
        If OdpowiedzD = MsgBoxResult.Cancel Then
            Polecenie = "nic"
            Exit Sub
        Else
            Informacja.Visible = True
            Informacja.Location = New Point(440, 100)
            boxInformacja.Text = "Proszę:" & vbNewLine & vbNewLine & "  -  wpisać nazwę kontrolera dla 4 lub 8 przejść" & vbNewLine & vbNewLine & "  -  wpisać adres IP kontrolera - zapisany na obudowie kontrolera" & vbNewLine & vbNewLine & "  -  wybrać port kontrolera - zapisany na obudowie kontrolera" & vbNewLine & vbNewLine & "  -  wcisnąć klawisz Zapisz "
            ' Klawisz_Zapisz_Click checks this value to take its insert branch, and resets it to
            ' "nic" once the row is written.
            Polecenie = "dodaj linie"
        End If
    End Sub

    Private Sub Klawisz_usun_linie_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Klawisz_usun_linie.Click
        On Error Resume Next
        Frame2400H.Visible = False
        Frame2440.Visible = False
        Dim Odpowiedz As Integer = MsgBox("Czy chcesz usunąc ostatnią linię", vbOKCancel, "Zalvanix")
        If Odpowiedz = MsgBoxResult.Ok Then
            Dim DB As Recordset
            Dim SQL As String = "SELECT * FROM hotelgate"
            Dim DBP As Connection
            DBP = New Connection
            DBP.Open(string_bazy)
            DB = New Recordset
            DB.ActiveConnection = DBP
            ' A static cursor with optimistic locking lets this recordset use MoveLast and Delete.
            DB.Open(SQL, DBP, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
            ' The query has no ORDER BY, so the removed row is whichever one the provider returns
            ' last.
            DB.MoveLast()
            DB.Delete()
            DB.Close()
            DBP.Close()
            DBP = Nothing
            DB = Nothing
            Wpisz_nazwy_kontrolerow()
        End If

    End Sub

    Private Sub Klawisz_Ustaw_czas_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Klawisz_Ustaw_czas.Click
        On Error Resume Next
        ' Ktora is set to 999 after a successful clock set, so this check fails until a line is
        ' selected again.
        If Ktora >= 0 And Ktora <= 200 Then
        Else
            MsgBox("Proszę wskazać linie", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If

        Ustaw_Czas_LAN_X()

        Test_linii_LAN_X()

        Tasma.Value = 0
        ' "EB" in the first reply byte of the line test means the controller answered; Od6A to
        ' Od8A are two-digit year, month and day, so the year gets a "20" prefix to make
        ' yyyy-mm-dd.
        If Od1A = "EB" Then
            Kontrolery.CurrentRow.Cells("Status").Value = "OK"
            Kontrolery.CurrentRow.Cells("Data").Value = "20" & Od6A & "-" & Od7A & "-" & Od8A
            Kontrolery.CurrentRow.Cells("Godzina").Value = Od9A & ":" & Od10A
        Else
            Kontrolery.CurrentRow.Cells("Status").Value = ""
            Kontrolery.CurrentRow.Cells("Data").Value = ""
            Kontrolery.CurrentRow.Cells("Godzina").Value = ""
            ' On failure the frames stay open and Ktora is kept, so the same line can be retried.
            Exit Sub
        End If
        Frame2440.Visible = False
        Frame2400H.Visible = False
        Ktora = 999

    End Sub

    Private Sub Klawisz_Zapisz_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Klawisz_Zapisz.Click
        On Error Resume Next
        Dim DB As Recordset
        Dim DBP As Connection
        DBP = New Connection
        DBP.Open(string_bazy)
        DB = New Recordset
        DB.ActiveConnection = DBP
        DB.Open("SELECT * FROM hotelgate ORDER BY Lp", DBP, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        ' Under On Error Resume Next, a failed Open shows up only in Err.Number, so it is checked
        ' here before the recordset is used.
        If Err.Number <> 0 Then MsgBox("Brak dostępu do bazy danych", MsgBoxStyle.Critical, "Zalvanix") : Exit Sub
        If Polecenie = "dodaj linie" Then
            ' Only the last controller can be deleted, so the count is the next free number.
            Dim Numer As String = CStr(DB.RecordCount)
            DB.AddNew()
            DB.Fields("Num").Value = Numer
            DB.Fields("Nazwa").Value = Nazwa_urzadzenia.Text
            DB.Fields("Adres").Value = KodIP.Text
            DB.Fields("Port").Value = cboPort.Text
            DB.Update()
            DB.Close()
            DBP.Close()
            Wpisz_nazwy_kontrolerow()
            Dodawanie_linii_do_pliku_hotel()
            Informacja.Visible = False
            Polecenie = "nic"
            Exit Sub
        End If
        ' The panel of the selected controller: DS-2400 with eight lines, or DS-2440 with four.
        Dim Panel As String = "DS2440"
        Dim Linie As Integer = 4
        ' If both frames were visible, the DS2400H panel would win.
        If Frame2400H.Visible = True Then Panel = "DS2400H" : Linie = 8
        If Frame2400H.Visible = False And Frame2440.Visible = False Then
            MsgBox("Proszę wskazać linie", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If
        ' The scan leaves the cursor on the row whose Num text equals the selected controller
        ' number, and that row is the one the field writes below change.
        Do Until DB.EOF
            If DB.Fields("Num").Value = CStr(Ktora) Then Exit Do
            DB.MoveNext()
        Loop
        DB.Fields("Nazwa").Value = Nazwa_urzadzenia.Text
        DB.Fields("Rodzaj").Value = RodzajBR
        Par6 = Controls.Find(Panel & "_OD", True)(0).Text
        Par7 = Controls.Find(Panel & "_DO", True)(0).Text
        DB.Fields("Doba_OD").Value = Par6
        DB.Fields("Doba_DO").Value = Par7
        Dim n, Lozko As Integer
        Dim Rodzaj As String
        For n = 0 To Linie - 1
            Rodzaj = Controls.Find(Panel & "Ln" & n & "_rodzaj", True)(0).Text
            DB.Fields("Ln" & n).Value = Controls.Find(Panel & "Ln" & n, True)(0).Text
            DB.Fields("Ln" & n & "_rodzaj").Value = Rodzaj
            ' The reservation calendar keeps a column for every bed of the line.
            For Lozko = 1 To Val(Rodzaj)
                DBP.Execute("ALTER TABLE rezerwacje ADD [G" & Dec_Hex(Ktora) & "0" & n & Lozko & "] NVarChar(20) NULL")
            Next
        Next
        ' The hotelgate row is saved and the list reloaded before the controller is written, so
        ' the database keeps the values even if sending them fails.
        DB.Update()
        DB.Close()
        DBP.Close()
        Wpisz_nazwy_kontrolerow()

        ' Parameters 2, 3, 4, 6 and 7 (set above) are the open time, the temperature and alarm masks
        ' and the hours of the day; the rest go back as Sprawdz_parametry_uzytkownika_X read them.
        Par2 = Dec_Hex(CInt(Controls.Find(Panel & "_czas_zwarcia", True)(0).Text))
        If Panel = "DS2400H" Then
            Dim Tem As String = ""
            Dim Ala As String = ""
            ' Counting down puts checkbox 7 first, as the most significant bit: with only 7 and 0
            ' checked the string is "10000001".
            For n = 7 To 0 Step -1
                Tem = Tem & IIf(CType(Controls.Find("DS2400HTem" & n, True)(0), CheckBox).Checked, "1", "0")
                Ala = Ala & IIf(CType(Controls.Find("DS2400HAla" & n, True)(0), CheckBox).Checked, "1", "0")
            Next
            Par3 = Przeksztalcenie_Bity_na_Hex(Tem)
            Par4 = Przeksztalcenie_Bity_na_Hex(Ala)
        End If
        Wpisz_parametry_uzytkownika_X()
        ' The write routine reports failure by setting Blad_Odczytu_Danych to "tak"; any other
        ' value is treated as success.
        If Blad_Odczytu_Danych = "tak" Then
            MsgBox("Parametry nie zostały wpisane do sterownika", MsgBoxStyle.Critical, "Zalvanix")
        Else
            MsgBox("Polecenie zostało wykonane", MsgBoxStyle.Information, "Zalvanix")
        End If
    End Sub

    Private Sub Klawisz_Usun_dane_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Klawisz_Usun_dane.Click
        On Error Resume Next
        Dim Odpowiedz As Integer = MsgBox("Czy chcesz usunąć zdarzenia starsze niż " & Do_dnia.Text, vbOKCancel, "Zalvanix")
        If Odpowiedz = MsgBoxResult.Ok Then
            ' Data is kept as yyyymmdd text, so text order is date order.
            Dim Granica As String = Format(Do_dnia.Value, "yyyyMMdd")
            Dim DB As Recordset
            Dim DBP As Connection
            DBP = New Connection
            DBP.Open(string_bazy)
            DB = New Recordset
            DB.ActiveConnection = DBP
            DB.Open("SELECT * FROM hotelraport ORDER BY Lp", DBP, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
            If Err.Number <> 0 Then MsgBox("Brak dostępu do bazy danych", MsgBoxStyle.Critical, "Zalvanix") : Exit Sub
            Do Until DB.EOF
                ' The comparison is strict, so events from the chosen day itself are kept; a Null
                ' Data becomes "" and sorts below any date, so such rows are deleted too.
                If "" & DB.Fields("Data").Value < Granica Then DB.Delete()
                ' Moving on after Delete steps past the removed row, so each record is tested
                ' once.
                DB.MoveNext()
            Loop
            DB.Close()
            DBP.Close()
        End If
    End Sub

End Class
