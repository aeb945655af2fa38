Imports ADODB
Partial Public Class Konfiguracja
    Inherits System.Windows.Forms.Form

    Private Sub Klawisz_Dodaj_linie_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Klawisz_Dodaj_linie.Click
        On Error Resume Next
        Polecenie = "nic"
        KodIP.Text = ""
        cboPort.Text = ""
        Frame2440.Visible = False
        Frame2400H.Visible = False
        Nazwa_urzadzenia.Text = ""
        ' Repaint the cleared fields before the modal box blocks the form.
        Me.Refresh()

        Dim OdpowiedzD As Integer = MsgBox("Czy chcesz zainstalować kolejne urządzenie", vbOKCancel, "Zalvanix")
        ' Cancel returns 2, and then Polecenie stays "nic".
        If OdpowiedzD = "2" Then
            Polecenie = "nic"
            Exit Sub
        Else
            Informacja.Visible = True
            Informacja.Location = New Point(440, 100)
            boxInformacja.Text = "Proszę:" & vbNewLine & vbNewLine & "  -  wpisać nazwę kontrolera dla 4 lub 8 przejść" & vbNewLine & vbNewLine & "  -  wpisać adres IP kontrolera - zapisany na obudowie kontrolera" & vbNewLine & vbNewLine & "  -  wybrać port kontrolera - zapisany na obudowie kontrolera" & vbNewLine & vbNewLine & "  -  wcisnąć klawisz Zapisz "
            Polecenie = "dodaj linie"
        End If
    End Sub

    Private Sub Klawisz_usun_linie_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Klawisz_usun_linie.Click
        On Error Resume Next
        Frame2400H.Visible = False
        Frame2440.Visible = False
        Dim Odpowiedz As Integer = MsgBox("Czy chcesz usunąc ostatnią linię", vbOKCancel, "Zalvanix")
        If Odpowiedz = 1 Then
            Dim DB As Recordset
            Dim SQL As String = "SELECT * FROM hotelgate"
            Dim DBP As Connection
            DBP = New Connection
            DBP.Open(string_bazy)
            DB = New Recordset
            DB.ActiveConnection = DBP
            ' Cursor type 3 (static) and lock type 3 (optimistic) let this recordset use MoveLast
            ' and Delete.
            DB.Open(SQL, DBP, 3, 3)
            ' The query sets no order, so "last" is the last row in whatever order the provider
            ' returns.
            DB.MoveLast()
            DB.Delete()
            DB.Close()
            DBP.Close()
            DBP = Nothing
            DB = Nothing
            ' Reload the names so the grid drops the deleted controller.
            Wpisz_nazwy_kontrolerow()
        End If

    End Sub

    Private Sub Klawisz_Ustaw_czas_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Klawisz_Ustaw_czas.Click
        On Error Resume Next
        If Ktora >= 0 And Ktora <= 200 Then
        Else
            MsgBox("Proszę wskazać linie", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If

        Ustaw_Czas_LAN_X()

        ' The test runs after the clock is set, so the status shown follows the new setting.
        Test_linii_LAN_X()

        Tasma.Value = 0
        ' Only an "EB" reply fills the row. Od6A to Od8A give a two-digit year, month and day, and
        ' Od9A and Od10A give hour and minute, so "08" and "05" show 08:05.
        If Od1A = "EB" Then
            Kontrolery.CurrentRow.Cells("Status").Value = "OK"
            Kontrolery.CurrentRow.Cells("Data").Value = "20" & Od6A & "-" & Od7A & "-" & Od8A
            Kontrolery.CurrentRow.Cells("Godzina").Value = Od9A & ":" & Od10A
        Else
            Kontrolery.CurrentRow.Cells("Status").Value = ""
            Kontrolery.CurrentRow.Cells("Data").Value = ""
            Kontrolery.CurrentRow.Cells("Godzina").Value = ""
            ' Leaving here keeps Ktora, so the same row can be retried.
            Exit Sub
        End If
        Frame2440.Visible = False
        Frame2400H.Visible = False
        ' 999 lies outside 0 to 200, so the next click asks for a row to be chosen again.
        Ktora = "999"

    End Sub

End Class
