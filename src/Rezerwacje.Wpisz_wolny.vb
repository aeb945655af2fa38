' Sends a room a "free until" date over UDP and reports the device's answer. It checks that a room
' is selected, reopens the shared UdpClient, builds a 25-byte frame from two-character hex fields,
' appends a checksum from LICZENIE_CCITT_ZALVANIX and sends it to tempIP. A background Receivedata
' thread fills the shared Przyszlo_LAN string while this handler polls it, splits the reply into
' the form-level Od fields and checks the reply's own checksum. Failed attempts are repeated while
' the Tasma progress bar advances, and the outcome goes to a message box and txtTemperatura.
Option Strict Off
Option Explicit On
Partial Public Class Rezerwacje
	Inherits System.Windows.Forms.Form

    Private Sub Klawisz_wpisz_wolny_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_wpisz_wolny.Click
        On Error Resume Next

        ' An empty room field stops the handler before any socket work.
        If Len(tempKtora.Text) = 0 Then
            MsgBox("proszę wskazać pokój", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If
        txtTemperatura.Text = ""
        Client.Close()
        Client = New Net.Sockets.UdpClient(CInt(tempPort.Text))
        Dim Proby As Integer = 4
        Tasma.Maximum = 4
        Tasma.Value = 0
restart:
        Od1 = 0 : Od2 = 0 : Od3 = 0 : Od4 = 0 : Od5 = 0 : Od6 = 0 : Od7 = 0 : Od8 = 0 : Od9 = 0 : Od10 = 0 : Od11 = 0 : Od12 = 0
        Od13 = 0 : Od14 = 0 : Od15 = 0 : Od16 = 0 : Od17 = 0 : Od18 = 0 : Od19 = 0 : Od20 = 0 : Od21 = 0 : Od22 = 0 : Od23 = 0 : Od24 = 0 : Od25 = 0
        Od1A = "" : Od2A = "" : Od3A = "" : Od4A = "" : Od5A = "" : Od6A = "" : Od7A = "" : Od8A = "" : Od9A = "" : Od10A = "" : Od11A = "" : Od12A = ""
        Od13A = "" : Od14A = "" : Od15A = "" : Od16A = "" : Od17A = "" : Od18A = "" : Od19A = "" : Od20A = "" : Od21A = "" : Od22A = "" : Od23A = "" : Od24A = "" : Od25A = ""
        Dim Wysylamy_wolny As Date = Wolny_Do.Value
        Dim myThread As System.Threading.Thread
        Dim ConfigRemoteEP As System.Net.IPEndPoint
        Dim Kartoteka As String = "EB" ' nagłówek
        Dim Wolny_miesiac, Wolny_dzien, Wolny_suma, Kartoteka4, Kartoteka5, Kartoteka6, Kartoteka7, Kartoteka8, Kartoteka9, Kartoteka10 As String
        Dim CommandCode As String = "BB" ' kod rozkazu
        Dim CommandCode1, CommandCode2, CommandCode3, CommandCode4, CommandCode5, CommandCode6 As String
        Dim DataLength As String = "66"  'dł. ramki
        Dim Nr_pokoju As String = Dec_Hex(tempKtora.Text) 'adres pokoju dziesiętnie na szesnastkowy
        Dim Nr_linii As String = tempGS.Text
        Dim Rezerwa1 As String = "00" ' dane
        Dim Rezerwa2 As String = "00" ' dane
        Dim Znacznik_wolny As String = "55" ' dane
        Dim Wolny_rok As String = Mid(Wysylamy_wolny.Year, 3, 2) ' dane
        Wolny_miesiac = Mid(Wysylamy_wolny.Month + 100, 2, 2) ' dane
        Wolny_dzien = Mid(Wysylamy_wolny.Day + 100, 2, 2) ' dane
        ' The checksum byte is the decimal sum of the three fields, 24+7+5=36 in the example,
        ' passed to Dec_Hex.
        Wolny_suma = Dec_Hex(CDec(Mid(Wysylamy_wolny.Year, 3, 2)) + CDec(Mid(Wysylamy_wolny.Month + 100, 2, 2)) + CDec(Mid(Wysylamy_wolny.Day + 100, 2, 2))) ' dane
        Kartoteka4 = "00" ' dane
        Kartoteka5 = "00" ' dane
        Kartoteka6 = "00" ' dane
        Kartoteka7 = "00" ' dane
        Kartoteka8 = "00" ' dane
        Kartoteka9 = "00" ' dane
        Kartoteka10 = "00" ' dane
        CommandCode1 = "00" ' dane
        CommandCode2 = "00" ' dane
        CommandCode3 = "00" ' dane
        CommandCode4 = "00" ' dane
        CommandCode5 = "00" ' sum ccitt
        CommandCode6 = "00" ' sum ccitt
        LiczbaCCITTdoPoliczenia = Kartoteka + CommandCode + DataLength + Nr_pokoju + Nr_linii + Rezerwa1 + Rezerwa2 + Znacznik_wolny + Wolny_rok + Wolny_miesiac + Wolny_dzien + Wolny_suma + Kartoteka4 + Kartoteka5 + Kartoteka6 + Kartoteka7 + Kartoteka8 + Kartoteka9 + Kartoteka10 + CommandCode1 + CommandCode2 + CommandCode3 + CommandCode4 + CommandCode5 + CommandCode6
        ' The routine reads LiczbaCCITTdoPoliczenia and leaves the high and low checksum bytes in
        ' CRC_H and CRC_L. They fill the last two fields.
        Call LICZENIE_CCITT_ZALVANIX() : CommandCode5 = Dec_Hex(CRC_H) : CommandCode6 = Dec_Hex(CRC_L)
        Refresh()
        ' Each hex field becomes one character, 25 in all, in the same order used for the
        ' checksum.
        Dim CharToSend As String = Chr(Hex_Dec(Kartoteka)) + Chr(Hex_Dec(CommandCode)) + Chr(Hex_Dec(DataLength)) + Chr(Hex_Dec(Nr_pokoju)) + Chr(Hex_Dec(Nr_linii)) + Chr(Hex_Dec(Rezerwa1)) + Chr(Hex_Dec(Rezerwa2)) + Chr(Hex_Dec(Znacznik_wolny)) + Chr(Hex_Dec(Wolny_rok)) + Chr(Hex_Dec(Wolny_miesiac)) + Chr(Hex_Dec(Wolny_dzien)) + Chr(Hex_Dec(Wolny_suma)) + Chr(Hex_Dec(Kartoteka4)) + Chr(Hex_Dec(Kartoteka5)) + Chr(Hex_Dec(Kartoteka6)) + Chr(Hex_Dec(Kartoteka7)) + Chr(Hex_Dec(Kartoteka8)) + Chr(Hex_Dec(Kartoteka9)) + Chr(Hex_Dec(Kartoteka10)) + Chr(Hex_Dec(CommandCode1)) + Chr(Hex_Dec(CommandCode2)) + Chr(Hex_Dec(CommandCode3)) + Chr(Hex_Dec(CommandCode4)) + Chr(Hex_Dec(CommandCode5)) + Chr(Hex_Dec(CommandCode6))
        Przyszlo_LAN = ""
        ConfigRemoteEP = New System.Net.IPEndPoint(System.Net.IPAddress.Parse(tempIP.Text), CInt(tempPort.Text))
        myThread = New System.Threading.Thread(AddressOf Receivedata)
        myThread.IsBackground = True
        myThread.Start()
        Dim SendBytes As Byte() = System.Text.Encoding.Default.GetBytes(CharToSend)
        Client.Send(SendBytes, SendBytes.Length, ConfigRemoteEP)
        CzasStart = DateAndTime.Timer
        ' Timer counts seconds since midnight. The wait ends after 2 seconds, and the second
        ' condition also ends it if Timer wraps to 0 at midnight. DoEvents keeps the form
        ' responsive while polling.
        Do While CzasStart + 2 > DateAndTime.Timer And DateAndTime.Timer > CzasStart - 1
            System.Windows.Forms.Application.DoEvents()
            ' A reply is parsed only once at least 25 characters have arrived and the first byte
            ' is the EB header.
            If Len(Przyszlo_LAN) > 24 Then
                If Hex(Asc(Mid(Przyszlo_LAN, 1, 1))) = "EB" Then
                    Od1A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 1, 1))) : Od2A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 2, 1))) : Od3A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 3, 1)))
                    Od4A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 4, 1))) : Od5A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 5, 1))) : Od6A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 6, 1)))
                    Od7A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 7, 1))) : Od8A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 8, 1))) : Od9A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 9, 1)))
                    Od10A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 10, 1))) : Od11A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 11, 1))) : Od12A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 12, 1)))
                    Od13A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 13, 1))) : Od14A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 14, 1))) : Od15A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 15, 1)))
                    Od16A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 16, 1))) : Od17A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 17, 1))) : Od18A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 18, 1)))
                    Od19A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 19, 1))) : Od20A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 20, 1))) : Od21A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 21, 1)))
                    Od22A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 22, 1))) : Od23A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 23, 1))) : Od24A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 24, 1))) : Od25A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 25, 1)))
                    Od1 = Hex_Dec(Od1A) : Od2 = Hex_Dec(Od2A) : Od3 = Hex_Dec(Od3A) : Od4 = Hex_Dec(Od4A) : Od5 = Hex_Dec(Od5A) : Od6 = Hex_Dec(Od6A) : Od7 = Hex_Dec(Od7A) : Od8 = Hex_Dec(Od8A) : Od9 = Hex_Dec(Od9A) : Od10 = Hex_Dec(Od10A) : Od11 = Hex_Dec(Od11A) : Od12 = Hex_Dec(Od12A)
                    Od13 = Hex_Dec(Od13A) : Od14 = Hex_Dec(Od14A) : Od15 = Hex_Dec(Od15A) : Od16 = Hex_Dec(Od16A) : Od17 = Hex_Dec(Od17A) : Od18 = Hex_Dec(Od18A) : Od19 = Hex_Dec(Od19A) : Od20 = Hex_Dec(Od20A) : Od21 = Hex_Dec(Od21A) : Od22 = Hex_Dec(Od22A) : Od23 = Hex_Dec(Od23A) : Od24 = Hex_Dec(Od24A)
                    Od25 = Hex_Dec(Od25A)
                    ' The checksum is recomputed over reply bytes 1–23, with "0000" standing in
                    ' for bytes 24–25 as on sending. CRC_H and CRC_L now hold the value to
                    ' compare.
                    LiczbaCCITTdoPoliczenia = Od1A + Od2A + Od3A + Od4A + Od5A + Od6A + Od7A + Od8A + Od9A + Od10A + Od11A + Od12A + Od13A + Od14A + Od15A + Od16A + Od17A + Od18A + Od19A + Od20A + Od21A + Od22A + Od23A + "0000"
                    Call LICZENIE_CCITT_ZALVANIX()
                    Exit Do
                End If
            End If
        Loop
        ' A matching checksum, or running out of retries, ends the attempts. A timeout with no
        ' reply also reaches this test.
        If Od24A + Od25A = Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then GoTo wyszedl1
        If Proby = 0 Then GoTo wyszedl1
        ' The progress bar shows the attempts used so far, from 1 up to 4. There is a half-second
        ' pause before resending.
        Proby = Proby - 1 : Tasma.Value = Tasma.Maximum - Proby : Sleep(500) : GoTo restart
wyszedl1:
        Tasma.Value = 0
        If Od24A + Od25A = Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then
            ' The fifth reply byte carries the status. AA means done and EE means regulation is
            ' off for the room. Any other value with a valid checksum shows no message.
            If Od5A = "AA" Then
                MsgBox("polecenie wykonane", vbInformation, "Zalvanix") : txtTemperatura.Text = "polecenie wykonane"
            ElseIf Od5A = "EE" Then
                MsgBox("proszę włączyć regulację temperatury dla tego pokoju", vbCritical, "Zalvanix") : txtTemperatura.Text = "proszę włączyć regulację temperatury dla tego pokoju"
            End If
        Else : MsgBox("błąd - proszę powtórzyć", vbCritical, "Zalvanix") : txtTemperatura.Text = "błąd - proszę powtórzyć"
        End If
    End Sub

End Class
