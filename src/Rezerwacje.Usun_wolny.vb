' Sends a fixed-length 25-byte UDP command for the room in tempKtora to the address in tempIP and
' tempPort. It then waits for a 25-byte reply whose CRC checks out, retrying with the Tasma
' progress bar until one arrives or the attempts run out. The handler reaches the CRC routine only
' through shared fields: it sets LiczbaCCITTdoPoliczenia to a hex string, calls the routine, then
' reads CRC_H and CRC_L, so these steps must stay in that order. The reply is polled from
' Przyszlo_LAN, which is cleared before each send, while a background thread running Receivedata
' is started on each attempt. The outcome is shown in a message box and in txtTemperatura.
Partial Public Class Rezerwacje
    Inherits System.Windows.Forms.Form


    Private Sub Klawisz_usun_wolny_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_usun_wolny.Click
        ' With this in place a failing statement, such as a non-numeric port or an unparsable IP,
        ' is skipped and the handler carries on, so such failures show up only as a missing or bad
        ' reply.
        On Error Resume Next
        If Len(tempKtora.Text) = 0 Then MsgBox("proszę wskazać pokój", MsgBoxStyle.Critical, "Zalvanix") : Exit Sub
        ' The socket is closed and rebound to the local port from tempPort, the same port number
        ' the command is later sent to.
        txtTemperatura.Text = "" : Client.Close() : Client = New System.Net.Sockets.UdpClient(CInt(tempPort.Text))
        ' LICZNIK counts the remaining retries; starting at 4 gives up to five sends, and the bar
        ' climbs to 4 as they are used up.
        Dim LICZNIK As Integer = 4 : Tasma.Maximum = 4 : Tasma.Value = 0
PONOW:

        ' Clearing the reply fields on every pass keeps a reply from an earlier attempt from
        ' passing the CRC check below.
        Od1 = 0 : Od2 = 0 : Od3 = 0 : Od4 = 0 : Od5 = 0 : Od6 = 0 : Od7 = 0 : Od8 = 0 : Od9 = 0 : Od10 = 0 : Od11 = 0 : Od12 = 0 : Od13 = 0 : Od14 = 0 : Od15 = 0 : Od16 = 0
        Od17 = 0 : Od18 = 0 : Od19 = 0 : Od20 = 0 : Od21 = 0 : Od22 = 0 : Od23 = 0 : Od24 = 0 : Od25 = 0 : Od1A = "" : Od2A = "" : Od3A = "" : Od4A = ""
        Od5A = "" : Od6A = "" : Od7A = "" : Od8A = "" : Od9A = "" : Od10A = "" : Od11A = "" : Od12A = "" : Od13A = "" : Od14A = "" : Od15A = "" : Od16A = ""
        Od17A = "" : Od18A = "" : Od19A = "" : Od20A = "" : Od21A = "" : Od22A = "" : Od23A = "" : Od24A = "" : Od25A = ""

        Dim kom1 As System.Threading.Thread
        Dim EndPointIP As System.Net.IPEndPoint
        Dim a1 As String = "EB"
        Dim a2, a3, a4, a5, a6, a7, a8, a9, a10, a18 As String
        Dim a11 As String = "BB"
        Dim a12, a13, a14, a15, a16, a17 As String
        Dim a111 As String = "66"
        Dim a112 As String = Dec_Hex(tempKtora.Text)
        Dim a113 As String = tempGS.Text
        Dim a114 As String = "00"
        Dim a115 As String = "00"
        Dim a116 As String = "00"
        Dim a117 As String = "00"
        a2 = "00"
        a3 = "00"
        a4 = "00"
        a5 = "00"
        a6 = "00"
        a7 = "00"
        a8 = "00"
        a9 = "00"
        a10 = "00"
        a18 = "00"
        a12 = "00"
        a13 = "00"
        a14 = "00"
        a15 = "00"
        a16 = "00"
        a17 = "00"
        ' The CRC is taken over all 25 bytes with the last two still "00", and those two are then
        ' replaced by the result.
        LiczbaCCITTdoPoliczenia = a1 + a11 + a111 + a112 + a113 + a114 + a115 + a116 + a117 + a2 + a3 + a4 + a5 + a6 + a7 + a8 + a9 + a10 + a18 + a12 + a13 + a14 + a15 + a16 + a17
        LICZENIE_CCITT_ZALVANIX()
        a16 = Dec_Hex(CRC_H)
        a17 = Dec_Hex(CRC_L)
        Me.Refresh()
        ' Each hex pair becomes one character, and Encoding.Default turns the string back into the
        ' bytes that are sent.
        Dim EkranWys As String = Chr(Hex_Dec(a1)) + Chr(Hex_Dec(a11)) + Chr(Hex_Dec(a111)) + Chr(Hex_Dec(a112)) + Chr(Hex_Dec(a113)) + Chr(Hex_Dec(a114)) + Chr(Hex_Dec(a115)) + Chr(Hex_Dec(a116)) + Chr(Hex_Dec(a117)) + Chr(Hex_Dec(a2)) + Chr(Hex_Dec(a3)) + Chr(Hex_Dec(a4)) + Chr(Hex_Dec(a5)) + Chr(Hex_Dec(a6)) + Chr(Hex_Dec(a7)) + Chr(Hex_Dec(a8)) + Chr(Hex_Dec(a9)) + Chr(Hex_Dec(a10)) + Chr(Hex_Dec(a18)) + Chr(Hex_Dec(a12)) + Chr(Hex_Dec(a13)) + Chr(Hex_Dec(a14)) + Chr(Hex_Dec(a15)) + Chr(Hex_Dec(a16)) + Chr(Hex_Dec(a17))
        Przyszlo_LAN = ""
        EndPointIP = New System.Net.IPEndPoint(System.Net.IPAddress.Parse(tempIP.Text), CInt(tempPort.Text))
        kom1 = New System.Threading.Thread(AddressOf Receivedata)
        kom1.IsBackground = True : kom1.Start()
        Dim byteSent As Byte() = System.Text.Encoding.Default.GetBytes(EkranWys)
        Client.Send(byteSent, byteSent.Length, EndPointIP)
        ' Waits up to two seconds while pumping UI events; the second test ends the wait if Timer,
        ' which counts seconds since midnight, wraps, e.g. start 86399.5 then 0.3, which is not
        ' above 86398.5.
        CzasStart = DateAndTime.Timer : While CzasStart + 2 > DateAndTime.Timer And DateAndTime.Timer > CzasStart - 1
            Application.DoEvents()
            ' A reply is taken only once at least 25 characters have arrived and the first is the
            ' same EB byte that opens the request.
            If Len(Przyszlo_LAN) > 24 Then
                If Hex(Asc(Mid(Przyszlo_LAN, 1, 1))) = "EB" Then


                    Od1A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 1, 1))) : Od2A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 2, 1))) : Od3A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 3, 1)))
                    Od4A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 4, 1))) : Od5A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 5, 1))) : Od6A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 6, 1)))
                    Od7A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 7, 1))) : Od8A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 8, 1))) : Od9A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 9, 1)))
                    Od10A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 10, 1))) : Od11A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 11, 1))) : Od12A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 12, 1)))
                    Od13A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 13, 1))) : Od14A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 14, 1))) : Od15A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 15, 1)))
                    Od16A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 16, 1))) : Od17A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 17, 1))) : Od18A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 18, 1)))
                    Od19A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 19, 1))) : Od20A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 20, 1))) : Od21A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 21, 1)))
                    Od22A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 22, 1))) : Od23A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 23, 1))) : Od24A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 24, 1)))
                    Od25A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 25, 1)))


                    Od1 = Hex_Dec(Od1A) : Od2 = Hex_Dec(Od2A) : Od3 = Hex_Dec(Od3A) : Od4 = Hex_Dec(Od4A) : Od5 = Hex_Dec(Od5A) : Od6 = Hex_Dec(Od6A) : Od7 = Hex_Dec(Od7A) : Od8 = Hex_Dec(Od8A) : Od9 = Hex_Dec(Od9A)
                    Od10 = Hex_Dec(Od10A) : Od11 = Hex_Dec(Od11A) : Od12 = Hex_Dec(Od12A) : Od13 = Hex_Dec(Od13A) : Od14 = Hex_Dec(Od14A) : Od15 = Hex_Dec(Od15A) : Od16 = Hex_Dec(Od16A) : Od17 = Hex_Dec(Od17A) : Od18 = Hex_Dec(Od18A)
                    Od19 = Hex_Dec(Od19A) : Od20 = Hex_Dec(Od20A) : Od21 = Hex_Dec(Od21A) : Od22 = Hex_Dec(Od22A) : Od23 = Hex_Dec(Od23A) : Od24 = Hex_Dec(Od24A) : Od25 = Hex_Dec(Od25A)

                    ' The check mirrors the request: the CRC is taken over bytes 1 to 23 plus two
                    ' zero bytes, then compared below with bytes 24 and 25.
                    LiczbaCCITTdoPoliczenia = Od1A + Od2A + Od3A + Od4A + Od5A + Od6A + Od7A + Od8A + Od9A + Od10A + Od11A + Od12A + Od13A + Od14A + Od15A + Od16A + Od17A + Od18A + Od19A + Od20A + Od21A + Od22A + Od23A + "0000"
                    LICZENIE_CCITT_ZALVANIX()
                    Exit While
                End If
            End If
        End While

        ' Stops on a matching CRC or when LICZNIK reaches 0; otherwise it waits 500 ms and
        ' resends, so after the fifth failure it leaves with the error.
        If Od24A + Od25A = Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then GoTo ODP Else If LICZNIK = 0 Then GoTo ODP
        LICZNIK = LICZNIK - 1 : Tasma.Value = Tasma.Maximum - LICZNIK : Sleep(500) : GoTo PONOW
ODP:

        Tasma.Value = 0
        ' The same test is repeated because ODP is reached both on success and on exhausted
        ' retries.
        If Od24A + Od25A = Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then
            MsgBox("polecenie wykonane", MsgBoxStyle.Information, "Zalvanix") : txtTemperatura.Text = "polecenie wykonane"
        Else
            MsgBox("błąd - proszę powtórzyć", MsgBoxStyle.Critical, "Zalvanix") : txtTemperatura.Text = "błąd - proszę powtórzyć"
        End If
    End Sub


End Class
