' Queries a room controller over UDP and shows whether the selected room is free, and until when,
' or why it cannot say. The click handler builds a fixed 25-byte request frame with a CRC checksum
' and starts the Receivedata thread. It then sends the frame and polls the shared Przyszlo_LAN
' string until a reply arrives or two seconds pass. A reply counts only when its own trailing
' checksum matches. Failed attempts are retried with a progress bar, and the byte flags of the
' accepted reply pick the message shown.
Imports System.Net
Imports System.Threading
Imports System.Net.Sockets

Partial Public Class Rezerwacje
    Inherits System.Windows.Forms.Form


    '---------------------------------------------------------------------------------
    Private Sub Klawisz_sprawdz_wolny_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Klawisz_sprawdz_wolny.Click
        ' With errors suppressed, a bad port or IP text does not throw; failures surface only
        ' through Err.Number after the send.
        On Error Resume Next
        Dim licznik As Integer
        Dim dane1() As Byte

        Dim Start_telegramu As String
        Dim nr_kanału As String
        Dim Kod_H As String
        Dim Kod_L As String
        Dim Suma_H As String
        Dim Suma_L As String
        Dim ramka As String

        Dim pom1 As String
        Dim pom2 As String
        Dim pom3 As String
        Dim pom4 As String
        Dim pom5 As String

        Dim Pole1, Pole2, Pole3, Pole4, Pole5, Pole6, Pole7, Pole8, Pole9, Pole10 As String
        Dim Pole11, Pole12, Pole13, Pole14 As String

        ' An empty room field stops here before any socket work, since the room number becomes the
        ' channel byte of the frame.
        If Len(tempKtora.Text) = 0 Then MsgBox("proszę wskazać pokój", MsgBoxStyle.Critical, "Zalvanix") : Exit Sub
        txtTemperatura.Text = ""

        ' The client is rebuilt on each click and bound locally to the same port number that is
        ' used as the remote port.
        Client.Close() : Client = New UdpClient(CInt(tempPort.Text))

        ' Counting down from 4 gives five sends in all: four failures decrement to 0 and fill the
        ' bar to its maximum of 4, and a fifth failure exits the loop.
        licznik = 4
        Tasma.Maximum = 4
        Tasma.Value = 0

        Do
            ' The shared reply fields are cleared on every attempt, so bytes from an earlier reply
            ' cannot pass this attempt's checksum test.
            Od1 = 0 : Od2 = 0 : Od3 = 0 : Od4 = 0 : Od5 = 0 : Od6 = 0 : Od7 = 0 : Od8 = 0 : Od9 = 0 : Od10 = 0
            Od11 = 0 : Od12 = 0 : Od13 = 0 : Od14 = 0 : Od15 = 0 : Od16 = 0 : Od17 = 0 : Od18 = 0 : Od19 = 0 : Od20 = 0
            Od21 = 0 : Od22 = 0 : Od23 = 0 : Od24 = 0 : Od25 = 0

            Od1A = "" : Od2A = "" : Od3A = "" : Od4A = "" : Od5A = "" : Od6A = "" : Od7A = "" : Od8A = "" : Od9A = "" : Od10A = ""
            Od11A = "" : Od12A = "" : Od13A = "" : Od14A = "" : Od15A = "" : Od16A = "" : Od17A = "" : Od18A = "" : Od19A = "" : Od20A = ""
            Od21A = "" : Od22A = "" : Od23A = "" : Od24A = "" : Od25A = ""


            Start_telegramu = "EB"
            Kod_H = "BB"
            Kod_L = "67"
            nr_kanału = Dec_Hex(tempKtora.Text)

            ' The byte taken from tempGS is used as hex text, so Hex_Dec later turns it into the
            ' raw byte value.
            pom1 = tempGS.Text
            pom2 = "00"
            pom3 = "00"
            pom4 = "00"
            pom5 = "00"

            Pole1 = "00" : Pole2 = "00" : Pole3 = "00" : Pole4 = "00" : Pole5 = "00"
            Pole6 = "00" : Pole7 = "00" : Pole8 = "00" : Pole9 = "00" : Pole10 = "00"
            Pole11 = "00" : Pole12 = "00" : Pole13 = "00" : Pole14 = "00"
            Suma_H = "00" : Suma_L = "00"

            ' The checksum is computed over the full 25-byte hex string with both checksum bytes
            ' set to "00", and the result is read back from CRC_H and CRC_L.
            LiczbaCCITTdoPoliczenia = Start_telegramu + Kod_H + Kod_L + nr_kanału + pom1 + pom2 + pom3 + pom4 + pom5 + Pole1 + Pole2 + Pole3 + Pole4 + Pole5 + Pole6 + Pole7 + Pole8 + Pole9 + Pole10 + Pole11 + Pole12 + Pole13 + Pole14 + Suma_H + Suma_L

            LICZENIE_CCITT_ZALVANIX()

            Suma_H = Dec_Hex(CRC_H)
            Suma_L = Dec_Hex(CRC_L)

            Refresh()

            ' Each two-digit hex field becomes one character, so the frame is 25 characters long
            ' and Encoding.Default below yields one byte per character.
            ramka = Chr(Hex_Dec(Start_telegramu)) + Chr(Hex_Dec(Kod_H)) + Chr(Hex_Dec(Kod_L)) + Chr(Hex_Dec(nr_kanału)) + Chr(Hex_Dec(pom1)) + Chr(Hex_Dec(pom2)) + Chr(Hex_Dec(pom3)) + Chr(Hex_Dec(pom4)) + Chr(Hex_Dec(pom5)) + Chr(Hex_Dec(Pole1)) + Chr(Hex_Dec(Pole2)) + Chr(Hex_Dec(Pole3)) + Chr(Hex_Dec(Pole4)) + Chr(Hex_Dec(Pole5)) + Chr(Hex_Dec(Pole6)) + Chr(Hex_Dec(Pole7)) + Chr(Hex_Dec(Pole8)) + Chr(Hex_Dec(Pole9)) + Chr(Hex_Dec(Pole10)) + Chr(Hex_Dec(Pole11)) + Chr(Hex_Dec(Pole12)) + Chr(Hex_Dec(Pole13)) + Chr(Hex_Dec(Pole14)) + Chr(Hex_Dec(Suma_H)) + Chr(Hex_Dec(Suma_L))

            ' The buffer is emptied before the receive thread starts, so only data that arrives
            ' after this send can satisfy the wait loop.
            Przyszlo_LAN = ""
            Err.Clear()
            Dim pZALVANIX As New IPEndPoint(IPAddress.Parse(tempIP.Text), CInt(tempPort.Text))

            Dim t As New Thread(AddressOf Receivedata)
            t.IsBackground = True
            t.Start()

            dane1 = System.Text.Encoding.Default.GetBytes(ramka)
            Client.Send(dane1, dane1.Length, pZALVANIX)
            ' A parse or send error ends the attempts; the reply check after the loop then reports
            ' the error.
            If Err.Number <> 0 Then Exit Do

            CzasStart = DateAndTime.Timer
            ' The wait lasts up to 2 seconds. The second condition also ends it if Timer jumps
            ' back by more than a second, as it does at midnight.
            Do While CzasStart + 2 > DateAndTime.Timer And DateAndTime.Timer > CzasStart - 1
                Application.DoEvents()
                ' A reply is accepted only when at least 25 characters are buffered and the first
                ' byte is 0xEB, the same start byte as the request.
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

                        ' Every byte is kept both as hex text (OdNA) and as a number (OdN) in the
                        ' form's shared fields.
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

                        ' The reply checksum is recomputed over bytes 1 to 23 with "0000" in place
                        ' of bytes 24 and 25, the same way as the outgoing frame, so it can be
                        ' compared with the received pair.
                        LiczbaCCITTdoPoliczenia = Od1A + Od2A + Od3A + Od4A + Od5A + Od6A + Od7A + Od8A + Od9A + Od10A + Od11A + Od12A + Od13A + Od14A + Od15A + Od16A + Od17A + Od18A + Od19A + Od20A + Od21A + Od22A + Od23A + "0000"
                        LICZENIE_CCITT_ZALVANIX()

                        Exit Do
                    End If
                End If
            Loop

            ' A match ends the retries. Otherwise the handler waits 500 ms and sends the frame
            ' again.
            If Od24A + Od25A = Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then
                Exit Do
            Else
                If licznik = 0 Then Exit Do
                licznik = licznik - 1

                ' After each failure the bar moves one step: with licznik at 3 it shows 1 of 4.
                Tasma.Value = Tasma.Maximum - licznik

                Sleep(500)
            End If
        Loop

        Tasma.Value = 0
        ' No valid reply after the attempts, or a failed send, is an error, not a room state.
        If Od24A + Od25A <> Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then MsgBox("błąd - proszę powtórzyć", MsgBoxStyle.Critical, "Zalvanix") : txtTemperatura.Text = "błąd - proszę powtórzyć" : Exit Sub

        ' Byte 7 must be 0x55 for the reply to carry room status; any other value is shown as the
        ' function not being enabled for the room.
        If Od7A = "55" Then
            ' Bytes 8 to 10 are printed as their hex digits after "20", so a byte of 0x12 appears
            ' as "12". Byte 11 values other than 0xAA or 0xEE show no message and leave the text
            ' box empty.
            If Od11A = "AA" Then
                MsgBox("pokój wolny do:  20" + Od8A + "-" + Od9A + "-" + Od10A, MsgBoxStyle.Information, "Zalvanix")
                txtTemperatura.Text = "pokój wolny do:  20" + Od8A + "-" + Od9A + "-" + Od10A
            ElseIf Od11A = "EE" Then
                MsgBox("regulacja temperatury dla tego pokoju jest wyłączona - proszę włączyć z zakładce Konfiguracja", MsgBoxStyle.Critical, "Zalvanix")
                txtTemperatura.Text = "regulacja temperatury dla tego pokoju jest wyłączona - proszę włączyć z zakładce Konfiguracja"
            End If
        Else
            MsgBox("funkcja nie jest włączona dla tego pokoju", MsgBoxStyle.Critical, "Zalvanix")
            txtTemperatura.Text = "funkcja nie jest włączona dla tego pokoju"
        End If

    End Sub
End Class
