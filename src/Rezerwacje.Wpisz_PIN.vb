' Sends a reservation PIN to a device over UDP and reports in a message box whether the device
' confirmed it. The click handler checks the form, then builds a 25-byte frame. The frame holds
' the end date, the PIN, a group bit and the start date, and its last two bytes carry a checksum
' from LICZENIE_CCITT_ZALVANIX. The frame is sent from a UdpClient bound to the same port number
' it sends to. Replies are read from Przyszlo_LAN, which is polled while Application.DoEvents
' keeps the form responsive, and a background thread running Receivedata is started for each
' attempt. Shared fields carry state between steps: LiczbaCCITTdoPoliczenia goes in, CRC_H and
' CRC_L come out, and the Od fields hold the parsed reply.
Imports System
Imports System.Runtime
Imports System.Runtime.CompilerServices
Imports System.Data
Imports System.Data.Odbc
Imports ADODB
Imports System.Net
Imports System.Net.Sockets
Partial Public Class Rezerwacje
    Inherits System.Windows.Forms.Form


    Private Sub Klawisz_wpisz_PIN_Click(sender As System.Object, e As System.EventArgs) Handles Klawisz_wpisz_PIN.Click

        Dim receivingEndPoint As IPEndPoint
        Dim receivingThread As Threading.Thread
        Dim sendBytes() As Byte
        Dim i As Integer

        ' Every error below is skipped. A bad port text, a bad IP address or a socket failure is
        ' caught after the send and reported as a PIN not written.
        On Error Resume Next

        If Len(Rezerwacja_OD.Text) < 5 Or Len(Rezerwacja_DO.Text) < 5 Or Len(txtDobaOD.Text) < 1 Or Len(txtDobaDO.Text) < 1 Then MsgBox("proszę wskazać pierwszy dzień rezerwacji", MsgBoxStyle.Critical, "Zalvanix") : Exit Sub
        If Len(texPort.Text) < 1 Then
            MsgBox("proszę wskazać pierwszy dzień rezerwacji", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If
        If Len(texIP.Text) < 1 Then
            MsgBox("nie został określony adres IP", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If

        ' Maps texGS values 00 to 07 to a byte with only that bit set, so 03 gives 00001000. GoTo
        ' a skips the remaining tests after a match, and any other text leaves G0_G7 empty.
        Dim G0_G7 As String = ""
        If Me.texGS.Text = "00" Then G0_G7 = Przeksztalcenie_Bity_na_Hex("00000001") : GoTo a
        If Me.texGS.Text = "01" Then G0_G7 = Przeksztalcenie_Bity_na_Hex("00000010") : GoTo a
        If Me.texGS.Text = "02" Then G0_G7 = Przeksztalcenie_Bity_na_Hex("00000100") : GoTo a
        If Me.texGS.Text = "03" Then G0_G7 = Przeksztalcenie_Bity_na_Hex("00001000") : GoTo a
        If Me.texGS.Text = "04" Then G0_G7 = Przeksztalcenie_Bity_na_Hex("00010000") : GoTo a
        If Me.texGS.Text = "05" Then G0_G7 = Przeksztalcenie_Bity_na_Hex("00100000") : GoTo a
        If Me.texGS.Text = "06" Then G0_G7 = Przeksztalcenie_Bity_na_Hex("01000000") : GoTo a
        If Me.texGS.Text = "07" Then G0_G7 = Przeksztalcenie_Bity_na_Hex("10000000") : GoTo a
a:

        Client.Close()
        Err.Clear() ' Close fails when no client was made yet; that is no failure of this send.
        ' A new client is bound to the local port typed in texPort on every click, and the same
        ' number is used as the destination port below.
        Client = New Sockets.UdpClient(CInt(texPort.Text))

        ' i counts retries. The first pass runs with i = 1 and decrements it to 0, and the second
        ' pass exits at the i = 0 test, so the frame is sent at most twice.
        i = 1
        Do


            ' The reply fields are cleared on each pass so values from an earlier attempt cannot
            ' pass the checksum and PIN tests after the wait.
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

            Dim bajt_9, bajt_10, bajt_11, bajt_12, bajt_13, bajt_14, bajt_15, bajt_16, bajt_17, bajt_18, bajt_19 As String
            Dim bajt_20, bajt_21, bajt_22, bajt_23, bajt_24, bajt_25 As String

            ' Fixed header bytes. A reply is accepted only when its first byte is EB as well.
            Dim bajt_1 As String = "EB"
            Dim bajt_2 As String = "BB"
            Dim bajt_3 As String = "68"

            ' bajt_4 is converted from decimal. The date pairs below are copied as typed and
            ' passed to Hex_Dec unchanged. Positions 3, 6 and 9 of text laid out as yyyy-mm-dd
            ' give the two-digit year, the month and the day.
            Dim bajt_4 As String = Dec_Hex(texKtora.Text)
            Dim bajt_5 As String = Mid(Me.Rezerwacja_DO.Text, 3, 2)
            Dim bajt_6 As String = Mid(Me.Rezerwacja_DO.Text, 6, 2)
            Dim bajt_7 As String = Mid(Me.Rezerwacja_DO.Text, 9, 2)
            Dim bajt_8 As String = Me.txtDobaDO.Text

            bajt_9 = Mid(Me.Rezerwacja_Kod_PIN.Text, 1, 2)
            bajt_10 = Mid(Me.Rezerwacja_Kod_PIN.Text, 3, 2)
            bajt_11 = G0_G7
            bajt_12 = Mid(Me.Rezerwacja_OD.Text, 3, 2)
            bajt_13 = Mid(Me.Rezerwacja_OD.Text, 6, 2)
            bajt_14 = Mid(Me.Rezerwacja_OD.Text, 9, 2)
            bajt_15 = Me.txtDobaOD.Text
            ' Bytes 16 to 23 are always zero. Bytes 24 and 25 are zero while the checksum is
            ' computed and are then replaced by its high and low parts.
            bajt_16 = "00"
            bajt_17 = "00"
            bajt_18 = "00"
            bajt_19 = "00"

            bajt_20 = "00"
            bajt_21 = "00"
            bajt_22 = "00"
            bajt_23 = "00"
            bajt_24 = "00"
            bajt_25 = "00"

            ' LICZENIE_CCITT_ZALVANIX takes this joined hex text and leaves its result in CRC_H
            ' and CRC_L, which are read right after the call.
            LiczbaCCITTdoPoliczenia = bajt_1 & bajt_2 & bajt_3 & bajt_4 & bajt_5 & bajt_6 & bajt_7 & bajt_8 & bajt_9 & bajt_10 & bajt_11 & bajt_12 & bajt_13 & bajt_14 & bajt_15 & bajt_16 & bajt_17 & bajt_18 & bajt_19 & bajt_20 & bajt_21 & bajt_22 & bajt_23 & bajt_24 & bajt_25

            LICZENIE_CCITT_ZALVANIX()

            bajt_24 = Dec_Hex(CRC_H)
            bajt_25 = Dec_Hex(CRC_L)
            Me.Refresh()

            Dim dane As String
            ' Each hex pair becomes one character through Hex_Dec and Chr. On a single-byte ANSI
            ' code page, Encoding.Default then turns the 25 characters into 25 bytes.
            dane = Chr(Hex_Dec(bajt_1)) & Chr(Hex_Dec(bajt_2)) & Chr(Hex_Dec(bajt_3)) & Chr(Hex_Dec(bajt_4)) & Chr(Hex_Dec(bajt_5)) _
            & Chr(Hex_Dec(bajt_6)) & Chr(Hex_Dec(bajt_7)) & Chr(Hex_Dec(bajt_8)) & Chr(Hex_Dec(bajt_9)) & Chr(Hex_Dec(bajt_10)) _
            & Chr(Hex_Dec(bajt_11)) & Chr(Hex_Dec(bajt_12)) & Chr(Hex_Dec(bajt_13)) & Chr(Hex_Dec(bajt_14)) & Chr(Hex_Dec(bajt_15)) _
            & Chr(Hex_Dec(bajt_16)) & Chr(Hex_Dec(bajt_17)) & Chr(Hex_Dec(bajt_18)) & Chr(Hex_Dec(bajt_19)) _
            & Chr(Hex_Dec(bajt_20)) & Chr(Hex_Dec(bajt_21)) & Chr(Hex_Dec(bajt_22)) & Chr(Hex_Dec(bajt_23)) & Chr(Hex_Dec(bajt_24)) _
            & Chr(Hex_Dec(bajt_25))

            ' Cleared before the receiver starts, so only text that arrives after this point is
            ' parsed.
            Przyszlo_LAN = ""
            receivingEndPoint = New IPEndPoint(IPAddress.Parse(texIP.Text), texPort.Text)

            receivingThread = New Threading.Thread(AddressOf Receivedata)
            receivingThread.IsBackground = True
            receivingThread.Start()

            sendBytes = System.Text.Encoding.Default.GetBytes(dane)
            Client.Send(sendBytes, sendBytes.Length, receivingEndPoint)
            ' Any error since the Err.Clear above, whether in building the frame, parsing the IP
            ' or port, or sending, ends the handler here with no retry.
            If Err.Number <> 0 Then MsgBox("PIN nie został wpisany", MsgBoxStyle.Critical, "Zalvanix") : Exit Sub

            ' Waits up to three seconds. DateAndTime.Timer counts seconds since midnight, so the
            ' second test ends the wait if the clock wraps: when the wait starts at 86399.5, a
            ' reading of 0.2 is not above 86398.5.
            CzasStart = DateAndTime.Timer
            Do While (CzasStart + 3) > DateAndTime.Timer And DateAndTime.Timer > CzasStart - 1

                Application.DoEvents()
                ' A reply is parsed only once it has more than 24 characters and starts with EB.
                ' Shorter or other text keeps the loop polling.
                If Len(Przyszlo_LAN) > 24 Then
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

                        ' The checksum is recomputed over the first 23 reply bytes with 0000 in
                        ' place of the last two, the same way the sent frame was built, so it can
                        ' be compared with reply bytes 24 and 25.
                        LiczbaCCITTdoPoliczenia = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A & Od21A & Od22A & Od23A & "0000"
                        LICZENIE_CCITT_ZALVANIX()
                        Exit Do
                    End If
                End If
            Loop

            ' A matching checksum ends the retries. After a timeout Od24A and Od25A are still
            ' empty, and control falls through to the retry test.
            If (Od24A & Od25A) = Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then Exit Do

            If i = 0 Then Exit Do
            i = i - 1
            Sleep(500)
        Loop

        ' Success needs reply bytes 10 and 11, as hex text, to equal the typed PIN, and the
        ' checksum to match. Because & binds before =, the two fields are joined before the
        ' comparison.
        If Od10A & Od11A = Me.Rezerwacja_Kod_PIN.Text And (Od24A & Od25A) = Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then
            MsgBox("PIN został wpisany", MsgBoxStyle.Information, "Zalvanix")
        Else
            MsgBox("PIN nie został wpisany", MsgBoxStyle.Critical, "Zalvanix")
        End If

        Me.Refresh()

    End Sub

End Class
