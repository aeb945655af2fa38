' Sets the clock of a device reached over UDP to the PC's local time and shows the result in
' txt_Test_Polaczenia. Ustawianie_czasu builds a 25-byte frame with the time fields in BCD. It
' adds a checksum: LICZENIE_CCITT_ELARM reads the shared LiczbaCCITTdoPoliczenia and writes CRC_H
' and CRC_L. The frame goes to AdresBR:PortBR, and a Receivedata thread runs while the method
' polls Przyszlo_LAN. A reply counts as success when its last two bytes match a checksum
' recomputed over its first 23 bytes; otherwise the whole exchange is tried once more.
Partial Public Class Karty
    Inherits System.Windows.Forms.Form

    '--- ustawianie czasu zegara


    Private Sub Ustawianie_czasu()
        ' Any runtime error is skipped and execution goes on with the next statement, so the
        ' method still reaches a status update.
        On Error Resume Next

        txt_Test_Polaczenia.BackColor = Color.White
        txt_Test_Polaczenia.Text = "proszę czekać"
        ' Repaints at once, because the UI thread stays busy in this method until the first
        ' DoEvents call.
        Me.Refresh()

        Client.Close()
        ' The shared socket is rebound to local port PortBR, the same number used as the
        ' destination port below.
        Client = New Net.Sockets.UdpClient(CInt(PortBR))

        Dim ile_razy_szukac As Integer

        ' The loop runs from 1 down to 0, so there are two attempts and i = 0 marks the last one.
        ile_razy_szukac = 1

        Dim dane As Byte()

        For i As Integer = ile_razy_szukac To 0 Step -1
            ' The reply fields are cleared on each attempt, so a previous attempt's bytes, above
            ' all Od24A and Od25A, cannot reach the checksum comparison below.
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

            Dim czas As DateTime = System.DateTime.Now

            Dim EB As String = "EB" 'hex
            Dim BB As String = "BB" 'hex
            Dim adres_0 As String = "51" 'hex
            Dim adres_1 As String = "00" 'hex
            ' Adding 100 and taking two characters zero-pads the value: 7 s gives 107 and then
            ' "07". These decimal digits are later read as hex, so 45 s is sent as byte 0x45,
            ' which is BCD.
            Dim Sekundy As String = Mid(czas.Second + 100, 2, 2)
            Dim Minuty As String = Mid(czas.Minute + 100, 2, 2)
            Dim Godzina As String = Mid(czas.Hour + 100, 2, 2)
            Dim DzienTygodnia As String = Mid(czas.DayOfWeek + 100, 2, 2)
            Dim DzienMiesiaca As String = Mid(czas.Day + 100, 2, 2)
            Dim Miesiac As String = Mid(czas.Month + 100, 2, 2)
            ' Takes the last two digits of the four-digit year, which are also sent as BCD.
            Dim Rok As String = Mid(czas.Year, 3, 2)
            Dim Sektor As String = "00"
            Dim Sekcja As String = "00"
            Dim SwT As String = "00"
            Dim SwC As String = "00"
            Dim SwS As String = "00"
            Dim SwP As String = "00"
            Dim Przycisk As String = "00"
            Dim ID_karty_hex As String = "00"
            Dim StO As String = "00"
            Dim StS As String = "00"
            Dim BrS As String = "00"
            Dim Data As String = "00"
            ' CS1 and CS2 start as "00", so the checksum covers the frame with both checksum bytes
            ' zeroed; they are overwritten once it is known.
            Dim CS1 As String = "00"
            Dim CS2 As String = "00"

            LiczbaCCITTdoPoliczenia = EB + BB + adres_0 + adres_1 + Sekundy + Minuty + Godzina + DzienTygodnia + DzienMiesiaca + Miesiac + Rok + Sektor + Sekcja + SwT + SwC + SwS + SwP + Przycisk + ID_karty_hex + StO + StS + BrS + Data + CS1 + CS2
            LICZENIE_CCITT_ELARM()

            CS1 = Dec_Hex(CRC_H)
            CS2 = Dec_Hex(CRC_L)
            Me.Refresh()

            ' Each two-digit hex field becomes one character, giving 25 in all: EB BB, two address
            ' bytes, seven time bytes, twelve zero bytes and the two checksum bytes.
            Dim Polecenie_LAN As String = Chr(Hex_Dec(EB)) & Chr(Hex_Dec(BB)) & Chr(Hex_Dec(adres_0)) & Chr(Hex_Dec(adres_1)) & Chr(Hex_Dec(Sekundy)) & Chr(Hex_Dec(Minuty)) & Chr(Hex_Dec(Godzina)) & Chr(Hex_Dec(DzienTygodnia)) & Chr(Hex_Dec(DzienMiesiaca)) & Chr(Hex_Dec(Miesiac)) & Chr(Hex_Dec(Rok)) & Chr(Hex_Dec(Sektor)) & Chr(Hex_Dec(Sekcja)) & Chr(Hex_Dec(SwT)) & Chr(Hex_Dec(SwC)) & Chr(Hex_Dec(SwS)) & Chr(Hex_Dec(SwP)) & Chr(Hex_Dec(Przycisk)) & Chr(Hex_Dec(ID_karty_hex)) & Chr(Hex_Dec(StO)) & Chr(Hex_Dec(StS)) & Chr(Hex_Dec(BrS)) & Chr(Hex_Dec(Data)) & Chr(Hex_Dec(CS1)) & Chr(Hex_Dec(CS2))

            Dim tr_ReceiveData As Threading.Thread
            Dim myEndpoint As Net.IPEndPoint

            ' Cleared before the receiver thread starts, so only text that arrives after this
            ' point can be taken for a reply.
            Przyszlo_LAN = ""
            myEndpoint = New Net.IPEndPoint(Net.IPAddress.Parse(AdresBR), CInt(PortBR))
            tr_ReceiveData = New Threading.Thread(AddressOf Receivedata)
            tr_ReceiveData.IsBackground = True
            tr_ReceiveData.Start()
            dane = System.Text.Encoding.Default.GetBytes(Polecenie_LAN)
            Client.Send(dane, dane.Length, myEndpoint)

            ' Timer counts seconds since midnight. CzasStart is rounded to a whole second, so the
            ' wait lasts about 2.5 to 3.5 s; it ends early when Timer wraps to 0.
            CzasStart = CInt(DateAndTime.Timer)
            Do While (CzasStart + 3 > DateAndTime.Timer) And DateAndTime.Timer > CzasStart - 1
                ' Lets the form process its messages during this busy wait.
                Application.DoEvents()
                ' A reply is accepted only when it holds at least 25 characters and starts with
                ' byte EB. Anything else is polled again until the timeout.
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

                        ' Recomputes the checksum over the reply's first 23 bytes with both
                        ' checksum positions set to zero, the same way the outgoing frame was
                        ' checksummed.
                        LiczbaCCITTdoPoliczenia = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A & Od21A & Od22A & Od23A & "0000"

                        LICZENIE_CCITT_ELARM()

                        Exit Do
                    End If
                End If
            Loop

            ' Counts as success only when the reply's last two bytes equal the checksum just
            ' computed.
            If Od24A & Od25A = Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then
                txt_Test_Polaczenia.Text = "czas ustawiony"
                txt_Test_Polaczenia.BackColor = Color.YellowGreen
                Me.Refresh()
                Exit For
            Else
                ' A failure on the first attempt falls through to the pause and a retry; only a
                ' failure on the second attempt shows "brak połączenia".
                If i = 0 Then
                    txt_Test_Polaczenia.Text = "brak połączenia"
                    txt_Test_Polaczenia.BackColor = Color.Red
                    Me.Refresh()
                    Exit For
                End If
            End If

            ' Reached only after a failed first attempt, because both other outcomes leave the
            ' loop.
            Sleep(500)
        Next

    End Sub

    '*********************************************************  ustawianie czasu zegara Koniec
End Class
