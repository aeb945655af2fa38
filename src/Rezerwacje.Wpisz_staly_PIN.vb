' Writes a four-digit PIN into one of eight slots at a remote UDP endpoint and, once the endpoint
' echoes it back, stores it in the database. The click handler first validates the entered PIN. It
' then builds a 25-field frame of hex text, appends a CRC from LICZENIE_CCITT_ZALVANIX, sends the
' frame as raw bytes, and polls Przyszlo_LAN for a reply while the Receivedata thread runs. The
' reply's CRC is recomputed the same way and compared with its last two bytes, and a mismatch or
' timeout causes one resend. Only a reply that echoes the PIN leads to the hotelgate update and
' the call to Wpisanie_stalych_kodow_PIN.
Imports System.Net.Sockets
Imports System.Threading
Imports System.Net
Imports System.Text
Imports ADODB
Partial Public Class Rezerwacje
    Inherits System.Windows.Forms.Form

    Private Sub Klawisz_PIN_staly_wpisz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_PIN_staly_wpisz.Click
        ' Any runtime error, such as CInt on a non-numeric port or IPAddress.Parse on a bad
        ' address, does not stop the handler; execution resumes at the next statement.
        On Error Resume Next
        stalyPIN.Text = txtPIN_do_wpisania.Text
        Me.Refresh()

        ' A yellow selection colour on the grid is the only sign the code uses that a passage row
        ' was chosen.
        If Tabela_PIN_staly.RowsDefaultCellStyle.SelectionBackColor = Color.Yellow Then
        Else
            MsgBox("prosze zaznaczyć przejście", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If

        ' The PIN must be exactly four characters, so "123" and "12345" are both rejected here.
        If Len(stalyPIN.Text) = 4 Then
        Else
            MsgBox("prosze wpisać PIN", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If

        ' Each of the four positions is checked separately against the digits 0 to 9; for "12a4"
        ' the first two checks pass and the third shows the message.
        If Mid(stalyPIN.Text, 1, 1) = "0" Or Mid(stalyPIN.Text, 1, 1) = "1" Or _
                                              Mid(stalyPIN.Text, 1, 1) = "2" Or _
                                              Mid(stalyPIN.Text, 1, 1) = "3" Or _
                                              Mid(stalyPIN.Text, 1, 1) = "4" Or _
                                              Mid(stalyPIN.Text, 1, 1) = "5" Or _
                                              Mid(stalyPIN.Text, 1, 1) = "6" Or _
                                              Mid(stalyPIN.Text, 1, 1) = "7" Or _
                                              Mid(stalyPIN.Text, 1, 1) = "8" Or _
                                              Mid(stalyPIN.Text, 1, 1) = "9" Then
        Else
            MsgBox("nieprawidłowy znak w kodzie PIN", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If
        If Mid(stalyPIN.Text, 2, 1) = "0" Or Mid(stalyPIN.Text, 2, 1) = "1" Or _
                                              Mid(stalyPIN.Text, 2, 1) = "2" Or _
                                              Mid(stalyPIN.Text, 2, 1) = "3" Or _
                                              Mid(stalyPIN.Text, 2, 1) = "4" Or _
                                              Mid(stalyPIN.Text, 2, 1) = "5" Or _
                                              Mid(stalyPIN.Text, 2, 1) = "6" Or _
                                              Mid(stalyPIN.Text, 2, 1) = "7" Or _
                                              Mid(stalyPIN.Text, 2, 1) = "8" Or _
                                              Mid(stalyPIN.Text, 2, 1) = "9" Then
        Else
            MsgBox("nieprawidłowy znak w kodzie PIN", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If
        If Mid(stalyPIN.Text, 3, 1) = "0" Or Mid(stalyPIN.Text, 3, 1) = "1" Or _
                                              Mid(stalyPIN.Text, 3, 1) = "2" Or _
                                              Mid(stalyPIN.Text, 3, 1) = "3" Or _
                                              Mid(stalyPIN.Text, 3, 1) = "4" Or _
                                              Mid(stalyPIN.Text, 3, 1) = "5" Or _
                                              Mid(stalyPIN.Text, 3, 1) = "6" Or _
                                              Mid(stalyPIN.Text, 3, 1) = "7" Or _
                                              Mid(stalyPIN.Text, 3, 1) = "8" Or _
                                              Mid(stalyPIN.Text, 3, 1) = "9" Then
        Else
            MsgBox("nieprawidłowy znak w kodzie PIN", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If
        If Mid(stalyPIN.Text, 4, 1) = "0" Or Mid(stalyPIN.Text, 4, 1) = "1" Or _
                                              Mid(stalyPIN.Text, 4, 1) = "2" Or _
                                              Mid(stalyPIN.Text, 4, 1) = "3" Or _
                                              Mid(stalyPIN.Text, 4, 1) = "4" Or _
                                              Mid(stalyPIN.Text, 4, 1) = "5" Or _
                                              Mid(stalyPIN.Text, 4, 1) = "6" Or _
                                              Mid(stalyPIN.Text, 4, 1) = "7" Or _
                                              Mid(stalyPIN.Text, 4, 1) = "8" Or _
                                              Mid(stalyPIN.Text, 4, 1) = "9" Then
        Else
            MsgBox("nieprawidłowy znak w kodzie PIN", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If
        Dim GS As String = ""

        ' Slot "00" to "07" becomes a bit pattern with one bit set, moving left by one per slot,
        ' so "03" gives "00001000"; any other text leaves GS empty.
        If stalyGS.Text = "00" Then
            GS = Przeksztalcenie_Bity_na_Hex("00000001")
        ElseIf stalyGS.Text = "01" Then
            GS = Przeksztalcenie_Bity_na_Hex("00000010")
        ElseIf stalyGS.Text = "02" Then
            GS = Przeksztalcenie_Bity_na_Hex("00000100")
        ElseIf stalyGS.Text = "03" Then
            GS = Przeksztalcenie_Bity_na_Hex("00001000")
        ElseIf stalyGS.Text = "04" Then
            GS = Przeksztalcenie_Bity_na_Hex("00010000")
        ElseIf stalyGS.Text = "05" Then
            GS = Przeksztalcenie_Bity_na_Hex("00100000")
        ElseIf stalyGS.Text = "06" Then
            GS = Przeksztalcenie_Bity_na_Hex("01000000")
        ElseIf stalyGS.Text = "07" Then
            GS = Przeksztalcenie_Bity_na_Hex("10000000")
        End If

        ' The client is rebound to a local port equal to stalyPort before the retry label, so a
        ' resend reuses this socket rather than binding again.
        Client.Close()
        Client = New UdpClient(CInt(stalyPort.Text))
        ' A starting value of 1 allows exactly one resend, giving at most two frames per click.
        Dim licznik_ As Integer = 1


POWTORZENIE:
        ' Reply fields are cleared on every attempt so values from an earlier attempt are never
        ' compared again at dalej_.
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


        Dim EB, BB, I68, Ktora, L99, L12, L31, ADR_PAM As String

        EB = "EB"
        BB = "BB"
        I68 = "68"
        ' Every frame field is held as hex text so the same strings can feed the CRC routine and
        ' later Hex_Dec and Chr.
        Ktora = Dec_Hex(stalyKtora.Text)
        L99 = "99"
        L12 = "12"
        L31 = "31"
        ADR_PAM = "00"

        Dim PIN1, PIN2 As String

        ' "1234" splits into PIN1 "12" and PIN2 "34"; each pair later becomes one byte, so the
        ' four digits travel as two bytes.
        PIN1 = Mid(stalyPIN.Text, 1, 2)
        PIN2 = Mid(stalyPIN.Text, 3, 2)

        Dim L01, L02, L03, L04, L05, L06, L07, L08 As String

        ' L13 and L14 start as "00" and act as CRC placeholders until the checksum is known.
        L01 = "00"
        L02 = "00"
        L03 = "00"
        L04 = "00"
        L05 = "00"
        L06 = "00"
        L07 = "00"
        L08 = "00"

        Dim L09, L10, L11, L12b, L13, L14 As String

        L09 = "00"
        L10 = "00"
        L11 = "00"
        L12b = "00"
        L13 = "00"
        L14 = "00"

        ' Eight header fields, PIN1, PIN2, GS and fourteen fill fields make 25 fields; the CRC
        ' covers them with the last two still "00", which the reply check mirrors with 23 fields
        ' plus "0000".
        LiczbaCCITTdoPoliczenia = EB & BB & I68 & Ktora & L99 & L12 & L31 & ADR_PAM & PIN1 & PIN2 & GS & L01 & L02 & L03 & L04 & L05 & L06 & L07 & L08 & L09 & L10 & L11 & L12b & L13 & L14

        ' The routine is called after the text is set, and its result is read back from CRC_H and
        ' CRC_L.
        LICZENIE_CCITT_ZALVANIX()

        ' The high byte goes into the 24th field and the low byte into the 25th.
        L13 = Dec_Hex(CRC_H)
        L14 = Dec_Hex(CRC_L)
        Me.Refresh()

        ' The same 25 hex-text fields are turned into one character each, replacing the text that
        ' was just checksummed.
        LiczbaCCITTdoPoliczenia = Chr(Hex_Dec(EB)) & _
                                  Chr(Hex_Dec(BB)) & _
                                  Chr(Hex_Dec(I68)) & _
                                  Chr(Hex_Dec(Ktora)) & _
                                  Chr(Hex_Dec(L99)) & _
                                  Chr(Hex_Dec(L12)) & _
                                  Chr(Hex_Dec(L31)) & _
                                  Chr(Hex_Dec(ADR_PAM)) & _
                                  Chr(Hex_Dec(PIN1)) & _
                                  Chr(Hex_Dec(PIN2)) & _
                                  Chr(Hex_Dec(GS)) & _
                                  Chr(Hex_Dec(L01)) & _
                                  Chr(Hex_Dec(L02)) & _
                                  Chr(Hex_Dec(L03)) & _
                                  Chr(Hex_Dec(L04)) & _
                                  Chr(Hex_Dec(L05)) & _
                                  Chr(Hex_Dec(L06)) & _
                                  Chr(Hex_Dec(L07)) & _
                                  Chr(Hex_Dec(L08)) & _
                                  Chr(Hex_Dec(L09)) & _
                                  Chr(Hex_Dec(L10)) & _
                                  Chr(Hex_Dec(L11)) & _
                                  Chr(Hex_Dec(L12b)) & _
                                  Chr(Hex_Dec(L13)) & _
                                  Chr(Hex_Dec(L14))

        ' Cleared before the thread starts and the frame is sent, so only data arriving after this
        ' send is inspected.
        Przyszlo_LAN = ""

        Dim RemoteEP As New IPEndPoint(IPAddress.Parse(stalyIP.Text), stalyPort.Text)
        ' A new background thread is started on every attempt, including the resend.
        Dim receivingThread As New Thread(New ThreadStart(AddressOf Receivedata))

        receivingThread.IsBackground = True
        receivingThread.Start()

        ' Encoding.Default maps each character through the system ANSI code page to get the bytes
        ' sent.
        Dim data As Byte() = Encoding.Default.GetBytes(LiczbaCCITTdoPoliczenia)
        Client.Send(data, data.Length, RemoteEP)
        ' DateAndTime.Timer counts seconds since midnight; this value anchors the wait below.
        CzasStart = DateAndTime.Timer

LOOP_od_NB:
        ' Waits up to three seconds; the lower bound ends the wait early if the timer wraps at
        ' midnight and falls below the start.
        If CzasStart + 3 > DateAndTime.Timer And DateAndTime.Timer > CzasStart - 1 Then
            ' Keeps the form responsive while polling.
            Application.DoEvents()

            ' A reply needs at least 25 characters and must start with EB like the sent frame;
            ' anything else keeps the loop spinning until the timeout.
            If Len(Przyszlo_LAN) > 24 Then
                If Hex(Asc(Mid(Przyszlo_LAN, 1, 1))) = "EB" Then
                    ' Each of the first 25 reply characters is stored twice: as hex text in the A
                    ' fields and as a number in Od1 to Od25.
                    Od1A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 1, 1))))
                    Od2A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 2, 1))))
                    Od3A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 3, 1))))
                    Od4A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 4, 1))))
                    Od5A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 5, 1))))
                    Od6A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 6, 1))))
                    Od7A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 7, 1))))
                    Od8A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 8, 1))))
                    Od9A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 9, 1))))
                    Od10A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 10, 1))))
                    Od11A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 11, 1))))
                    Od12A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 12, 1))))
                    Od13A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 13, 1))))
                    Od14A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 14, 1))))
                    Od15A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 15, 1))))
                    Od16A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 16, 1))))
                    Od17A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 17, 1))))
                    Od18A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 18, 1))))
                    Od19A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 19, 1))))
                    Od20A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 20, 1))))
                    Od21A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 21, 1))))
                    Od22A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 22, 1))))
                    Od23A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 23, 1))))
                    Od24A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 24, 1))))
                    Od25A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 25, 1))))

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

                    ' The CRC is computed over the first 23 reply bytes plus "0000", the same
                    ' layout used when sending, so a correct reply should match its own bytes 24
                    ' and 25.
                    LiczbaCCITTdoPoliczenia = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & _
                                              Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & _
                                               Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A & _
                                               Od21A & Od22A & Od23A & "0000"

                    LICZENIE_CCITT_ZALVANIX()
                    ' On a timeout control instead falls through to dalej_ with the reply fields
                    ' still empty, so the comparison below fails.
                    GoTo dalej_
                End If
            End If
            GoTo LOOP_od_NB
        End If
dalej_:
        ' Trace: the first failure turns licznik_ from 1 to 0, sleeps 500 ms and resends; a second
        ' failure finds 0 and leaves the block.
        If Od24A & Od25A = Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then
        Else
            If licznik_ = 0 Then GoTo NIE_bylo_ODP_
            licznik_ = licznik_ - 1
            Sleep(500)
            GoTo POWTORZENIE
NIE_bylo_ODP_:
        End If

        ' The CRC is tested again because control also reaches here after the last failed attempt;
        ' for PIN "1234" reply bytes 10 and 11 must read "12" and "34".
        If Od10A & Od11A = txtPIN_do_wpisania.Text And Od24A & Od25A = Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then
            MsgBox("PIN został wpisany", MsgBoxStyle.Information, "Zalvanix")
        Else
            MsgBox("PIN nie został wpisany", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If
        Me.Refresh()

        Dim CN_ As Connection
        Dim rs_ As Recordset
        Dim SQL_ As String

        CN_ = New Connection
        CN_.Open(string_bazy)

        ' The row is matched with LIKE on Num with single quotes doubled; only the first row by Lp
        ' is updated.
        SQL_ = "SELECT * FROM hotelgate WHERE [Num] like '" & Replace(stalyKtora.Text, "'", "''") & "' ORDER BY Lp"
        rs_ = New Recordset
        rs_.ActiveConnection = CN_
        rs_.Open(SQL_, CN_, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        ' State 0 means the recordset is closed; in that case, or if no row matched, the handler
        ' ends without writing any PIN.
        If rs_.State = 0 Or rs_.EOF Then MsgBox("Brak dostępu do bazy danych", MsgBoxStyle.Critical, "Zalvanix") : Exit Sub

        ' The column Lpin0 to Lpin7 is chosen from the same slot text that set the GS bit, so the
        ' database records the slot the PIN was sent to.
        If stalyGS.Text = "00" Then
            rs_.Fields("Lpin0").Value = txtPIN_do_wpisania.Text
            rs_.Update()
        ElseIf stalyGS.Text = "01" Then
            rs_.Fields("Lpin1").Value = txtPIN_do_wpisania.Text
            rs_.Update()

        ElseIf stalyGS.Text = "02" Then
            rs_.Fields("Lpin2").Value = txtPIN_do_wpisania.Text
            rs_.Update()

        ElseIf stalyGS.Text = "03" Then
            rs_.Fields("Lpin3").Value = txtPIN_do_wpisania.Text
            rs_.Update()

        ElseIf stalyGS.Text = "04" Then
            rs_.Fields("Lpin4").Value = txtPIN_do_wpisania.Text
            rs_.Update()

        ElseIf stalyGS.Text = "05" Then
            rs_.Fields("Lpin5").Value = txtPIN_do_wpisania.Text
            rs_.Update()

        ElseIf stalyGS.Text = "06" Then
            rs_.Fields("Lpin6").Value = txtPIN_do_wpisania.Text
            rs_.Update()

        ElseIf stalyGS.Text = "07" Then
            rs_.Fields("Lpin7").Value = txtPIN_do_wpisania.Text
            rs_.Update()
        End If
        rs_.Close()
        CN_.Close()

        ' Reached only after the PIN was echoed and the row was updated.
        Wpisanie_stalych_kodow_PIN()
    End Sub


End Class
