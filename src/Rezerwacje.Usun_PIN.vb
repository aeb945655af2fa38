' Builds a 25-byte command frame from the reservation end and start dates, their doba hours, a
' two-byte PIN, a target number and a one-bit group mask. It appends a 16-bit CRC, sends the frame
' by UDP and waits up to three seconds for a 25-byte reply whose CRC it checks, resending once on
' failure. Receivedata runs on a background thread and passes the reply back through the shared
' Przyszlo_LAN field, which the click handler polls. LICZENIE_CCITT_ZALVANIX reads its input from
' the shared LiczbaCCITTdoPoliczenia and leaves its result in CRC_H and CRC_L, so callers set the
' input first and read both outputs before the next call.
Imports System.Data
Imports System.Data.OleDb
Imports System.Threading
Imports ADODB
Imports System.Net
Imports System.Net.Sockets
Partial Public Class Rezerwacje
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reports success only when a reply arrives whose trailing two bytes match the CRC recomputed
    ''' over it; the UDP client and the reply fields are form state shared with Receivedata.
    ''' </summary>
    Private Sub Klawisz_usun_PIN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_usun_PIN.Click
        ' A failing statement, such as CInt on a non-numeric port or IPAddress.Parse on a
        ' malformed address, is skipped and execution continues with the next one.
        On Error Resume Next
        ' The start and end dates and their doba hours are checked. When one is missing, every
        ' date and PIN field is cleared so that no partial entry is left behind.
        If Len(Rezerwacja_OD.Text) < 5 Or Len(Rezerwacja_DO.Text) < 5 Or Len(txtDobaOD.Text) < 1 Or Len(txtDobaDO.Text) < 1 Then
            MsgBox("proszę wskazać pierwszy dzień rezerwacji", MsgBoxStyle.Critical, "Zalvanix")
            Rezerwacja_Kod_PIN.Text = ""
            Rezerwacja_ilosc_dni.Text = ""
            Rezerwacja_OD.Text = ""
            txtDobaOD.Text = ""
            Rezerwacja_DO.Text = ""
            txtDobaDO.Text = ""
            Exit Sub
        End If

        ' Port and IP are checked only for being non-empty; their format is not checked here.
        If Len(texPort.Text) < 1 Then
            MsgBox("nie został określony port", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If
        If Len(texIP.Text) < 1 Then
            MsgBox("nie został określony adres IP", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If

        Dim wysylane As String = ""
        ' Values 00 to 07 select one bit of a one-hot mask, e.g. 03 gives 00001000 with bit 3 set;
        ' any other value leaves wysylane empty.
        If texGS.Text = "00" Then
            wysylane = Przeksztalcenie_Bity_na_Hex("00000001")
        Else
            If texGS.Text = "01" Then
                wysylane = Przeksztalcenie_Bity_na_Hex("00000010")
            Else
                If texGS.Text = "02" Then
                    wysylane = Przeksztalcenie_Bity_na_Hex("00000100")
                Else
                    If texGS.Text = "03" Then
                        wysylane = Przeksztalcenie_Bity_na_Hex("00001000")
                    Else
                        If texGS.Text = "04" Then
                            wysylane = Przeksztalcenie_Bity_na_Hex("00010000")
                        Else
                            If texGS.Text = "05" Then
                                wysylane = Przeksztalcenie_Bity_na_Hex("00100000")
                            Else
                                If texGS.Text = "06" Then
                                    wysylane = Przeksztalcenie_Bity_na_Hex("01000000")
                                Else
                                    If texGS.Text = "07" Then
                                        wysylane = Przeksztalcenie_Bity_na_Hex("10000000")
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' The shared client is closed and rebound to a local port equal to the entered port, so
        ' the reply is expected on the same port number the command is sent to.
        Client.Close()
        Client = New UdpClient(CInt(texPort.Text))


        ' ile_razy is set above label 10, so the GoTo below does not reset it and the frame is
        ' sent at most twice.
        Dim ile_razy As Integer = 1
10:     Od1 = 0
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

        ' Clearing the reply copies on every attempt stops a reply from an earlier attempt from
        ' passing the CRC check below.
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


        ' Frame layout, as 25 two-character hex fields: header EB BB 69, target number from
        ' texKtora, end year, month, day and doba, two PIN halves, group mask, start year, month,
        ' day and doba, eight zero fields, then two CRC fields.
        Dim bajt1 As String = "EB"
        Dim bajt2 As String = "BB"
        Dim bajt3 As String = "69"
        Dim bajt4 As String = Dec_Hex(texKtora.Text)

        ' Dates are read by position as in a yyyy-mm-dd text: characters 3-4 give the two-digit
        ' year, 6-7 the month and 9-10 the day, and these digit pairs are later converted like hex
        ' pairs.
        Dim MCU_rok_do As String = Mid(Rezerwacja_DO.Text, 3, 2)
        Dim MCU_miesiac_do As String = Mid(Rezerwacja_DO.Text, 6, 2)
        Dim MCU_dzien_do As String = Mid(Rezerwacja_DO.Text, 9, 2)
        Dim MCU_DOBA_do As String = txtDobaDO.Text


        ' The PIN is split into its first and second pair of characters, so a four-character PIN
        ' becomes two bytes.
        Dim bajt5 As String = Mid(Rezerwacja_Kod_PIN.Text, 1, 2)
        Dim bajt6 As String = Mid(Rezerwacja_Kod_PIN.Text, 3, 2)
        Dim bajt7 As String = wysylane

        Dim bajt8 As String = Mid(Rezerwacja_OD.Text, 3, 2) 'wysylę numer roku
        Dim bajt9 As String = Mid(Rezerwacja_OD.Text, 6, 2) 'wysylę numer miesiąca
        Dim bajt10 As String = Mid(Rezerwacja_OD.Text, 9, 2) 'wysylę numer dnia


        Dim MCU_DOBA_od As String = txtDobaOD.Text
        Dim bajt11 As String = "00"
        Dim bajt12 As String = "00"
        Dim bajt13 As String = "00"
        Dim bajt14 As String = "00"
        Dim bajt15 As String = "00"
        Dim bajt16 As String = "00"
        Dim bajt17 As String = "00"
        Dim bajt18 As String = "00"
        Dim bajt19 As String = "00"
        Dim bajt20 As String = "00"

        ' bajt19 and bajt20 are still 00 here because the CRC routine shifts the whole message
        ' through its register, and two trailing zero bytes are needed to push the last data bits
        ' through.
        LiczbaCCITTdoPoliczenia = bajt1 & bajt2 & bajt3 & bajt4 & MCU_rok_do & MCU_miesiac_do & MCU_dzien_do & MCU_DOBA_do & bajt5 & bajt6 & bajt7 & bajt8 & bajt9 & bajt10 & MCU_DOBA_od & bajt11 & bajt12 & bajt13 & bajt14 & bajt15 & bajt16 & bajt17 & bajt18 & bajt19 & bajt20

        LICZENIE_CCITT_ZALVANIX()
        ' The computed CRC replaces the two zero fields, high byte first.
        bajt19 = Dec_Hex(CRC_H)
        bajt20 = Dec_Hex(CRC_L)

        Me.Refresh()

        ' Each two-character field goes through Hex_Dec and Chr, giving one character per byte in
        ' the 25-character payload.
        Dim linia_do_przeslania As String = Chr(Hex_Dec(bajt1)) & Chr(Hex_Dec(bajt2)) & Chr(Hex_Dec(bajt3)) & Chr(Hex_Dec(bajt4)) & Chr(Hex_Dec(MCU_rok_do)) & Chr(Hex_Dec(MCU_miesiac_do)) & Chr(Hex_Dec(MCU_dzien_do)) & Chr(Hex_Dec(MCU_DOBA_do)) & Chr(Hex_Dec(bajt5)) & Chr(Hex_Dec(bajt6)) & Chr(Hex_Dec(bajt7)) & Chr(Hex_Dec(bajt8)) & Chr(Hex_Dec(bajt9)) & Chr(Hex_Dec(bajt10)) & Chr(Hex_Dec(MCU_DOBA_od)) & Chr(Hex_Dec(bajt11)) & Chr(Hex_Dec(bajt12)) & Chr(Hex_Dec(bajt13)) & Chr(Hex_Dec(bajt14)) & Chr(Hex_Dec(bajt15)) & Chr(Hex_Dec(bajt16)) & Chr(Hex_Dec(bajt17)) & Chr(Hex_Dec(bajt18)) & Chr(Hex_Dec(bajt19)) & Chr(Hex_Dec(bajt20))


        ' Clearing the shared buffer before sending keeps an earlier reply from being taken as the
        ' answer to this frame.
        Przyszlo_LAN = "" 'czyszczę to co przyszło wcześniej
        Dim HostIP As New System.Net.IPEndPoint(System.Net.IPAddress.Parse(texIP.Text), CInt(texPort.Text))
        ' The receiver starts before Send so a quick reply is already being waited for; as a
        ' background thread, a Receive still blocked does not keep the process alive.
        Dim Bufor_do_odczytu As New System.Threading.Thread(AddressOf Receivedata)

        Bufor_do_odczytu.IsBackground = True
        Bufor_do_odczytu.Start()
        ' Encoding.Default turns the characters back into bytes with the system code page.
        Dim b As Byte() = System.Text.Encoding.Default.GetBytes(linia_do_przeslania)
        Client.Send(b, b.Length, HostIP)


        'odbieranie z UDP co tam uzyskałem:
        CzasStart = DateAndTime.Timer
        ' Timer counts seconds since midnight; the loop ends after three seconds, and the second
        ' condition also ends it if Timer wraps to zero at midnight and falls below the start.
        While (CzasStart + 3) > DateAndTime.Timer And DateAndTime.Timer > CzasStart - 1
            ' DoEvents keeps the form responsive while Przyszlo_LAN is polled for the receiver
            ' thread's result.
            Application.DoEvents()
            ' A reply is taken only once it holds at least 25 characters and starts with the EB
            ' header byte.
            If Len(Przyszlo_LAN) > 24 Then
                If Hex(Asc(Mid(Przyszlo_LAN, 1, 1))) = "EB" Then
                    ' Each of the 25 reply characters is kept as a hex pair for the CRC input and
                    ' as a number in the matching Od field.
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


                    ' The CRC is recomputed over the first 23 reply bytes plus two zero bytes, the
                    ' same scheme as the outgoing frame; bytes 24 and 25 carry the device's CRC
                    ' for the comparison below.
                    LiczbaCCITTdoPoliczenia = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A & Od21A & Od22A & Od23A & "0000"
                    LICZENIE_CCITT_ZALVANIX()
                    Exit While
                End If
            End If
        End While

        ' On a mismatch, with ile_razy still 1, it is decremented, the code waits 500 ms and jumps
        ' to label 10 to rebuild and resend the frame; a second failure falls through.
        If (Od24A & Od25A) = Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then ' to sprawdzam kod CRC i porównuję z wysłanym
        Else
            If ile_razy = 0 Then
            Else
                ile_razy = ile_razy - 1
                Sleep(500)
                GoTo 10
            End If
        End If

        ' The comparison is repeated so the message shown reflects the last attempt.
        If (Od24A & Od25A) = Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then ' to sprawdzam kod CRC i porównuję z wysłanym
            MsgBox("polecenie wykonane", MsgBoxStyle.Information, "Zalvanix")
        Else
            MsgBox("polecenie nie zostało wykonane", MsgBoxStyle.Critical, "Zalvanix")
        End If


        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Does one blocking Receive on the shared client from any sender and stores the datagram as a
    ''' string in Przyszlo_LAN; any exception, e.g. when the client is closed, is swallowed and
    ''' leaves the buffer unchanged.
    ''' </summary>
    Private Sub Receivedata()
        Try
            Dim bytereceived As Byte() = Client.Receive(Nothing)
            Przyszlo_LAN = System.Text.Encoding.Default.GetString(bytereceived, 0, bytereceived.Length)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Computes a 16-bit CRC with polynomial 1021 hex over LiczbaCCITTdoPoliczenia read as hex
    ''' pairs. Data bits enter the register's low end most significant bit first, so the input must
    ''' end with two zero bytes for the register to finish holding the checksum.
    ''' </summary>
    Private Sub LICZENIE_CCITT_ZALVANIX()

        On Error Resume Next


        Dim _bajtX_ As String = ""
        Dim legth As Integer
        ' The register starts at FFFF.
        CRC_H = 255
        CRC_L = 255
        legth = Len(LiczbaCCITTdoPoliczenia)

        Dim licz_bajty_pary As Short
        Dim licz_bity_wewnatrz_bajtu As Short
        ' licz_bajty_pary is the 1-based index of the current hex pair, stepping by 2; for 50
        ' characters it takes 1, 3, ... 49, and Do...Loop While runs the body once even on empty
        ' input.
        licz_bajty_pary = 1
        Do
            _bajtX_ = Mid(LiczbaCCITTdoPoliczenia, licz_bajty_pary, 2)
            _bajtX_ = Hex_Dec(_bajtX_)
            licz_bity_wewnatrz_bajtu = 8
            While licz_bity_wewnatrz_bajtu > 0
                ' With the top bit set, H:L is XORed with 8810 before the shift, which after
                ' shifting equals XOR with 1020, and the data bit is inverted to supply the final
                ' 1 of 1021. Example: H=80, L=00, data bit 1 gives 08 and 10, then H=10, L=20,
                ' i.e. 1020.
                If CRC_H > 127 Then
                    CRC_H = CRC_H Xor 136
                    CRC_L = CRC_L Xor 16

                    ' Bit 7 of CRC_L carries into bit 0 of CRC_H so the two bytes shift as one
                    ' register; the multiplication happens before Mod, keeping each byte in 0 to
                    ' 255.
                    If CRC_L > 127 Then 'POBRANIE BITU 7 z CRC_L i przesunięcie do Y_L
                        CRC_H = CRC_H * 2 Mod (256)
                        CRC_H = CRC_H + 1
                    Else
                        CRC_H = CRC_H * 2 Mod (256)
                    End If
                    If _bajtX_ > 127 Then 'POBRANIE BITU 7 z _bajtX_ i przesunięcie do Y_L
                        CRC_L = CRC_L * 2 Mod (256)
                    Else
                        CRC_L = CRC_L * 2 Mod (256)
                        CRC_L = CRC_L + 1
                    End If
                Else
                    ' With the top bit clear no polynomial is applied, and the data bit enters the
                    ' low end unchanged.
                    CRC_H = CRC_H Xor 0
                    CRC_L = CRC_L Xor 0
                    If CRC_L > 127 Then 'POBRANIE BITU 7 z CRC_L i przesunięcie do Y_L
                        CRC_H = CRC_H * 2 Mod (256)
                        CRC_H = CRC_H + 1
                    Else
                        CRC_H = CRC_H * 2 Mod (256)
                    End If
                    If _bajtX_ > 127 Then 'POBRANIE BITU 7 z _bajtX_ i przesunięcie do Y_L
                        CRC_L = CRC_L * 2 Mod (256)
                        CRC_L = CRC_L + 1
                    Else
                        CRC_L = CRC_L * 2 Mod (256)
                    End If
                End If
                ' Shifting the data byte brings its next bit into bit 7 for the next of the eight
                ' passes.
                _bajtX_ = _bajtX_ * 2 Mod (256)
                licz_bity_wewnatrz_bajtu = licz_bity_wewnatrz_bajtu - 1
            End While
            licz_bajty_pary = licz_bajty_pary + 2
        Loop While licz_bajty_pary < legth
    End Sub
End Class
