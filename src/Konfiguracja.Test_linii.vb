' Runs a line test over UDP: it builds a fixed 25-byte request frame with a CCITT checksum, sends
' it to the address in KodIP on the port in cboPort, and waits for a 25-byte reply whose checksum
' it checks. Test_linii_LAN_X builds the frame and starts Receivedata on a background thread,
' which puts the first datagram into Przyszlo_LAN. The sending thread polls that field and decodes
' the reply into the Od… fields. A bad or missing reply is retried up to four times, and Tasma
' shows the progress. Blad_Odczytu_Danych ends as "tak" only when every try fails.
Imports System.Net

Partial Public Class Konfiguracja
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Blad_Odczytu_Danych is "nie" before the first try, and the Od…/Od…A fields hold the last
    ''' reply. On success the routine jumps to label 25, which clears the progress bar.
    ''' </summary>
    Private Sub Test_linii_LAN_X()
        ' Any runtime error is skipped instead of stopping the test, so a failed Close, bind or
        ' parse does not end the routine early.
        On Error Resume Next
        Client.Close()
        ' The socket is closed and rebound to the local port each call, so it sends from and
        ' listens on the same port it targets. Closing it also ends a receive thread still blocked
        ' from the last call.
        Client = New System.Net.Sockets.UdpClient(CInt(cboPort.Text))
        Blad_Odczytu_Danych = "nie"
        Dim ByteToSend As Byte()
        ' Retries left after the current try. There are five sends in all (ile_prob 4 down to 0),
        ' and after each failed one the bar shows 4 - ile_prob, so 1 to 4.
        Dim ile_prob As Int32 = 4
        Tasma.Maximum = 4
        Tasma.Value = 0
9:
        ' Label 9 is where each retry restarts. Clearing the reply fields here stops a failed try
        ' from reusing bytes from an earlier reply.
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
        Od19A = "" : Od20A = "" : Od21A = "" : Od22A = "" : Od23A = "" : Od24A = "" : Od25A = ""
        Przyszlo_LAN = ""
        Dim thdUdpServer As Threading.Thread
        Dim remoteEP As IPEndPoint
        Dim Dane_LAN As String
        Dim EB As String
        Dim Do1 As String
        Dim Do2 As String
        Dim Do3 As String
        Dim Do4 As String
        Dim Do5 As String
        Dim Do6 As String
        Dim Do7 As String
        Dim Do8 As String
        Dim Do9 As String
        Dim Do10 As String
        Dim BB As String
        Dim Do11 As String
        Dim Do12 As String
        Dim Do13 As String
        Dim Do14 As String
        Dim CRC_HA As String
        Dim CRC_LA As String
        Dim CZ As String
        Dim NrA As String
        Dim Pa1 As String
        Dim Pa2 As String
        Dim Pa3 As String
        Dim Pa4 As String
        Dim Pa5 As String
        ' The frame is EB, BB, CZ, NrA, five Pa bytes, fourteen Do bytes and two CRC bytes, which
        ' makes 4 + 5 + 14 + 2 = 25 bytes, each held as a two-digit hex string.
        EB = "EB"
        BB = "BB"
        CZ = "50"
        NrA = Dec_Hex(Ktora)
        Pa1 = "00"
        Pa2 = "00"
        Pa3 = "00"
        Pa4 = "00"
        Pa5 = "00"
        Do1 = "00"
        Do2 = "00"
        Do3 = "00"
        Do4 = "00"
        Do5 = "00"
        Do6 = "00"
        Do7 = "00"
        Do8 = "00"
        Do9 = "00"
        Do10 = "00"
        Do11 = "00"
        Do12 = "00"
        Do13 = "00"
        Do14 = "00"
        CRC_HA = "00"
        CRC_LA = "00"
        ' The checksum is run over the whole frame with both CRC bytes still "00", a 50-character
        ' hex string. The reply check at the end uses the same layout.
        LiczbaCCITTdoPoliczenia = EB & BB & CZ & NrA & Pa1 & Pa2 & Pa3 & Pa4 & Pa5 & Do1 & Do2 & Do3 & Do4 & Do5 & Do6 & Do7 & Do8 & Do9 & Do10 & Do11 & Do12 & Do13 & Do14 & CRC_HA & CRC_LA
        LICZENIE_CCITT_ELARM()
        ' LICZENIE_CCITT_ELARM leaves its result in CRC_H and CRC_L, which become the last two
        ' bytes of the frame.
        CRC_HA = Dec_Hex(CRC_H)
        CRC_LA = Dec_Hex(CRC_L)
        Me.Refresh()
        ' Each hex pair becomes one character (for example "EB" becomes Chr(235)), and
        ' Encoding.Default turns these into the datagram bytes.
        Dane_LAN = Chr(Hex_Dec(EB)) & Chr(Hex_Dec(BB)) & Chr(Hex_Dec(CZ)) & Chr(Hex_Dec(NrA)) & Chr(Hex_Dec(Pa1)) & Chr(Hex_Dec(Pa2)) & Chr(Hex_Dec(Pa3)) & Chr(Hex_Dec(Pa4)) & Chr(Hex_Dec(Pa5)) & Chr(Hex_Dec(Do1)) & Chr(Hex_Dec(Do2)) & Chr(Hex_Dec(Do3)) & Chr(Hex_Dec(Do4)) & Chr(Hex_Dec(Do5)) & Chr(Hex_Dec(Do6)) & Chr(Hex_Dec(Do7)) & Chr(Hex_Dec(Do8)) & Chr(Hex_Dec(Do9)) & Chr(Hex_Dec(Do10)) & Chr(Hex_Dec(Do11)) & Chr(Hex_Dec(Do12)) & Chr(Hex_Dec(Do13)) & Chr(Hex_Dec(Do14)) & Chr(Hex_Dec(CRC_HA)) & Chr(Hex_Dec(CRC_LA))
        remoteEP = New IPEndPoint(IPAddress.Parse(KodIP.Text), cboPort.Text)
        Przyszlo_LAN = ""
        ' The listener is started before the send, so a fast reply is not missed. Receivedata
        ' takes only one datagram per try.
        thdUdpServer = New Threading.Thread(AddressOf Receivedata)
        thdUdpServer.IsBackground = True
        thdUdpServer.Start()
        ByteToSend = System.Text.Encoding.Default.GetBytes(Dane_LAN)
        Client.Send(ByteToSend, ByteToSend.Length, remoteEP)
        CzasStart = DateAndTime.Timer
        ' The wait lasts up to 2 seconds of DateAndTime.Timer, which counts seconds since
        ' midnight. The second condition ends the wait if the timer wraps to 0 at midnight.
        ' DoEvents keeps the form responsive while it polls.
        Do While CzasStart + 2 > DateAndTime.Timer And DateAndTime.Timer > CzasStart - 1
            Application.DoEvents()
            ' A reply is decoded only once it has at least 25 characters.
            If Len(Przyszlo_LAN) > 24 Then
                ' Asc reads only the first of the two characters taken, so this checks that the
                ' reply starts with byte EB.
                If Hex(Asc(Mid(Przyszlo_LAN, 1, 2))) = "EB" Then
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
                    ' The checksum is run again over reply bytes 1 to 23 with "0000" in place of
                    ' bytes 24 and 25. This matches how the request checksum was built.
                    LiczbaCCITTdoPoliczenia = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A & Od21A & Od22A & Od23A & "0000"
                    LICZENIE_CCITT_ELARM()
                    Exit Do
                End If
            End If
        Loop
        ' The test passes only when the reply's last two bytes match the checksum just computed. A
        ' timeout leaves Od24A and Od25A empty, so it goes on to the retry logic.
        If Od24A & Od25A = Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then GoTo 25
        ' ile_prob reaches 0 only after the fifth send, so the error flag is set only when every
        ' try has failed.
        If ile_prob = 0 Then
            Blad_Odczytu_Danych = "tak"
            GoTo 25
        End If
        ile_prob = ile_prob - 1
        Tasma.Value = Tasma.Maximum - ile_prob
        ' The 500 ms pause comes before the resend. The socket is not rebound here, and each retry
        ' starts its own receive thread.
        Sleep(500)
        GoTo 9
25:
        Tasma.Value = 0
    End Sub
    ''' <summary>
    ''' Runs on the background thread. It blocks until one datagram arrives and then stores it as a
    ''' string for the polling loop. If the socket is closed during the wait, Receive throws, and
    ''' the exception is swallowed here.
    ''' </summary>
    Private Sub Receivedata()
        Dim received As Byte()
        Try
            Dim i As System.Net.IPEndPoint = Nothing
            ' Receive fills in the sender's endpoint, but it is not used, so a datagram from any
            ' sender is accepted.
            received = Client.Receive(i)
            Przyszlo_LAN = System.Text.Encoding.Default.GetString(received, 0, received.Length)
        Catch ex As Exception
        End Try
    End Sub
End Class
