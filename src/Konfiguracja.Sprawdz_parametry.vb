' Reads a controller's user parameters over UDP. A 24-byte request with command byte 53 hex and
' the controller number from Ktora is given a CCITT checksum and sent to AdresBR on the port in
' cboPort. Przyszlo_LAN is then polled while a background thread runs Receivedata. When a reply
' starts EB AB CD and its last two bytes match the checksum of its first 23, bytes 4 to 23 go into
' Par1 to Par20 as hex text. Up to three attempts are made while Tasma shows progress, and if all
' fail Blad_Odczytu_Danych becomes "tak".
Option Strict Off
Option Explicit On

Imports System.Text
Imports System.Net
Imports System.Net.Sockets

Partial Public Class Konfiguracja
    Inherits System.Windows.Forms.Form


    Private Sub Sprawdz_parametry_uzytkownika_X()
        ' A failing statement, such as a bad address or bad port text, is skipped rather than
        ' raised, so no exception reaches the caller and the outcome shows only in
        ' Blad_Odczytu_Danych and the Par fields.
        On Error Resume Next
        Blad_Odczytu_Danych = "nie"
        Dim DaneSend As Byte()
        ' Retries left after the first attempt: ile_prob goes 2, 1, 0, so the request is sent at
        ' most three times.
        Dim ile_prob As Integer = 2
        ' With Value set to Maximum minus ile_prob, the bar stands at 3 after the first failure
        ' and at 4 after the second.
        Tasma.Maximum = 4
        Tasma.Value = 0
ET02:
        ' Only numeric fields 1 to 18 are cleared here; the text fields are all cleared, so no
        ' reply bytes of an earlier attempt or call are compared with the checksum.
        Od1 = 0 : Od2 = 0 : Od3 = 0 : Od4 = 0 : Od5 = 0 : Od6 = 0 : Od7 = 0 : Od8 = 0 : Od9 = 0 : Od10 = 0
        Od11 = 0 : Od12 = 0 : Od13 = 0 : Od14 = 0 : Od15 = 0 : Od16 = 0 : Od17 = 0 : Od18 = 0
        Od1A = "" : Od2A = "" : Od3A = "" : Od4A = "" : Od5A = "" : Od6A = "" : Od7A = "" : Od8A = "" : Od9A = "" : Od10A = ""
        Od11A = "" : Od12A = "" : Od13A = "" : Od14A = "" : Od15A = "" : Od16A = "" : Od17A = "" : Od18A = ""
        Od19A = "" : Od20A = "" : Od21A = "" : Od22A = "" : Od23A = "" : Od24A = "" : Od25A = ""
        Przyszlo_LAN = ""
        Dim ThrReceive As Threading.Thread
        Dim endPoint As System.Net.IPEndPoint
        Dim Naglowek_Ramki As String = "EB"
        Dim Offset2, Offset3, Offset4, Offset5, Offset6, Offset7, Offset8, Offset9, Offset10 As String
        Dim Naglowek_Ramki2 As String = "BB"
        Dim Offset11, Offset12, Offset13, Offset14, Offset15, Offset16 As String
        ' The request is EB, BB, command 53, the controller number, the five zero bytes Do1 to
        ' Do5, then Offset2 to Offset16, whose last two carry the checksum, giving 24 bytes.
        Dim Rozkaz As String = "53"
        Dim Nr_kontrolera As String = Dec_Hex(Ktora)
        Dim Do1 As String = "00"
        Dim Do2 As String = "00"
        Dim Do3 As String = "00"
        Dim Do4 As String = "00"
        Dim Do5 As String = "00"
        Offset2 = "00" : Offset3 = "00" : Offset4 = "00" : Offset5 = "00" : Offset6 = "00" : Offset7 = "00" : Offset8 = "00" : Offset9 = "00" : Offset10 = "00"
        Offset11 = "00" : Offset12 = "00" : Offset13 = "00" : Offset14 = "00" : Offset15 = "00" : Offset16 = "00"

        ' The checksum is computed over the whole frame while its two checksum bytes are still 00,
        ' and CRC_H and CRC_L are then read back into Offset15 and Offset16.
        LiczbaCCITTdoPoliczenia = Naglowek_Ramki & Naglowek_Ramki2 & Rozkaz & Nr_kontrolera & Do1 & Do2 & Do3 & Do4 & Do5 & Offset2 & Offset3 & Offset4 & Offset5 & Offset6 & Offset7 & Offset8 & Offset9 & Offset10 & Offset11 & Offset12 & Offset13 & Offset14 & Offset15 & Offset16
        LICZENIE_CCITT_ELARM()
        Offset15 = Dec_Hex(CRC_H)
        Offset16 = Dec_Hex(CRC_L)
        Refresh()

        ' Each hex pair becomes one character through Hex_Dec and Chr, and Encoding.Default below
        ' turns these characters into the bytes that are sent.
        Dim Ramka As String = Chr(Hex_Dec(Naglowek_Ramki)) & Chr(Hex_Dec(Naglowek_Ramki2)) & Chr(Hex_Dec(Rozkaz)) & Chr(Hex_Dec(Nr_kontrolera)) & Chr(Hex_Dec(Do1)) & Chr(Hex_Dec(Do2)) & Chr(Hex_Dec(Do3)) & Chr(Hex_Dec(Do4)) & Chr(Hex_Dec(Do5)) & Chr(Hex_Dec(Offset2)) & Chr(Hex_Dec(Offset3)) & Chr(Hex_Dec(Offset4)) & Chr(Hex_Dec(Offset5)) & Chr(Hex_Dec(Offset6)) & Chr(Hex_Dec(Offset7)) & Chr(Hex_Dec(Offset8)) & Chr(Hex_Dec(Offset9)) & Chr(Hex_Dec(Offset10)) & Chr(Hex_Dec(Offset11)) & Chr(Hex_Dec(Offset12)) & Chr(Hex_Dec(Offset13)) & Chr(Hex_Dec(Offset14)) & Chr(Hex_Dec(Offset15)) & Chr(Hex_Dec(Offset16))
        endPoint = New System.Net.IPEndPoint(System.Net.IPAddress.Parse(AdresBR), CInt(cboPort.Text))
        ' Emptied just before the receive thread starts, so the loop only inspects text that
        ' arrives for this request.
        Przyszlo_LAN = ""
        ThrReceive = New Threading.Thread(AddressOf Receivedata)
        ThrReceive.IsBackground = True
        ThrReceive.Start()
        DaneSend = System.Text.Encoding.Default.GetBytes(Ramka)
        Client.Send(DaneSend, DaneSend.Length, endPoint)
        CzasStart = DateAndTime.Timer
        ' DateAndTime.Timer counts seconds since midnight. The first test waits up to 2 seconds,
        ' and the second ends the wait if the clock wraps: with CzasStart 86399.5 and Timer 0.1,
        ' the test 0.1 > 86398.5 fails.
        While CzasStart + 2 > DateAndTime.Timer And DateAndTime.Timer > CzasStart - 1
            Application.DoEvents()
            ' More than 24 characters means all 25 reply bytes are present, and only the first 25
            ' are read. A reply with another header leaves the loop waiting until the timeout.
            If Len(Przyszlo_LAN) > 24 Then
                If Hex(Asc(Mid(Przyszlo_LAN, 1, 1))) = "EB" And Hex(Asc(Mid(Przyszlo_LAN, 2, 1))) = "AB" And Hex(Asc(Mid(Przyszlo_LAN, 3, 1))) = "CD" Then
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


                    ' This mirrors how the request checksum was built: bytes 1 to 23 are followed
                    ' by 0000 in place of bytes 24 and 25, so the resulting CRC_H and CRC_L can be
                    ' compared with Od24A and Od25A.
                    LiczbaCCITTdoPoliczenia = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A & Od21A & Od22A & Od23A & "0000"
                    LICZENIE_CCITT_ELARM()
                    Exit While
                End If
            End If
        End While
        ' The client is closed and reopened on the same local port whether or not a reply came.
        Client.Close()
        Client = New UdpClient(CInt(cboPort.Text))
        ' On a timeout or a wrong header, Od24A and Od25A are still empty from ET02, so they are
        ' compared with the request's checksum and the attempt fails.
        If Od24A & Od25A = Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then
            ' The data between the three-byte header and the two checksum bytes, reply bytes 4 to
            ' 23, is kept as hex text.
            Par1 = Od4A
            Par2 = Od5A
            Par3 = Od6A
            Par4 = Od7A
            Par5 = Od8A
            Par6 = Od9A
            Par7 = Od10A
            Par8 = Od11A
            Par9 = Od12A
            Par10 = Od13A
            Par11 = Od14A
            Par12 = Od15A
            Par13 = Od16A
            Par14 = Od17A
            Par15 = Od18A
            Par16 = Od19A
            Par17 = Od20A
            Par18 = Od21A
            Par19 = Od22A
            Par20 = Od23A
            GoTo ET141
        End If
        ' Reached only after a mismatch. With no retries left the error flag is set, and Par1 to
        ' Par20 keep what they held before this call.
        If ile_prob = 0 Then
            Blad_Odczytu_Danych = "tak"
            GoTo ET141
        End If

        ile_prob = ile_prob - 1
        Tasma.Value = Tasma.Maximum - ile_prob
        ' After this pause, the jump to ET02 clears the reply fields, rebuilds and resends the
        ' same request, and starts a new receive thread.
        Sleep(500)
        GoTo ET02
ET141:
        ' Both the success path and the error path end here, leaving the bar at zero.
        Tasma.Value = 0
    End Sub
End Class
