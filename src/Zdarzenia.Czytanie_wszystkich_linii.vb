' Reads and processes stored events from each device listed in the hotelgate table, one table row
' per pass, with the button handler showing a progress frame while it runs. Ktora numbers the
' devices from 0 upward, and the loop stops at the first number that does not match exactly one
' row. For each device, other methods of the class exchange data through shared fields: AdresBR,
' PortBR and TypBR go to the test, Od12 to Od14 come back from it, and Blad_Odczytu_Danych carries
' failures. The order is test, read, clear, Analiza_HOTEL, clear, then clock sync.
Partial Public Class Zdarzenia
    Inherits System.Windows.Forms.Form


    Private Sub Klawisz_Zdarzenia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Zdarzenia.Click
        ' Errors are skipped, so the frame is hidden again even when reading fails.
        On Error Resume Next
        Ramka_czytanie.Visible = True
        Ramka_czytanie.Refresh()

        Czytanie_wszystkich_linii()

        Ramka_czytanie.Visible = False
    End Sub

    Private Sub Czytanie_wszystkich_linii()
        On Error Resume Next

        Blad_Odczytu_Danych = "nie"

        Kill(FolderPlikow & "\tmp.txt") ' usuwam plik "tmp" 
        Sleep(500) ' opoznienie 0,5 sekundy
        If My.Computer.FileSystem.FileExists("\" & FolderPlikow & "\tmp.txt") = True Then ' jesli plik wciaz istnieje...

            MsgBox("Nie został usunięty plik tymczasowy", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If

        ' Builds yyyymmdd; adding 100 before taking two characters pads, e.g. month 3 gives "103",
        ' then "03".
        DataDzisiejsza = CStr(Dzis.Year) & Mid(CStr(Dzis.Month + 100), 2, 2) & Mid(CStr(Dzis.Day + 100), 2, 2)

        Dim Rekord As ADODB.Recordset
        Dim Struktura_bazy As ADODB.Connection
        Dim Blad As String = "NIE"
        Dim SqlStatement As String



        Ktora = 0

ponow_po_bledzie:

        Blad_Odczytu_Danych = "nie"
        Sleep(500)
        AdresBR = ""
        DoOdczytania.Text = ""
        DoOdczytania.Refresh()

        Odczytanych.Text = ""
        Odczytanych.Refresh()

        txtRekord.Text = ""
        txtRekord.Refresh()


        ' There is no wildcard, so LIKE matches the exact number only.
        SqlStatement = "SELECT * FROM hotelgate WHERE [Num] LIKE '" & Ktora & "' "

        Struktura_bazy = New ADODB.Connection
        ' Clearing first makes Err.Number reflect only the Open call.
        Err.Clear()
        Struktura_bazy.Open(string_bazy)
        If Err.Number <> 0 Then MsgBox("Brak dostępu do bazy danych", MsgBoxStyle.Critical, "Zalvanix") : GoTo Koniec

        Rekord = New ADODB.Recordset
        Rekord.ActiveConnection = Struktura_bazy
        Rekord.Open(SqlStatement, Struktura_bazy, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        ' With a static cursor RecordCount is the real count, so both no row and duplicate rows
        ' end the loop.
        If Rekord.RecordCount = 1 Then

            AdresBR = Rekord.Fields("Adres").Value
            PortBR = Rekord.Fields("Port").Value
            TypBR = Rekord.Fields("Typ").Value


        Else

            Blad = "TAK"


        End If
        Rekord.Close()

        Struktura_bazy.Close()

        If Blad = "TAK" Then GoTo Koniec

        Sleep(500)

        Kill(FolderPlikow & "\tmp.txt") ' usuwam plik "tmp" 


        Blad_Odczytu_Danych = "nie"
        txtRekord.Text = "test urządzenia"
        Me.Refresh()
        Test_linii_LAN_X()



        If Blad_Odczytu_Danych = "tak" Then


        Else

            ' The three bytes form one 24-bit count divided by 16, e.g. 0,1,0 gives 256/16 = 16.
            DoOdczytania.Text = (Od12 * 256 * 256 + Od13 * 256 + Od14) / 16

            DoOdczytania.Refresh()

            If DoOdczytania.Text = "0" Then GoTo Dalej

            txtRekord.Text = "czytanie zdarzeń"
            Me.Refresh()


            If DoOdczytania.Text = "" Or DoOdczytania.Text = "0" Then
            Else

                Czytanie_linii_LAN_X()


                ' If reading fails, analysis, clearing and clock sync are skipped for this device.
                If Blad_Odczytu_Danych = "tak" Then

                    GoTo Dalej
                Else

                    Kasowanie_Zdarzen_LAN_X()


                End If

            End If



            Odczytanych.Text = ""
            Odczytanych.Refresh()
            DoOdczytania.Text = ""
            DoOdczytania.Refresh()

            Analiza_HOTEL()

            txtRekord.Text = "kasowanie zdarzeń"
            Me.Refresh()

            Kasowanie_Zdarzen_LAN_X()


            txtRekord.Text = "synchronizacja zegara"
            Me.Refresh()

            Ustaw_Czas_LAN_X()


        End If

Dalej:
        ' Every device, failed or not, advances to the next number.
        Ktora = Ktora + 1


        GoTo ponow_po_bledzie

Koniec:

        DoOdczytania.Text = ""
        DoOdczytania.Refresh()

        Odczytanych.Text = ""
        Odczytanych.Refresh()

        txtRekord.Text = ""
        txtRekord.Refresh()

    End Sub

End Class
