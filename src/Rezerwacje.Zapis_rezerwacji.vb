' Saves and removes a guest's bed reservation. Saving appends a guest record to goscie, then
' writes the stay into the rezerwacje calendar, one row per day, in a column built from the room
' and bed boxes. Removing deletes the matching guest record and blanks that column over the same
' days. Each handler opens and closes its own ADODB connection from string_bazy before calling
' Wpisanie_rezerwacji. Two helpers convert a two-digit hex byte to eight bit characters and back,
' and a test handler walks hotelgate rows by increasing Num.
Option Explicit On
Imports System.Data.OleDb
Imports System.IO.Ports
Imports ADODB

Imports System
Imports System.Security.Permissions

Partial Public Class Rezerwacje
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' The steps run in this order: check the input, work out and show the end date, ask for
    ''' confirmation, remember the start date and PIN, add the guest record, then mark the calendar
    ''' days.
    ''' </summary>
    Private Sub Klawisz_rezerwacje_zapisz_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Klawisz_rezerwacje_zapisz.Click
        ' Any failing statement is skipped and the next one runs; a bad date or day count, or a
        ' stay that cannot be written in full, is reported.
        On Error Resume Next

        If Len(Rezerwacja_ilosc_dni.Text) = 0 Then
            MsgBox("nie została podana ilość dni", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If
        ' This value is replaced once the day count is added, so only the later assignment
        ' matters.
        Dim Data_do As Date = Rezerwacja_OD.Text   'DO

        Dim Data_od As Date = Rezerwacja_OD.Text
        ' Under Resume Next a failed text-to-date conversion only sets Err, so Err is checked here
        ' to catch an unreadable start date.
        If Err.Number <> 0 Then MsgBox("proszę wskazać pierwszy dzień rezerwacji", MsgBoxStyle.Critical, "Zalvanix") : Exit Sub

        ' The day count text is converted implicitly, and Err catches text that is not a number.
        ' For example, the 30th of a 31-day month plus 3 days gives the 2nd of the next month.
        Data_do = Data_od.AddDays(Rezerwacja_ilosc_dni.Text)
        If Err.Number <> 0 Then MsgBox("nie została podana ilość dni", MsgBoxStyle.Critical, "Zalvanix") : Exit Sub
        ' Adding 100 and keeping the last two characters zero-pads the value: month 4 gives "104",
        ' which becomes "04", so the end date reads yyyy-MM-dd.
        Rezerwacja_DO.Text = Data_do.Year & "-" & Mid(CStr(Data_do.Month + 100), 2, 2) & "-" & Mid(CStr(Data_do.Day + 100), 2, 2)
        ' The check-in and check-out hours come from the selected Tabela_PIN row. With no current
        ' row, the error is skipped and the boxes keep their old text.
        txtDobaOD.Text = Tabela_PIN.CurrentRow.Cells("Doba_OD").Value
        txtDobaDO.Text = Tabela_PIN.CurrentRow.Cells("Doba_DO").Value


        Dim Odp As Short = MsgBox("czy zapisać rezerwację od " & Rezerwacja_OD.Text & " na " & Rezerwacja_ilosc_dni.Text & " dni", MsgBoxStyle.YesNo, "Zalvanix")
        If Odp <> MsgBoxResult.Yes Then Exit Sub

        ' These VB settings are written only after the user answers Yes, so a cancelled save
        ' leaves the last date and PIN unchanged.
        SaveSetting(My.Application.Info.Title, "Properties", "ostatnia_data", Rezerwacja_OD.Text)
        SaveSetting(My.Application.Info.Title, "Properties", "ostatni_PIN", Rezerwacja_Kod_PIN.Text)

        Dim PolaczenieIN As ADODB.Connection = New ConnectionClass

        PolaczenieIN.Open(string_bazy)

        ' The whole guest table is opened only to append to it; a static cursor with optimistic
        ' locking is what lets AddNew and Update run.
        Dim SqlStringIN As String = "SELECT * FROM goscie ORDER BY Lp"
        Dim DaneIN As New ADODB.Recordset
        DaneIN.ActiveConnection = PolaczenieIN
        DaneIN.Open(SqlStringIN, PolaczenieIN, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)

        DaneIN.AddNew()
        ' Data stores the start date exactly as typed. Removal finds this record by that text plus
        ' the PIN, so both must still match when deleting.
        DaneIN.Fields("Data").Value = Rezerwacja_OD.Text
        DaneIN.Fields("Dni").Value = Rezerwacja_ilosc_dni.Text
        DaneIN.Fields("Numer").Value = Rezerwacja_Kod_PIN.Text
        DaneIN.Fields("Nazwisko").Value = R_nazwisko.Text
        DaneIN.Fields("Dokument").Value = R_dokument.Text
        DaneIN.Fields("Kod").Value = R_kod.Text
        DaneIN.Fields("Miasto").Value = R_miasto.Text
        DaneIN.Fields("Adres").Value = R_adres.Text
        DaneIN.Fields("Nip").Value = R_nip.Text
        DaneIN.Fields("Telefon").Value = R_telefon.Text
        DaneIN.Update()
        DaneIN.Close()

        Dim aDate As Date
        aDate = Rezerwacja_OD.Text
        ' Calendar rows from the start date onward are compared as yyyy-MM-dd strings and ordered
        ' by Lp. The code treats the first row as the start day and each following row as the next
        ' day.
        Dim SqlString As String = "SELECT * FROM rezerwacje  WHERE [Data] >= '" & aDate.Year & "-" & Mid(CStr(aDate.Month + 100), 2, 2) & "-" & Mid(CStr(aDate.Day + 100), 2, 2) & "' ORDER BY Lp"

        Dim Dane As New ADODB.Recordset
        Dane.ActiveConnection = PolaczenieIN
        Dane.Open(SqlString, PolaczenieIN, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)

        ' The column is "G" plus Dec_Hex of the texKtora value, then texGS and texLozko. The first
        ' day holds the PIN followed by the day count, so PIN 1234 for 3 days stores "12343".
        Dane.Fields("G" & Dec_Hex(texKtora.Text) & texGS.Text & texLozko.Text).Value = Rezerwacja_Kod_PIN.Text & Rezerwacja_ilosc_dni.Text
        Dane.Update()

        ' The following days count down. For 3 days, n runs 2 then 1, so the second day gets "2"
        ' and the third gets "1". For a count of 1 or 0, the loop does not run.
        For n As Integer = CInt(Rezerwacja_ilosc_dni.Text) - 1 To 1 Step -1
            Dane.MoveNext()
            Dane.Fields("G" & Dec_Hex(texKtora.Text) & texGS.Text & texLozko.Text).Value = CStr(n)
            Dane.Update()
        Next
        ' A stay that runs past the calendar's last day, or a database that failed, ends past the
        ' last record.
        If Dane.EOF Then MsgBox("rezerwacja nie została zapisana w całości", MsgBoxStyle.Critical, "Zalvanix")

        ' Both recordsets and the connection are closed before Wpisanie_rezerwacji redraws.
        Dane.Close()
        PolaczenieIN.Close()
        Wpisanie_rezerwacji()

        Ramka_gosc.BackColor = System.Drawing.SystemColors.Control

        ' Save stays disabled after a write so the same stay is not recorded twice; the remove
        ' handler enables it again.
        Klawisz_rezerwacje_zapisz.Enabled = False


    End Sub

    ''' <summary>
    ''' Removal mirrors saving. It deletes the guest record, then blanks the calendar column for the
    ''' same span and clears the form.
    ''' </summary>
    Private Sub Klawisz_rezerwacje_usun_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Klawisz_rezerwacje_usun.Click

        On Error Resume Next
        If Len(Rezerwacja_Kod_PIN.Text) = 0 Or Len(Rezerwacja_OD.Text) = 0 Then
            MsgBox("proszę zaznaczyć pierwszy dzień rezerwacji", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If

        ' This message only informs the user; it does not stop the removal.
        MsgBox("przed usunięciem rezerwacji należy usunąć kody PIN", MsgBoxStyle.Information, "Zalvanix")

        Dim Odp As Short = MsgBox("czy usunąć rezerwację od dnia " & Rezerwacja_OD.Text & " na " & Rezerwacja_ilosc_dni.Text & " dni", MsgBoxStyle.YesNo, "Zalvanix")
        If Odp <> MsgBoxResult.Yes Then Exit Sub

        Dim PolaczenieIN As ADODB.Connection = New ConnectionClass
        PolaczenieIN.Open(string_bazy)

        ' Apostrophes are doubled in both values so that one typed in a box does not end the SQL
        ' text literal.
        Dim SqlStringIN As String = "SELECT * FROM goscie WHERE [Data] = '" & Replace(Rezerwacja_OD.Text, "'", "''") & "' AND [Numer] = '" & Replace(Rezerwacja_Kod_PIN.Text, "'", "''") & "'  ORDER BY Lp"
        Dim DaneIN As New ADODB.Recordset
        DaneIN.ActiveConnection = PolaczenieIN
        DaneIN.Open(SqlStringIN, PolaczenieIN, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        ' Err is not reset under Resume Next, so a failed connection open earlier also shows up in
        ' this check.
        If Err.Number <> 0 Then MsgBox("Brak dostępu do bazy danych", MsgBoxStyle.Critical, "Zalvanix") : Exit Sub

        ' The guest row is deleted only when exactly one matches. If none or several match, they
        ' are left as they are, and the calendar is still cleared.
        If DaneIN.RecordCount = 1 Then
            DaneIN.Delete()
            DaneIN.Update()
        End If

        DaneIN.Close()
        Sleep(100)

        Dim aDate As Date
        aDate = Rezerwacja_OD.Text
        Dim SqlString As String = "SELECT * FROM rezerwacje  WHERE [Data] >= '" & aDate.Year & "-" & Mid(CStr(aDate.Month + 100), 2, 2) & "-" & Mid(CStr(aDate.Day + 100), 2, 2) & "' ORDER BY Lp"


        Dim Dane As New ADODB.Recordset
        Dane.ActiveConnection = PolaczenieIN
        Dane.Open(SqlString, PolaczenieIN, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)

        ' The span blanked here comes from the day count box, which must equal the count used when
        ' saving for every marked day to be cleared.
        Dane.Fields("G" & Dec_Hex(texKtora.Text) & texGS.Text & texLozko.Text).Value = ""
        Dane.Update()
        Sleep(10)
        For n As Integer = CInt(Rezerwacja_ilosc_dni.Text) - 1 To 1 Step -1
            Dane.MoveNext()
            Dane.Fields("G" & Dec_Hex(texKtora.Text) & texGS.Text & texLozko.Text).Value = ""
            Dane.Update()
            Sleep(10)
        Next

        Dane.Close()

        PolaczenieIN.Close()

        Wpisanie_rezerwacji()

        ' All reservation and guest fields are emptied and both buttons are enabled again, so the
        ' form is ready for a new entry.
        txtDobaDO.Text = ""
        txtDobaOD.Text = ""
        Rezerwacja_DO.Text = ""
        Rezerwacja_OD.Text = ""
        Rezerwacja_ilosc_dni.Text = ""
        Rezerwacja_Kod_PIN.Text = ""
        R_nazwisko.Text = ""
        R_dokument.Text = ""
        R_kod.Text = ""
        R_miasto.Text = ""
        R_adres.Text = ""
        R_nip.Text = ""
        R_telefon.Text = ""
        Ramka_gosc.BackColor = System.Drawing.SystemColors.Control

        Klawisz_rezerwacje_usun.Enabled = True
        Klawisz_rezerwacje_zapisz.Enabled = True

    End Sub

    Private Sub Rezerwacja_od_dnia_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        On Error Resume Next
        Wpisanie_rezerwacji()
    End Sub


    ''' <summary>
    ''' Each of the two hex digits maps to four bits, with the first digit giving the high half.
    ''' Input is padded to two characters, and matching uses uppercase digits. For example, "A5"
    ''' gives "10100101", "7" gives "00000111", and an empty input gives "00000000".
    ''' </summary>
    Function Przeksztalcenie_Hex_na_Bity(ByVal Bajt) As Object
        On Error Resume Next

        Dim Bity As String = "00000000"

        If Len(Bajt) = 0 Then Bajt = "00"
        If Len(Bajt) = 1 Then Bajt = "0" & Bajt

        If Mid(Bajt, 1, 1) = "0" Then Bity = "0000"
        If Mid(Bajt, 1, 1) = "1" Then Bity = "0001"
        If Mid(Bajt, 1, 1) = "2" Then Bity = "0010"
        If Mid(Bajt, 1, 1) = "3" Then Bity = "0011"
        If Mid(Bajt, 1, 1) = "4" Then Bity = "0100"
        If Mid(Bajt, 1, 1) = "5" Then Bity = "0101"
        If Mid(Bajt, 1, 1) = "6" Then Bity = "0110"
        If Mid(Bajt, 1, 1) = "7" Then Bity = "0111"
        If Mid(Bajt, 1, 1) = "8" Then Bity = "1000"
        If Mid(Bajt, 1, 1) = "9" Then Bity = "1001"
        If Mid(Bajt, 1, 1) = "A" Then Bity = "1010"
        If Mid(Bajt, 1, 1) = "B" Then Bity = "1011"
        If Mid(Bajt, 1, 1) = "C" Then Bity = "1100"
        If Mid(Bajt, 1, 1) = "D" Then Bity = "1101"
        If Mid(Bajt, 1, 1) = "E" Then Bity = "1110"
        If Mid(Bajt, 1, 1) = "F" Then Bity = "1111"

        If Mid(Bajt, 2, 1) = "0" Then Bity &= "0000"
        If Mid(Bajt, 2, 1) = "1" Then Bity &= "0001"
        If Mid(Bajt, 2, 1) = "2" Then Bity &= "0010"
        If Mid(Bajt, 2, 1) = "3" Then Bity &= "0011"
        If Mid(Bajt, 2, 1) = "4" Then Bity &= "0100"
        If Mid(Bajt, 2, 1) = "5" Then Bity &= "0101"
        If Mid(Bajt, 2, 1) = "6" Then Bity &= "0110"
        If Mid(Bajt, 2, 1) = "7" Then Bity &= "0111"
        If Mid(Bajt, 2, 1) = "8" Then Bity &= "1000"
        If Mid(Bajt, 2, 1) = "9" Then Bity &= "1001"
        If Mid(Bajt, 2, 1) = "A" Then Bity &= "1010"
        If Mid(Bajt, 2, 1) = "B" Then Bity &= "1011"
        If Mid(Bajt, 2, 1) = "C" Then Bity &= "1100"
        If Mid(Bajt, 2, 1) = "D" Then Bity &= "1101"
        If Mid(Bajt, 2, 1) = "E" Then Bity &= "1110"
        If Mid(Bajt, 2, 1) = "F" Then Bity &= "1111"

        Return Bity

    End Function

    ''' <summary>
    ''' Character 1 is the most significant bit and any character other than "1" counts as 0. For
    ''' example, "10100101" gives 128+32+4+1=165, so "A5". Hex results below 16 get a leading zero,
    ''' so 5 becomes "05".
    ''' </summary>
    Function Przeksztalcenie_Bity_na_Hex(ByVal Bity) As Object


        Dim Bajt As String = "00"
        Dim LiczbaD As Integer = 0

        If Mid(Bity, 8, 1) = "1" Then LiczbaD += 1
        If Mid(Bity, 7, 1) = "1" Then LiczbaD += 2
        If Mid(Bity, 6, 1) = "1" Then LiczbaD += 4
        If Mid(Bity, 5, 1) = "1" Then LiczbaD += 8

        If Mid(Bity, 4, 1) = "1" Then LiczbaD += 16
        If Mid(Bity, 3, 1) = "1" Then LiczbaD += 32
        If Mid(Bity, 2, 1) = "1" Then LiczbaD += 64
        If Mid(Bity, 1, 1) = "1" Then LiczbaD += 128

        Bajt = Hex(LiczbaD)

        If Len(Bajt) < 2 Then Bajt = "0" & Bajt

        Return Bajt

    End Function

    ''' <summary>
    ''' Changing the calendar start clears the selected bed, the reservation and the guest fields,
    ''' and disables the PIN buttons until a new selection is made.
    ''' </summary>
    Private Sub Rezerwacje_data_tabeli_start_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Rezerwacje_data_tabeli_start.ValueChanged
        On Error Resume Next

        texRodzaj.Text = ""
        texLozko.Text = ""
        texKtora.Text = ""
        texPort.Text = ""
        texGS.Text = ""
        texIP.Text = ""

        Rezerwacja_Kod_PIN.Text = ""
        Rezerwacja_ilosc_dni.Text = ""
        Rezerwacja_OD.Text = ""
        txtDobaOD.Text = ""
        Rezerwacja_DO.Text = ""
        txtDobaDO.Text = ""


        R_nazwisko.Text = ""
        R_dokument.Text = ""
        R_kod.Text = ""
        R_miasto.Text = ""
        R_adres.Text = ""
        R_nip.Text = ""
        R_telefon.Text = ""

        ' A white selection colour keeps a stale row from looking selected after the redraw.
        Tabela_PIN.RowsDefaultCellStyle.SelectionBackColor = System.Drawing.Color.White


        Klawisz_wpisz_PIN.Enabled = False
        Klawisz_sprawdz_PIN.Enabled = False
        Klawisz_usun_PIN.Enabled = False

        Wpisanie_rezerwacji()

        Me.Refresh()

    End Sub

    ''' <summary>
    ''' The shared counter Ktora starts at 0 and steps through hotelgate Num values until a value
    ''' does not match exactly one row.
    ''' </summary>
    Private Sub Klawisz_testowanie_polaczenia_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Klawisz_testowanie_polaczenia.Click
        On Error Resume Next

        txt_Test_Polaczenia.BackColor = Color.White
        txt_Test_Polaczenia.Text = "proszę czekać"

        Me.Refresh()

        Ktora = 0

        Do

            Sleep(500)

            AdresBR = ""
            PortBR = ""

            Dim SqlString1 As String
            ' LIKE without wildcards matches only a Num equal to the counter's text.
            SqlString1 = "SELECT * FROM hotelgate WHERE [Num] LIKE '" & Ktora & "' "


            ' A fresh connection is opened each pass and closed before Ustawianie_czasu runs.
            Dim Polaczenie1 As ADODB.Connection = New ConnectionClass
            Polaczenie1.Open(string_bazy)


            Dim Dane1 As New ADODB.Recordset
            Dane1.ActiveConnection = Polaczenie1
            Dane1.Open(SqlString1, Polaczenie1, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)

            Dim ilosc_sterownikow = Dane1.RecordCount
            Dim Powtorka As String = "NIE"

            ' Only a single match fills AdresBR and PortBR; any other count ends the loop.
            If ilosc_sterownikow = 1 Then
                AdresBR = Dane1.Fields("Adres").Value
                PortBR = Dane1.Fields("Port").Value
            Else
                Powtorka = "TAK"
            End If

            Dane1.Close()
            Polaczenie1.Close()

            ' This exit is the loop's only way out, so the loop needs a gap in the Num values to
            ' stop.
            If Powtorka = "TAK" Then
                Exit Sub
            End If

            Sleep(500)

            ' Ustawianie_czasu runs while AdresBR and PortBR hold this row's values; the counter
            ' advances only afterwards.
            Ustawianie_czasu()


            Ktora += 1

        Loop

    End Sub

End Class
