Imports ADODB
Partial Public Class Rezerwacje
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles a click on the reservation grid. Column 0 holds the date and only clears the
    ''' selection. An empty cell in another column prepares a new reservation with a fresh
    ''' four-digit PIN. A filled cell loads its PIN, day count, guest data and times, and computes
    ''' the end date.
    ''' </summary>
    Private Sub Tabela_rezerwacje_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Tabela_rezerwacje.CellClick
        ' Any failing statement is skipped and the handler continues with the next one, so a
        ' failed database read or field conversion leaves the affected box as cleared above
        ' instead of stopping the click.
        On Error Resume Next
        'ramka górna
        Rezerwacja_ilosc_dni.Text = ""
        Rezerwacja_Kod_PIN.Text = ""
        'ramka gość
        R_nazwisko.Text = ""
        R_dokument.Text = ""
        R_kod.Text = ""
        R_miasto.Text = ""
        R_adres.Text = ""
        R_nip.Text = ""
        R_telefon.Text = ""

        'dla GRID
        Dim polex As Integer
        Dim poley As Integer
        polex = Tabela_rezerwacje.CurrentCellAddress.X
        poley = Tabela_rezerwacje.CurrentCellAddress.Y

        ' The date column cannot be booked, so the click only deselects it and clears the date and
        ' controller fields.
        If polex = 0 Then
            Tabela_rezerwacje.Rows(poley).Cells(polex).Selected = False
            Rezerwacja_OD.Text = ""
            texPort.Text = ""
            texGS.Text = ""
            Exit Sub
        End If
        ' For every other column the row's column 0 supplies the reservation start date.
        Rezerwacja_OD.Text = Tabela_rezerwacje.Rows(poley).Cells(0).Value

        ' Columns 2–9 map to beds 1–8 (column minus one). Column 1 leaves texLozko unchanged.
        If polex = 2 Then
            texLozko.Text = "1"
        ElseIf polex = 3 Then
            texLozko.Text = "2"
        ElseIf polex = 4 Then
            texLozko.Text = "3"
        ElseIf polex = 5 Then
            texLozko.Text = "4"
        ElseIf polex = 6 Then
            texLozko.Text = "5"
        ElseIf polex = 7 Then
            texLozko.Text = "6"
        ElseIf polex = 8 Then
            texLozko.Text = "7"
        ElseIf polex = 9 Then
            texLozko.Text = "8"
        End If

        Tabela_rezerwacje.SelectionMode = DataGridViewSelectionMode.CellSelect
        Tabela_rezerwacje.Rows(poley).Cells(polex).Selected = True
        Tabela_rezerwacje.RowsDefaultCellStyle.SelectionBackColor = Color.Coral

        ' Prefixing "a" makes both an empty and a Nothing cell value compare equal to "a", so
        ' either counts as a free cell and starts a new reservation.
        If "a" & Tabela_rezerwacje.CurrentCell.Value = "a" Then
            Klawisz_wpisz_PIN.Enabled = False
            Klawisz_sprawdz_PIN.Enabled = False
            Klawisz_usun_PIN.Enabled = False

            Klawisz_rezerwacje_usun.Enabled = False
            Klawisz_rezerwacje_zapisz.Enabled = True

            'wpisanie Rezerwacja_Kod_PIN
            Dim los(3) As Byte : System.Security.Cryptography.RandomNumberGenerator.Create().GetBytes(los)
            ' Because Mod binds before +, the random number becomes 0–9999. Adding 10000 and
            ' taking characters 2–5 zero-pads it, e.g. 42 gives 10042, which gives "0042".
            Rezerwacja_Kod_PIN.Text = Mid(10000 + BitConverter.ToUInt32(los, 0) Mod 10000, 2, 4)

            ' Repeats until the PIN matches neither a current or future guest row nor any PIN
            ' stored in hotelgate.
            Do
                If Len(Rezerwacja_Kod_PIN.Text) = 4 Then

                ElseIf Len(Rezerwacja_Kod_PIN.Text) = 5 Then
                    Rezerwacja_Kod_PIN.Text = Mid(Rezerwacja_Kod_PIN.Text, 2, 4)
                End If
                'sprawdzanie czy number nie powtarza się
                Dim powtorzony As String
                Dim data_dzis As String
                powtorzony = "nie"

                ' Builds today's date as year-month-day, with month and day zero-padded by the
                ' same +100 trick, e.g. month 3 gives 103, which gives "03".
                data_dzis = Date.Now.Year & "-" & Mid(100 + Date.Now.Month, 2, 2) & "-" & Mid(100 + Date.Now.Day, 2, 2) 'wklejam dzisiejszą datę

                'moje nowe okienko ADO
                Dim MyConnection As ADODB.Connection
                Dim strSQL As String
                Dim MyRecordset As ADODB.Recordset
                Dim MyRecordset4 As ADODB.Recordset
                Dim strSQL4 As String


                MyConnection = New Connection
                MyConnection.Open(string_bazy)

                ' Only guest rows dated today or later are checked, so a PIN held only by past
                ' stays can be issued again.
                strSQL = "SELECT * FROM goscie  WHERE [Data] >= '" & data_dzis & "' ORDER BY Lp"

                MyRecordset = New Recordset
                MyRecordset.ActiveConnection = MyConnection
                MyRecordset.Open(strSQL, MyConnection, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
                ' State 0 means the recordset did not open, so the handler stops before scanning.
                If MyRecordset.State = 0 Then MsgBox("Brak dostępu do bazy danych", MsgBoxStyle.Critical, "Zalvanix") : Exit Sub

                Do While Not MyRecordset.EOF


                    ' The "x" prefix skips rows whose Numer is empty or null. The first match
                    ' marks the PIN as taken and ends the scan.
                    If "x" & MyRecordset.Fields("Numer").Value <> "x" AndAlso (Len(Rezerwacja_Kod_PIN.Text) = 4) AndAlso MyRecordset.Fields("Numer").Value = Rezerwacja_Kod_PIN.Text Then
                        powtorzony = "tak"
                        Exit Do
                    End If
                    MyRecordset.MoveNext()
                Loop 'pętla sprawdzająca czy nie ma 2 takich samych PIN
                MyRecordset.Close()

                ' petla sprawdzająca czy ten PIN nie jest PiN programisty lub kierownika
                strSQL4 = "SELECT * FROM hotelgate ORDER BY Lp"

                MyRecordset4 = New Recordset
                MyRecordset4.ActiveConnection = MyConnection
                MyRecordset4.Open(strSQL4, MyConnection, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
                ' The fixed PINs are compared only when hotelgate has exactly one row. The "a"
                ' prefix keeps a null Lpin field from matching a four-digit PIN. Doba_OD is copied
                ' from that same row.
                If MyRecordset4.RecordCount = 1 Then


                    If "a" & MyRecordset4.Fields("Lpin0").Value = "a" & Rezerwacja_Kod_PIN.Text Then

                        powtorzony = "tak"
                    ElseIf "a" & MyRecordset4.Fields("Lpin1").Value = "a" & Rezerwacja_Kod_PIN.Text Then

                        powtorzony = "tak"
                    ElseIf "a" & MyRecordset4.Fields("Lpin2").Value = "a" & Rezerwacja_Kod_PIN.Text Then

                        powtorzony = "tak"
                    ElseIf "a" & MyRecordset4.Fields("Lpin3").Value = "a" & Rezerwacja_Kod_PIN.Text Then

                        powtorzony = "tak"
                    ElseIf "a" & MyRecordset4.Fields("Lpin4").Value = "a" & Rezerwacja_Kod_PIN.Text Then

                        powtorzony = "tak"
                    ElseIf "a" & MyRecordset4.Fields("Lpin5").Value = "a" & Rezerwacja_Kod_PIN.Text Then

                        powtorzony = "tak"

                    ElseIf "a" & MyRecordset4.Fields("Lpin6").Value = "a" & Rezerwacja_Kod_PIN.Text Then

                        powtorzony = "tak"
                    ElseIf "a" & MyRecordset4.Fields("Lpin7").Value = "a" & Rezerwacja_Kod_PIN.Text Then

                        powtorzony = "tak"
                    End If
                    'pobieram doba od z Hot_Del
                    txtDobaOD.Text = MyRecordset4.Fields("Doba_OD").Value

                End If

                MyRecordset4.Close()

                MyConnection.Close()

                'koniec okienka ADO

                If powtorzony = "tak" Then
                    ' A taken PIN is raised by one and wrapped to four digits before the loop
                    ' checks it again, e.g. "0042" gives 10043, which gives "0043", and "9999"
                    ' gives 20000, which gives "0000".
                    Rezerwacja_Kod_PIN.Text = Mid(10001 + Rezerwacja_Kod_PIN.Text, 2, 4)
                Else : Exit Do
                End If
            Loop


            ' A new reservation has no end date or check-out time until one is entered.
            Rezerwacja_DO.Text = ""

            txtDobaDO.Text = ""

            Exit Sub

        End If 'do wpisywania nowych



        'szukam daty początkowej to tylko na początku - x oraz y
        If Len(Tabela_rezerwacje.Rows(poley).Cells(polex).Value) < 5 Then
            ' A booked cell must hold at least five characters, the four-digit PIN followed by the
            ' day count. Shorter values are treated as a later day of a stay, not its first day,
            ' so the PIN buttons are disabled.
            Tabela_rezerwacje.Rows(poley).Cells(polex).Selected = False
            Rezerwacja_OD.Text = ""
            txtDobaOD.Text = ""
            Rezerwacja_DO.Text = ""
            txtDobaDO.Text = ""

            texPort.Text = ""
            texGS.Text = ""

            Klawisz_wpisz_PIN.Enabled = False
            Klawisz_sprawdz_PIN.Enabled = False
            Klawisz_usun_PIN.Enabled = False

            MsgBox("proszę wskazać pierwszy dzień rezerwacji", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub

        End If
        'wczytuję Rezerwacja_Kod_PIN
        'potwierdzam możliwość wpisywania
        Klawisz_wpisz_PIN.Enabled = True
        Klawisz_sprawdz_PIN.Enabled = True
        Klawisz_usun_PIN.Enabled = True

        Klawisz_rezerwacje_usun.Enabled = True
        Klawisz_rezerwacje_zapisz.Enabled = False


        ' Splits the cell value into PIN and stay length, e.g. "12343" gives PIN "1234" and 3
        ' days.
        Rezerwacja_Kod_PIN.Text = Mid(Tabela_rezerwacje.Rows(poley).Cells(polex).Value, 1, 4)
        Rezerwacja_ilosc_dni.Text = Mid(Tabela_rezerwacje.Rows(poley).Cells(polex).Value, 5)

        Rezerwacja_OD.Text = Tabela_rezerwacje.Rows(poley).Cells(0).Value
        'wczytuję dane o gościu
        'moje nowe okienko ADO
        Dim MyConnection2 As ADODB.Connection
        Dim strSQL2 As String
        Dim MyRecordset2 As ADODB.Recordset
        Dim MyRecordset3 As ADODB.Recordset

        MyConnection2 = New Connection
        MyConnection2.Open(string_bazy)

        ' Finds the guest by start date and PIN. Single quotes are doubled so the text box values
        ' cannot end the SQL string literal early.
        strSQL2 = "SELECT * FROM goscie WHERE [Data] like '" & Replace(Rezerwacja_OD.Text, "'", "''") & "' AND [Numer] like '" & Replace(Rezerwacja_Kod_PIN.Text, "'", "''") & "' ORDER BY Lp"

        MyRecordset2 = New Recordset
        MyRecordset2.ActiveConnection = MyConnection2
        MyRecordset2.Open(strSQL2, MyConnection2, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        If MyRecordset2.State = 0 Then MsgBox("Brak dostępu do bazy danych", MsgBoxStyle.Critical, "Zalvanix") : Exit Sub


        ' Only the first matching guest row is read into the form.
        R_nazwisko.Text = MyRecordset2.Fields("Nazwisko").Value
        R_dokument.Text = MyRecordset2.Fields("Dokument").Value
        R_kod.Text = MyRecordset2.Fields("Kod").Value
        R_miasto.Text = MyRecordset2.Fields("Miasto").Value
        R_adres.Text = MyRecordset2.Fields("Adres").Value
        R_nip.Text = MyRecordset2.Fields("Nip").Value
        R_telefon.Text = MyRecordset2.Fields("Telefon").Value

        MyRecordset2.Close()

        Dim strSQL_lozko As String
        strSQL_lozko = ""
        ' The hotelgate query is set only for bed columns 2–9. For any other column the query text
        ' stays empty.
        If polex = 2 Or polex = 3 Or polex = 4 Or polex = 5 Or polex = 6 Or polex = 7 Or polex = 8 Or polex = 9 Then ' jeśli kliknął na pokój
            strSQL_lozko = "SELECT * FROM hotelgate ORDER BY Lp"

        End If

        MyRecordset3 = New Recordset
        MyRecordset3.ActiveConnection = MyConnection2
        MyRecordset3.Open(strSQL_lozko, MyConnection2, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        ' Scans for the row whose Num equals texKtora. If none matches, the recordset ends at EOF,
        ' the Doba reads below fail, and those boxes stay as they were.
        MyRecordset3.MoveFirst()
        Do Until MyRecordset3.EOF
            If MyRecordset3.Fields("Num").Value = texKtora.Text Then Exit Do
            MyRecordset3.MoveNext()
        Loop
        'numer łóżka do którego liczone są komendy do sterownika


        If polex = 2 Then
            texLozko.Text = "1"
        ElseIf polex = 3 Then
            texLozko.Text = "2"
        ElseIf polex = 4 Then
            texLozko.Text = "3"
        ElseIf polex = 5 Then
            texLozko.Text = "4"
        ElseIf polex = 6 Then
            texLozko.Text = "5"
        ElseIf polex = 7 Then
            texLozko.Text = "6"
        ElseIf polex = 8 Then
            texLozko.Text = "7"
        ElseIf polex = 9 Then
            texLozko.Text = "8"
        End If

        ' Check-in and check-out times come from the matched hotelgate row.
        txtDobaOD.Text = MyRecordset3.Fields("Doba_OD").Value
        txtDobaDO.Text = MyRecordset3.Fields("Doba_DO").Value
        MyRecordset3.Close()

        MyConnection2.Close()

        Ramka_gosc.Enabled = True

        Dim nowa_data As Date
        Dim stara_data As Date

        ' The end date is the start date plus the day count, written like data_dzis, e.g. a start
        ' with 3 days added gives the date three days later, with month and day zero-padded to two
        ' digits.
        stara_data = CDate(Rezerwacja_OD.Text)
        nowa_data = stara_data.AddDays(Rezerwacja_ilosc_dni.Text)

        Rezerwacja_DO.Text = nowa_data.Year & "-" & Mid(100 + nowa_data.Month, 2, 2) & "-" & Mid(100 + nowa_data.Day, 2, 2)
    End Sub

End Class
