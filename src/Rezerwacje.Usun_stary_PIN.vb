' Builds a fixed 25-byte command frame from the form's text boxes, sends it over UDP to the IP and
' port typed on the form, and waits about three seconds for a reply of at least 25 characters that
' starts with byte EB. The frame is assembled as two-digit hex strings, checksummed by
' LICZENIE_CCITT_ZALVANIX through the shared LiczbaCCITTdoPoliczenia, CRC_H and CRC_L fields, then
' turned into raw bytes. A background Receivedata thread starts before the send, and the wait loop
' polls the shared Przyszlo_LAN string. Reply bytes end up in the Od fields, and their checksum is
' recomputed into CRC_H and CRC_L.
#Region "Imports"

Imports ADODB
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Text

#End Region

Partial Public Class Rezerwacje
    Inherits System.Windows.Forms.Form

    Private Sub Klawisz_usun_stary_PIN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_usun_stary_PIN.Click
        ' Errors do not stop the handler, so a non-numeric port, an unparsable IP or a failed send
        ' just moves on to the next statement.
        On Error Resume Next

        ' Only emptiness is tested here, first on the port box and then on the IP box.
        If Len(texPort.Text) < 1 Then

            MsgBox("proszę wskazać pierwszy dzień rezerwacji", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If

        If Len(texIP.Text) < 1 Then
            MsgBox("nie został określony adres IP", MsgBoxStyle.Critical, "Zalvanix")

            Exit Sub
        End If

        ' Closing the previous client first frees its local port, so the new one can bind the same
        ' number.
        Client.Close()

        ' The local port equals the destination port, so replies sent back to that port arrive on
        ' this socket.
        Client = New UdpClient(CInt(texPort.Text))

        ' These are cleared so that, if no matching reply comes in time, the Od..A strings stay
        ' empty rather than holding the previous exchange.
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

        Dim sdata As Byte()

        Dim t As Thread
        Dim Endpoint As IPEndPoint

        Dim Naglowek, Zasieg, Zasieg1, Ktora, LO, HI, HHI As String
        Dim Dzien1, Dzien2, Dzien3, Dzien4, Dzien5 As String
        Dim Dzien6, Dzien7, Dzien8, Dzien9, Dzien10 As String
        Dim Dzien11, Dzien12, Dzien13, Dzien14, Dzien15 As String
        Dim Dzien16, Dzien17, Dzien18 As String
        Dim Laczenie As String


        Naglowek = "EB"

        Zasieg = "BB"

        Zasieg1 = "6E"

        ' Ktora goes through Dec_Hex, while HHI, HI and LO are used exactly as typed, two hex
        ' digits each.
        Ktora = Dec_Hex(texKtora.Text)
        HHI = texHHI.Text
        HI = texHI.Text
        LO = texLO.Text
        ' All 18 Dzien slots start at 00, and only the last two are later overwritten with the
        ' checksum.
        Dzien1 = "00"
        Dzien2 = "00"

        Dzien3 = "00"
        Dzien4 = "00"
        Dzien5 = "00"

        Dzien6 = "00"
        Dzien7 = "00"
        Dzien8 = "00"

        Dzien9 = "00"
        Dzien10 = "00"

        Dzien11 = "00"
        Dzien12 = "00"
        Dzien13 = "00"

        Dzien14 = "00"
        Dzien15 = "00"
        Dzien16 = "00"

        Dzien17 = "00"
        Dzien18 = "00"

        ' Frame layout is 3 fixed bytes, then Ktora, HHI, HI and LO, then 18 Dzien bytes, which
        ' makes 25 bytes. Dzien17 and Dzien18 are still 00 here, so the checksum covers the frame
        ' with its own slot zeroed.
        LiczbaCCITTdoPoliczenia = Naglowek & Zasieg & Zasieg1 & Ktora & HHI & HI & LO & Dzien1 & Dzien2 & Dzien3 & Dzien4 & Dzien5 & Dzien6 & Dzien7 & Dzien8 & Dzien9 & Dzien10 & Dzien11 & Dzien12 & Dzien13 & Dzien14 & Dzien15 & Dzien16 & Dzien17 & Dzien18

        ' Reads LiczbaCCITTdoPoliczenia and leaves its result in CRC_H and CRC_L, so the string
        ' must be set just before this call.
        LICZENIE_CCITT_ZALVANIX()

        'wpisuję CRC zwrócone

        Dzien17 = Dec_Hex(CRC_H)
        ' The high checksum byte goes before the low one.
        Dzien18 = Dec_Hex(CRC_L)

        Me.Refresh()

        ' Each hex pair becomes one character with that code, for example EB gives Chr(235), and
        ' Encoding.Default then turns the 25 characters into the bytes that are sent.
        Laczenie = Chr(Hex_Dec(Naglowek)) & Chr(Hex_Dec(Zasieg)) & Chr(Hex_Dec(Zasieg1)) & Chr(Hex_Dec(Ktora)) & Chr(Hex_Dec(HHI)) & Chr(Hex_Dec(HI)) & Chr(Hex_Dec(LO)) & Chr(Hex_Dec(Dzien1)) & Chr(Hex_Dec(Dzien2)) & Chr(Hex_Dec(Dzien3)) & Chr(Hex_Dec(Dzien4)) & Chr(Hex_Dec(Dzien5)) & Chr(Hex_Dec(Dzien6)) & Chr(Hex_Dec(Dzien7)) & Chr(Hex_Dec(Dzien8)) & Chr(Hex_Dec(Dzien9)) & Chr(Hex_Dec(Dzien10)) & Chr(Hex_Dec(Dzien11)) & Chr(Hex_Dec(Dzien12)) & Chr(Hex_Dec(Dzien13)) & Chr(Hex_Dec(Dzien14)) & Chr(Hex_Dec(Dzien15)) & Chr(Hex_Dec(Dzien16)) & Chr(Hex_Dec(Dzien17)) & Chr(Hex_Dec(Dzien18))

        ' This is emptied before the receiver thread starts, so an old reply cannot satisfy the
        ' wait loop.
        Przyszlo_LAN = ""


        Endpoint = New IPEndPoint(IPAddress.Parse(texIP.Text), texPort.Text)


        t = New Thread(AddressOf Receivedata)

        t.IsBackground = True

        ' The thread starts before Send so that a fast reply is not missed, and IsBackground lets
        ' the application exit while it still runs.
        t.Start()

        sdata = Encoding.Default.GetBytes(Laczenie)
        Client.Send(sdata, sdata.Length, Endpoint)

        ' DateAndTime.Timer counts seconds since midnight, and CInt rounds it to a whole second.
        CzasStart = CInt(DateAndTime.Timer)

        ' With CzasStart at 100 the loop runs while Timer is above 99 and below 103, and the
        ' second test also ends it if Timer wraps to zero at midnight.
        Do While CzasStart + 3 > DateAndTime.Timer And DateAndTime.Timer > CzasStart - 1

            ' DoEvents keeps the form responsive while this handler polls instead of blocking.
            Application.DoEvents()


            If Len(Przyszlo_LAN) > 24 Then

                ' Hex returns uppercase digits, so a first byte of 235 matches "EB", the same
                ' header the request uses.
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

                    ' Od1 to Od25 hold the same 25 bytes as numbers.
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

                    ' Bytes 1 to 23 plus 0000 mirror how the request's checksum was computed with
                    ' its CRC slots zeroed, and this method leaves the result in CRC_H and CRC_L
                    ' without comparing it to Od24 and Od25.
                    LiczbaCCITTdoPoliczenia = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A & Od21A & Od22A & Od23A & "0000"

                    LICZENIE_CCITT_ZALVANIX()

                    ' Only the first matching reply is taken.
                    Exit Do

                End If


            End If

        Loop

        ' Repaints once a reply is handled or the wait ends.
        Me.Refresh()

    End Sub

End Class
