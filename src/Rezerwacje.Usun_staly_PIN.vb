' Removes a permanent PIN slot from a gate controller over UDP, then blanks the matching slot in
' the hotelgate table. The delete handler builds a 25-byte command from the form fields (door
' number, slot, IP, port) and appends a checksum from LICZENIE_CCITT_ZALVANIX. It sends the
' command and polls the form-level string Przyszlo_LAN, which is cleared before a Receivedata
' thread starts. A reply counts only when its last two bytes equal the checksum recomputed over
' its first 23, and the command is tried at most twice. The database row changes only after an
' accepted reply. The close handler resets the grid's selection colour, which the delete handler
' treats as its sign that a row is selected.
Imports System.Data.Odbc
Imports System.Data
Imports ADODB
Imports System.Runtime.InteropServices
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Text
Partial Public Class Rezerwacje
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs in three stages in this order: controller command, reply check, database update. A
    ''' failed check shows an error and returns before the database is touched.
    ''' </summary>
    Private Sub Klawisz_PIN_staly_usun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_PIN_staly_usun.Click
        ' With this in place, a failing statement (bad port text, bad IP, database error) is
        ' skipped and execution continues with the next line.
        On Error Resume Next

        ' A yellow selection colour is the only sign of a chosen row that this handler checks.
        ' Klawisz_Koniec_Click resets it to white.
        If Tabela_PIN_staly.RowsDefaultCellStyle.SelectionBackColor <> Color.Yellow Then
            MsgBox("prosze zaznaczyć przejscie", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If
        Dim GS As String
        GS = ""

        ' Each slot number sets exactly one bit in the pattern, counted from the right. For
        ' example "03" gives 00001000. Text outside "00" to "07" leaves GS empty.
        If stalyGS.Text = "00" Then GS = Przeksztalcenie_Bity_na_Hex("00000001")
        If stalyGS.Text = "01" Then GS = Przeksztalcenie_Bity_na_Hex("00000010")
        If stalyGS.Text = "02" Then GS = Przeksztalcenie_Bity_na_Hex("00000100")
        If stalyGS.Text = "03" Then GS = Przeksztalcenie_Bity_na_Hex("00001000")
        If stalyGS.Text = "04" Then GS = Przeksztalcenie_Bity_na_Hex("00010000")
        If stalyGS.Text = "05" Then GS = Przeksztalcenie_Bity_na_Hex("00100000")
        If stalyGS.Text = "06" Then GS = Przeksztalcenie_Bity_na_Hex("01000000")
        If stalyGS.Text = "07" Then GS = Przeksztalcenie_Bity_na_Hex("10000000")

        ' The socket is rebuilt so that it is bound locally to the same port number the controller
        ' is addressed on.
        Client.Close()
        Client = New UdpClient(CInt(stalyPort.Text))

        ' The counter starts at 1, so the command goes out at most twice: once, then once more
        ' after a 500 ms pause.
        Dim licznik_petli As Integer
        licznik_petli = 1

        Do

            ' The shared reply fields are cleared on every attempt, so bytes from an earlier reply
            ' can never satisfy the checksum test after the wait.
            Od1 = 0
            Od2 = 0
            Od3 = 0
            Od4 = 0
            Od5 = 0
            Od6 = 0
            Od7 = 0
            Od8 = 0
            Od9 = 0
            Od10 = 0
            Od11 = 0
            Od12 = 0
            Od13 = 0
            Od14 = 0
            Od15 = 0
            Od16 = 0
            Od17 = 0
            Od18 = 0
            Od19 = 0
            Od20 = 0
            Od21 = 0
            Od22 = 0
            Od23 = 0
            Od24 = 0
            Od25 = 0

            Od1A = ""
            Od2A = ""
            Od3A = ""
            Od4A = ""
            Od5A = ""
            Od6A = ""
            Od7A = ""
            Od8A = ""
            Od9A = ""
            Od10A = ""
            Od11A = ""
            Od12A = ""
            Od13A = ""
            Od14A = ""
            Od15A = ""
            Od16A = ""
            Od17A = ""
            Od18A = ""
            Od19A = ""
            Od20A = ""
            Od21A = ""
            Od22A = ""
            Od23A = ""
            Od24A = ""
            Od25A = ""

            ' Nine header bytes: three fixed bytes, the door number from stalyKtora, then five
            ' more fixed bytes.
            Dim ZALVANIX1 As String = "EB"
            Dim ZALVANIX2 As String = "BB"
            Dim ZALVANIX3 As String = "68"
            Dim ZALVANIX4 As String = Dec_Hex(stalyKtora.Text)
            Dim ZALVANIX5 As String = "99"
            Dim ZALVANIX6 As String = "12"
            Dim ZALVANIX7 As String = "31"
            Dim ZALVANIX8 As String = "00"
            Dim ZALVANIX9 As String = "FF"

            ' Sixteen body bytes: FF, the slot bit byte, twelve zero bytes and two checksum bytes.
            Dim ELARMA1 As String = "FF"
            Dim ELARMA2 As String = GS
            Dim ELARMA3 As String = "00"
            Dim ELARMA4 As String = "00"
            Dim ELARMA5 As String = "00"
            Dim ELARMA6 As String = "00"
            Dim ELARMA7 As String = "00"
            Dim ELARMA8 As String = "00"
            Dim ELARMA9 As String = "00"
            Dim ELARMA10 As String = "00"

            ' ELARMA15 and ELARMA16 stay "00" while the checksum is computed, so it covers the
            ' frame with zeros in its own position. The reply is checked the same way.
            Dim ELARMA11 As String = "00"
            Dim ELARMA12 As String = "00"
            Dim ELARMA13 As String = "00"
            Dim ELARMA14 As String = "00"
            Dim ELARMA15 As String = "00"
            Dim ELARMA16 As String = "00"

            ' The checksum input is the frame as a string of two-digit hex values, 50 characters
            ' for 25 bytes.
            LiczbaCCITTdoPoliczenia = ZALVANIX1 & ZALVANIX2 & ZALVANIX3 & ZALVANIX4 & ZALVANIX5 & ZALVANIX6 & ZALVANIX7 & ZALVANIX8 & ZALVANIX9 & _
                                      ELARMA1 & ELARMA2 & ELARMA3 & ELARMA4 & ELARMA5 & ELARMA6 & ELARMA7 & ELARMA8 & ELARMA9 & ELARMA10 & _
                                      ELARMA11 & ELARMA12 & ELARMA13 & ELARMA14 & ELARMA15 & ELARMA16

            LICZENIE_CCITT_ZALVANIX()

            ' LICZENIE_CCITT_ZALVANIX leaves the checksum in CRC_H and CRC_L, which become the
            ' last two bytes sent.
            ELARMA15 = Dec_Hex(CRC_H)
            ELARMA16 = Dec_Hex(CRC_L)

            Me.Refresh()

            Dim ZALVANIX_Ampl_GO As String

            ' Every hex pair becomes one character through Chr, giving a 25-character string that
            ' Encoding.Default turns into the bytes sent.
            ZALVANIX_Ampl_GO = Chr(Hex_Dec(ZALVANIX1)) & Chr(Hex_Dec(ZALVANIX2)) & Chr(Hex_Dec(ZALVANIX3)) & Chr(Hex_Dec(ZALVANIX4)) & Chr(Hex_Dec(ZALVANIX5)) & Chr(Hex_Dec(ZALVANIX6)) & Chr(Hex_Dec(ZALVANIX7)) & Chr(Hex_Dec(ZALVANIX8)) & Chr(Hex_Dec(ZALVANIX9)) & _
                           Chr(Hex_Dec(ELARMA1)) & Chr(Hex_Dec(ELARMA2)) & Chr(Hex_Dec(ELARMA3)) & Chr(Hex_Dec(ELARMA4)) & Chr(Hex_Dec(ELARMA5)) & Chr(Hex_Dec(ELARMA6)) & Chr(Hex_Dec(ELARMA7)) & Chr(Hex_Dec(ELARMA8)) & Chr(Hex_Dec(ELARMA9)) & Chr(Hex_Dec(ELARMA10)) & _
                           Chr(Hex_Dec(ELARMA11)) & Chr(Hex_Dec(ELARMA12)) & Chr(Hex_Dec(ELARMA13)) & Chr(Hex_Dec(ELARMA14)) & Chr(Hex_Dec(ELARMA15)) & Chr(Hex_Dec(ELARMA16))


            Dim data As Byte()

            ' The reply is read from Przyszlo_LAN. It is emptied before the receive thread starts,
            ' so only data arriving after this point is examined.
            Przyszlo_LAN = ""
            Dim RemoteIpEndPoint As New IPEndPoint(IPAddress.Parse(stalyIP.Text), stalyPort.Text)
            Dim OdbieranieAktualizacjiDanych As New Thread(AddressOf Receivedata)
            OdbieranieAktualizacjiDanych.IsBackground = True
            OdbieranieAktualizacjiDanych.Start()

            data = System.Text.Encoding.Default.GetBytes(ZALVANIX_Ampl_GO) ' wysłane

            Client.Send(data, data.Length, RemoteIpEndPoint)


            ' DateAndTime.Timer counts seconds since midnight. The second condition ends the wait
            ' if the counter wraps past midnight, which would otherwise leave the loop waiting far
            ' longer than 3 seconds.
            CzasStart = DateAndTime.Timer
            Do While CzasStart + 3 > DateAndTime.Timer And DateAndTime.Timer > CzasStart - 1 ' 3 sekundy 
                Application.DoEvents()
                ' A reply is parsed only once it holds at least 25 characters and starts with EB,
                ' the same first byte as the command. Shorter or differently framed data keeps the
                ' loop waiting.
                If Len(Przyszlo_LAN) > 24 Then
                    ' Mid is 1-based. Each character is turned back into its byte value, kept both
                    ' as hex text (OdNA) and as a number (OdN).
                    If Hex(Asc(Mid(Przyszlo_LAN, 1, 1))) = "EB" Then
                        Od1A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 1, 1)))
                        Od2A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 2, 1)))
                        Od3A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 3, 1)))
                        Od4A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 4, 1)))
                        Od5A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 5, 1)))
                        Od6A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 6, 1)))
                        Od7A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 7, 1)))
                        Od8A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 8, 1)))
                        Od9A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 9, 1)))
                        Od10A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 10, 1)))
                        Od11A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 11, 1)))
                        Od12A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 12, 1)))
                        Od13A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 13, 1)))
                        Od14A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 14, 1)))
                        Od15A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 15, 1)))
                        Od16A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 16, 1)))
                        Od17A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 17, 1)))
                        Od18A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 18, 1)))
                        Od19A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 19, 1)))
                        Od20A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 20, 1)))
                        Od21A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 21, 1)))
                        Od22A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 22, 1)))
                        Od23A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 23, 1)))
                        Od24A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 24, 1)))
                        Od25A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 25, 1)))


                        Od1 = Hex_Dec(Od1A)
                        Od2 = Hex_Dec(Od2A)
                        Od3 = Hex_Dec(Od3A)
                        Od4 = Hex_Dec(Od4A)
                        Od5 = Hex_Dec(Od5A)
                        Od6 = Hex_Dec(Od6A)
                        Od7 = Hex_Dec(Od7A)
                        Od8 = Hex_Dec(Od8A)
                        Od9 = Hex_Dec(Od9A)
                        Od10 = Hex_Dec(Od10A)
                        Od11 = Hex_Dec(Od11A)
                        Od12 = Hex_Dec(Od12A)
                        Od13 = Hex_Dec(Od13A)
                        Od14 = Hex_Dec(Od14A)
                        Od15 = Hex_Dec(Od15A)
                        Od16 = Hex_Dec(Od16A)
                        Od17 = Hex_Dec(Od17A)
                        Od18 = Hex_Dec(Od18A)
                        Od19 = Hex_Dec(Od19A)
                        Od20 = Hex_Dec(Od20A)
                        Od21 = Hex_Dec(Od21A)
                        Od22 = Hex_Dec(Od22A)
                        Od23 = Hex_Dec(Od23A)
                        Od24 = Hex_Dec(Od24A)
                        Od25 = Hex_Dec(Od25A)

                        ' The recomputed checksum covers reply bytes 1 to 23 plus two zero bytes.
                        ' This mirrors how the command's checksum was built, so bytes 24 and 25
                        ' can be compared with CRC_H and CRC_L.
                        LiczbaCCITTdoPoliczenia = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A & Od21A & Od22A & Od23A & "0000"

                        LICZENIE_CCITT_ZALVANIX()
                        Exit Do
                    End If
                End If
            Loop

            ' This also fails when no valid reply came, because Od24A and Od25A are still empty
            ' from the reset.
            If Od24A & Od25A = Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then Exit Do

            ' Tracing the counter: first failure, 1 becomes 0 and a retry follows. Second failure,
            ' the counter is 0 and the loop ends.
            If licznik_petli = 0 Then Exit Do
            licznik_petli = licznik_petli - 1
            Sleep(500)
        Loop
        ' This repeats the acceptance test, because leaving the retry loop does not tell success
        ' from running out of attempts.
        If Od24A & Od25A = Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then
            MsgBox("polecenie wykonane", MsgBoxStyle.Information, "Zalvanix")
        Else
            MsgBox("polecenie nie zostało wykonane", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If

        Me.Refresh()

        Dim DBconnG As New ADODB.Connection 'deklaracja połączenia'
        Dim dbQuery As ADODB.Recordset

        DBconnG.Open(string_bazy)

        ' Single quotes in the door number are doubled before being put into the LIKE pattern.
        ' Rows are ordered by Lp, so the record edited is the first by Lp.
        Dim query As String = "SELECT * FROM hotelgate WHERE [NUM] like '" + Replace(stalyKtora.Text, "'", "''") + "' ORDER BY Lp"
        dbQuery = New ADODB.Recordset
        dbQuery.ActiveConnection = DBconnG
        dbQuery.Open(query, DBconnG, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        ' Only the Lpin column whose digit matches the slot is blanked. Text outside "00" to "07"
        ' updates nothing.
        If stalyGS.Text = "00" Then
            dbQuery.Fields("Lpin0").Value = ""
            dbQuery.Update()
        Else
            If stalyGS.Text = "01" Then
                dbQuery.Fields("Lpin1").Value = ""
                dbQuery.Update()
            Else
                If stalyGS.Text = "02" Then
                    dbQuery.Fields("Lpin2").Value = ""
                    dbQuery.Update()
                Else
                    If stalyGS.Text = "03" Then
                        dbQuery.Fields("Lpin3").Value = ""
                        dbQuery.Update()
                    Else
                        If stalyGS.Text = "04" Then
                            dbQuery.Fields("Lpin4").Value = ""
                            dbQuery.Update()
                        Else
                            If stalyGS.Text = "05" Then
                                dbQuery.Fields("Lpin5").Value = ""
                                dbQuery.Update()
                            Else
                                If stalyGS.Text = "06" Then
                                    dbQuery.Fields("Lpin6").Value = ""
                                    dbQuery.Update()
                                Else
                                    If stalyGS.Text = "07" Then
                                        dbQuery.Fields("Lpin7").Value = ""
                                        dbQuery.Update()
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
        ' The recordset is closed before the connection it uses.
        dbQuery.Close()
        DBconnG.Close()

        ' Called only after a confirmed controller reply and the database write.
        Wpisanie_stalych_kodow_PIN()

    End Sub

    ''' <summary>
    ''' Clears the grid and the PIN box before closing the form.
    ''' </summary>
    Private Sub Klawisz_Koniec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Koniec.Click
        On Error Resume Next


        Tabela_PIN_staly.Rows.Clear()
        ' Resetting the colour makes the delete handler refuse to act until a row is selected
        ' again.
        Tabela_PIN_staly.RowsDefaultCellStyle.SelectionBackColor = Color.White
        txtPIN_do_wpisania.Text = ""
        txtPIN_do_wpisania.Refresh()

        Me.Close()
    End Sub

End Class
