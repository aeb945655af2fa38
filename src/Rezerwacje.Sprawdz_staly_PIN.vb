Imports ADODB
Partial Public Class Rezerwacje
    Inherits System.Windows.Forms.Form


    Private Sub Klawisz_PIN_staly_sprawdz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_PIN_staly_sprawdz.Click
        ' A failing statement is skipped rather than stopping the check; an unparsable IP or port,
        ' a failed send or no valid reply is reported as a failure, not as a verdict on the PIN.
        On Error Resume Next
        Dim ClientRec As Net.IPEndPoint
        Dim T As System.Threading.Thread
        Dim SendB() As Byte
        Dim W As Integer
        ' Only the first four characters are sent, as two pairs of two, one pair per frame field.
        If Len(stalyPIN.Text) < 4 Then
            MsgBox("brak kodu PIN", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If
        ' A yellow selection colour on the grid is the only sign that a locker was chosen.
        If Tabela_PIN_staly.RowsDefaultCellStyle.SelectionBackColor <> Color.Yellow Then
            MsgBox("prosze zaznaczyć skrytkę", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If
        Dim Strefy As String = ""
        ' Each group "00" to "07" sets exactly one bit of the zone byte, e.g. "03" gives 00001000.
        ' Any other text leaves Strefy empty.
        If stalyGS.Text = "00" Then
            Strefy = Przeksztalcenie_Bity_na_Hex("00000001")
        ElseIf stalyGS.Text = "01" Then
            Strefy = Przeksztalcenie_Bity_na_Hex("00000010")
        ElseIf stalyGS.Text = "02" Then
            Strefy = Przeksztalcenie_Bity_na_Hex("00000100")
        ElseIf stalyGS.Text = "03" Then
            Strefy = Przeksztalcenie_Bity_na_Hex("00001000")
        ElseIf stalyGS.Text = "04" Then
            Strefy = Przeksztalcenie_Bity_na_Hex("00010000")
        ElseIf stalyGS.Text = "05" Then
            Strefy = Przeksztalcenie_Bity_na_Hex("00100000")
        ElseIf stalyGS.Text = "06" Then
            Strefy = Przeksztalcenie_Bity_na_Hex("01000000")
        ElseIf stalyGS.Text = "07" Then
            Strefy = Przeksztalcenie_Bity_na_Hex("10000000")
        End If
        Client.Close()
        ' The local socket is bound to the same port number the controller is addressed on.
        Client = New Net.Sockets.UdpClient(CInt(stalyPort.Text))
        ' W = 1 allows one resend after the first attempt.
        W = 1
1:
        ' The retry jumps back here, so every reply field is cleared before each attempt.
        ' Otherwise a previous attempt's checksum fields could be compared again.
        Od1 = 0 'administrator
        Od2 = 0 'art. 132
        Od3 = 0 'art. 12
        Od4 = 0 'kolejnosc
        Od5 = 0 'art 131
        Od6 = 0 'rok
        Od7 = 0 'miesiac
        Od8 = 0 'dzien miesiaca
        Od9 = 0 'liczba dni
        Od10 = 0 'PIN: 2
        Od11 = 0 'PIN: 3
        Od12 = 0 'godzina rozpoczecia
        Od13 = 0 'minuta rozpoczecia
        Od14 = 0 'sekunda rozpoczecia
        Od15 = 0 'godzina wygasniecia
        Od16 = 0 'minuta wygasniecia
        Od17 = 0 'sekunda wygasniecia
        Od18 = 0 'godzina alarmu
        Od19 = 0 'minuta alarmu
        Od20 = 0 'sekunda alarmu
        Od21 = 0 'adres DO
        Od22 = 0 'adres Z
        Od23 = 0 'status
        Od24 = 0 'klucz (CRC)
        Od25 = 0 'klucz (CRC)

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
        Dim Wy1 As String = "EB"
        Dim Wy2 As String = "BB"
        Dim Wy3 As String = "6A"
        Dim Wy4 As String = Dec_Hex(stalyKtora.Text)
        Dim Wy5 As String = "99"
        Dim Wy6 As String = "12"
        Dim Wy7 As String = "31"
        Dim Wy8 As String = "00"
        Dim Wy9 As String = Mid(stalyPIN.Text, 1, 2)
        Dim Wy10 As String = Mid(stalyPIN.Text, 3, 2)
        Dim Wy11 As String = Strefy
        Dim Wy12 As String = "00" 'godzina start
        Dim Wy13 As String = "00" 'minuta start
        Dim Wy14 As String = "00" 'sekunda start
        Dim Wy15 As String = "00" 'godzina powinna wyjsc z pokoju
        Dim Wy16 As String = "00" 'minuta powinna wyjsc z pokoju
        Dim Wy17 As String = "00" 'sekunda powinna wyjsc z pokoju
        Dim Wy18 As String = "00" 'godzina Alarm wyjscia awaryjnego
        Dim Wy19 As String = "00" 'minuta Alarm wyjscia awaryjnego
        Dim Wy20 As String = "00" 'sekunda Alarm wyjscia awaryjnego
        Dim Wy21 As String = "00" 'adresacja do
        Dim Wy22 As String = "00" 'adresacja z
        Dim Wy23 As String = "00" 'status
        Dim Wy24 As String = "00" 'CRC
        Dim Wy25 As String = "00" 'CRC

        ' The checksum covers all 25 fields as hex text, with the two checksum fields still "00".
        ' Wy24 and Wy25 are overwritten only afterwards.
        LiczbaCCITTdoPoliczenia = Wy1 & Wy2 & Wy3 & Wy4 & Wy5 & Wy6 & Wy7 & Wy8 & Wy9 & Wy10 & Wy11 & Wy12 & Wy13 & Wy14 & Wy15 & Wy16 & Wy17 & Wy18 & Wy19 & Wy20 & Wy21 & Wy22 & Wy23 & Wy24 & Wy25
        LICZENIE_CCITT_ZALVANIX()
        Wy24 = Dec_Hex(CRC_H) 'CRC
        Wy25 = Dec_Hex(CRC_L) 'CRC
        Me.Refresh()
        ' Each two-hex field becomes one character, so the frame is 25 characters.
        ' Encoding.Default must map each one back to a single byte for the datagram to be 25
        ' bytes.
        Dim GG As String = Chr(Hex_Dec(Wy1)) & Chr(Hex_Dec(Wy2)) & Chr(Hex_Dec(Wy3)) & Chr(Hex_Dec(Wy4)) & Chr(Hex_Dec(Wy5)) & Chr(Hex_Dec(Wy6)) & Chr(Hex_Dec(Wy7)) & Chr(Hex_Dec(Wy8)) & Chr(Hex_Dec(Wy9)) & Chr(Hex_Dec(Wy10)) & Chr(Hex_Dec(Wy11)) & Chr(Hex_Dec(Wy12)) & Chr(Hex_Dec(Wy13)) & Chr(Hex_Dec(Wy14)) & Chr(Hex_Dec(Wy15)) & Chr(Hex_Dec(Wy16)) & Chr(Hex_Dec(Wy17)) & Chr(Hex_Dec(Wy18)) & Chr(Hex_Dec(Wy19)) & Chr(Hex_Dec(Wy20)) & Chr(Hex_Dec(Wy21)) & Chr(Hex_Dec(Wy22)) & Chr(Hex_Dec(Wy23)) & Chr(Hex_Dec(Wy24)) & Chr(Hex_Dec(Wy25))
        Przyszlo_LAN = ""
        Err.Clear()
        ClientRec = New Net.IPEndPoint(Net.IPAddress.Parse(stalyIP.Text) _
                                               , CInt(stalyPort.Text))
        T = New System.Threading.Thread(AddressOf Receivedata)
        T.IsBackground = True
        T.Start()
        SendB = System.Text.Encoding.Default.GetBytes(GG)
        Client.Send(SendB, SendB.Length, ClientRec)
        If Err.Number <> 0 Then MsgBox("polecenie nie zostało wykonane", MsgBoxStyle.Critical, "Zalvanix") : Exit Sub
        ' Timer counts seconds since midnight and CzasStart is Int32, so the start is rounded. The
        ' wait is about three seconds, give or take half a second.
        CzasStart = DateAndTime.Timer
        While CzasStart + 3 > DateAndTime.Timer And DateAndTime.Timer > CzasStart - 1 'sprawdza czy jest odpowiedz
            Application.DoEvents()
            ' Only a reply of at least 25 characters whose first byte is EB, the same first byte
            ' as the sent frame, is parsed.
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

                    ' The reply checksum covers fields 1 to 23 plus "0000" in place of the two
                    ' checksum fields. This matches how the sent frame's checksum was computed
                    ' with Wy24 and Wy25 set to "00".
                    LiczbaCCITTdoPoliczenia = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A & Od21A & Od22A & Od23A & "0000"
                    LICZENIE_CCITT_ZALVANIX()
                    Exit While
                End If
            End If
        End While
        Me.Refresh()
        ' A matching checksum goes straight to the PIN check. On a mismatch with W still 1, it
        ' waits 500 ms and resends from label 1. With W at 0, the check has failed.
        If Od24A & Od25A = (Dec_Hex(CRC_H) & Dec_Hex(CRC_L)) Then
        Else
            If W = 0 Then
                MsgBox("polecenie nie zostało wykonane", MsgBoxStyle.Critical, "Zalvanix") : Exit Sub
            Else
                W -= 1
                Sleep(500)
                GoTo 1
            End If
        End If
        ' The PIN opens only if the reply carries 99, 12, 31 in fields 6 to 8, the same values
        ' sent in Wy6 to Wy8, and fields 10 and 11 together equal the four PIN characters sent. The
        ' reply holds the PIN one field later than the sent frame, which puts it in fields 9 and 10.
        If ((Od6A & Od7A & Od8A) = "991231" And (Od10A & Od11A = Mid(stalyPIN.Text, 1, 4))) Then
            MsgBox("PIN otwiera przejście", MsgBoxStyle.Information, "Zalvanix")
        Else
            MsgBox("PIN nie otwiera przejścia", MsgBoxStyle.Critical, "Zalvanix")
        End If
    End Sub
End Class
