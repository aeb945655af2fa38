' Queries a device over UDP and checks its reply, loads hotel event records from a text file into
' a database table, and computes the 16-bit checksum used on both sides of the exchange.
' Test_linii_LAN_X builds a 25-byte request, sends it, and polls Przyszlo_LAN, which a background
' Receivedata thread is expected to fill, retrying when the reply's checksum does not match.
' LICZENIE_CCITT_ZALVANIX reads its input from the shared LiczbaCCITTdoPoliczenia hex string and
' returns through CRC_H and CRC_L, so callers set that field first and read the two bytes right
' after. Analiza_HOTEL reads tmp.txt twice: once to size the Tasma progress bar, once to insert
' rows.
Partial Public Class Zdarzenia
    Inherits System.Windows.Forms.Form

    Private Sub Test_linii_LAN_X()
        On Error Resume Next

        ' Concatenation treats Nothing as an empty string, so this test catches both an unset and
        ' an empty address before any socket work.
        If "a" & AdresBR = "a" Then MsgBox("nie został określony adres IP", MsgBoxStyle.Critical, "Zalvanix") : Exit Sub

        'zamkniecie punktu odbioru danych na kanale zmiennej portuECF
        Client.Close()

        'otwieranie punktu odbioru danych na kanale zmiennej portuECF
        Client = New System.Net.Sockets.UdpClient(CInt(PortBR))

        ' Stays "nie" unless every attempt fails, in which case it becomes "tak" below.
        Blad_Odczytu_Danych = "nie"

        'odczyt wartosci licznika ponownych pobran
        Dim dataSend() As Byte
        ' Retry budget: the first send plus up to four retries, so at most five requests, with
        ' Tasma counting the retries used.
        Dim LiczbaPonownychPobran As Integer = 4
        Tasma.Maximum = LiczbaPonownychPobran
        Tasma.Value = 0
' Each attempt restarts here, clearing Od1 to Od18 and their hex strings.
ponownie_Start:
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

        ' Cleared so the wait loop cannot parse a reply left over from an earlier attempt.
        Przyszlo_LAN = ""
        Dim Ciag_wysylany As String

        '----------------------------------------------------------------------------------------
        '************************** budowanie ciągu wysyłanego *******************************
        '----------------------------------------------------------------------------------------

        Dim EBh, BBh, W50h, ktorah, CH1h, CH2h, CH3h, CH4h, CH5h, CH6h, CH7h, CH8h, CH9h, CH10h, CH11h, CH12h, CH13h, CH14h, CH15h, CH16h, CH17h, CH18h, CH19h As String
        Dim sumaCRCh, sumaCRCl As String
        EBh = "EB"
        BBh = "BB"
        W50h = "50"
        ktorah = Zmienne_publiczne.Dec_Hex(Ktora)
        CH1h = "00"
        CH2h = "00"
        CH3h = "00"
        CH4h = "00"
        CH5h = "00"
        CH6h = "00"
        CH7h = "00"
        CH8h = "00"
        CH9h = "00"
        CH10h = "00"
        CH11h = "00"
        CH12h = "00"
        CH13h = "00"
        CH14h = "00"
        CH15h = "00"
        CH16h = "00"
        CH17h = "00"
        CH18h = "00"
        CH19h = "00"
        sumaCRCh = "00"
        sumaCRCl = "00"

        ' The frame as 50 hex digits: EB, BB, 50, the Ktora byte, nineteen zero bytes and two
        ' checksum bytes that are still zero while the checksum is computed.
        LiczbaCCITTdoPoliczenia = EBh & BBh & W50h & ktorah & CH1h & CH2h & CH3h & CH4h & CH5h & CH6h & CH7h & CH8h & CH9h & CH10h & CH11h & CH12h & CH13h & CH14h & CH15h & CH16h & CH17h & CH18h & CH19h & sumaCRCh & sumaCRCl

        LICZENIE_CCITT_ZALVANIX()

        ' Replaces the two zero placeholders with the computed checksum, high byte first.
        sumaCRCh = Zmienne_publiczne.Dec_Hex(CRC_H)
        sumaCRCl = Zmienne_publiczne.Dec_Hex(CRC_L)

        Refresh()

        ' Each hex pair becomes one character through Chr, and Encoding.Default then turns the 25
        ' characters into the datagram bytes.
        Ciag_wysylany = Chr(Zmienne_publiczne.Hex_Dec(EBh)) & Chr(Zmienne_publiczne.Hex_Dec(BBh)) & Chr(Zmienne_publiczne.Hex_Dec(W50h)) & Chr(Zmienne_publiczne.Hex_Dec(ktorah)) & Chr(Zmienne_publiczne.Hex_Dec(CH1h)) & Chr(Zmienne_publiczne.Hex_Dec(CH2h)) & Chr(Zmienne_publiczne.Hex_Dec(CH3h)) & Chr(Zmienne_publiczne.Hex_Dec(CH4h)) & Chr(Zmienne_publiczne.Hex_Dec(CH5h)) & Chr(Zmienne_publiczne.Hex_Dec(CH6h)) & Chr(Zmienne_publiczne.Hex_Dec(CH7h)) & Chr(Zmienne_publiczne.Hex_Dec(CH8h)) & Chr(Zmienne_publiczne.Hex_Dec(CH9h)) & Chr(Zmienne_publiczne.Hex_Dec(CH10h)) & Chr(Zmienne_publiczne.Hex_Dec(CH11h)) & Chr(Zmienne_publiczne.Hex_Dec(CH12h)) & Chr(Zmienne_publiczne.Hex_Dec(CH13h)) & Chr(Zmienne_publiczne.Hex_Dec(CH14h)) & Chr(Zmienne_publiczne.Hex_Dec(CH15h)) & Chr(Zmienne_publiczne.Hex_Dec(CH16h)) & Chr(Zmienne_publiczne.Hex_Dec(CH17h)) & Chr(Zmienne_publiczne.Hex_Dec(CH18h)) & Chr(Zmienne_publiczne.Hex_Dec(CH19h)) & Chr(Zmienne_publiczne.Hex_Dec(sumaCRCh)) & Chr(Zmienne_publiczne.Hex_Dec(sumaCRCl))

        Dim host1 As New Net.IPEndPoint(Net.IPAddress.Parse(AdresBR), PortBR)

        Przyszlo_LAN = ""
        ' The receiver starts before the send so a fast reply is not missed; as a background
        ' thread it does not keep the application alive on exit.
        Dim oThread As New System.Threading.Thread(AddressOf Receivedata)   'ustawianie czekania na odebranie danych
        oThread.IsBackground = True
        oThread.Start()

        'wysłanie danych do ECF
        dataSend = System.Text.Encoding.Default.GetBytes(Ciag_wysylany)
        Client.Send(dataSend, dataSend.Length, host1)

        'odczyt czasu  aby skontrolować ew. zawieszenie sie programu i komunikatu błędu
        CzasStart = DateAndTime.Timer

        ' Waits up to 3 seconds for a reply, and DoEvents keeps the form responsive meanwhile.
        ' Timer counts seconds since midnight; the wait also ends when it wraps to 0.
        Do While CzasStart + 3 > DateAndTime.Timer And DateAndTime.Timer > CzasStart - 1
            Application.DoEvents()

            ' A frame is examined only once at least 25 characters have arrived and the first is
            ' EB; otherwise polling continues until the timeout.
            If Len(Przyszlo_LAN) > 24 Then

                If Hex(Asc(Mid(Przyszlo_LAN, 1, 1))) = "EB" Then
                    ' Each of the 25 characters is kept both as a hex string (OdNA) and as its
                    ' number (OdN).
                    Od1A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 1, 1)))
                    Od2A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 2, 1)))
                    Od3A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 3, 1)))
                    Od4A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 4, 1)))
                    Od5A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 5, 1)))
                    Od6A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 6, 1)))
                    Od7A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 7, 1)))
                    Od8A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 8, 1)))
                    Od9A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 9, 1)))
                    Od10A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 10, 1)))
                    Od11A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 11, 1)))
                    Od12A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 12, 1)))
                    Od13A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 13, 1)))
                    Od14A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 14, 1)))
                    Od15A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 15, 1)))
                    Od16A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 16, 1)))
                    Od17A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 17, 1)))
                    Od18A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 18, 1)))
                    Od19A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 19, 1)))
                    Od20A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 20, 1)))
                    Od21A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 21, 1)))
                    Od22A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 22, 1)))
                    Od23A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 23, 1)))
                    Od24A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 24, 1)))
                    Od25A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 25, 1)))
                    Od1 = Zmienne_publiczne.Hex_Dec(Od1A)
                    Od2 = Zmienne_publiczne.Hex_Dec(Od2A)
                    Od3 = Zmienne_publiczne.Hex_Dec(Od3A)
                    Od4 = Zmienne_publiczne.Hex_Dec(Od4A)
                    Od5 = Zmienne_publiczne.Hex_Dec(Od5A)
                    Od6 = Zmienne_publiczne.Hex_Dec(Od6A)
                    Od7 = Zmienne_publiczne.Hex_Dec(Od7A)
                    Od8 = Zmienne_publiczne.Hex_Dec(Od8A)
                    Od9 = Zmienne_publiczne.Hex_Dec(Od9A)
                    Od10 = Zmienne_publiczne.Hex_Dec(Od10A)
                    Od11 = Zmienne_publiczne.Hex_Dec(Od11A)
                    Od12 = Zmienne_publiczne.Hex_Dec(Od12A)
                    Od13 = Zmienne_publiczne.Hex_Dec(Od13A)
                    Od14 = Zmienne_publiczne.Hex_Dec(Od14A)
                    Od15 = Zmienne_publiczne.Hex_Dec(Od15A)
                    Od16 = Zmienne_publiczne.Hex_Dec(Od16A)
                    Od17 = Zmienne_publiczne.Hex_Dec(Od17A)
                    Od18 = Zmienne_publiczne.Hex_Dec(Od18A)
                    Od19 = Zmienne_publiczne.Hex_Dec(Od19A)
                    Od20 = Zmienne_publiczne.Hex_Dec(Od20A)
                    Od21 = Zmienne_publiczne.Hex_Dec(Od21A)
                    Od22 = Zmienne_publiczne.Hex_Dec(Od22A)
                    Od23 = Zmienne_publiczne.Hex_Dec(Od23A)
                    Od24 = Zmienne_publiczne.Hex_Dec(Od24A)
                    Od25 = Zmienne_publiczne.Hex_Dec(Od25A)
                    ' Recomputes the checksum over bytes 1 to 23 with the checksum bytes replaced
                    ' by zeros, the same layout used when sending, so it can be compared with
                    ' received bytes 24 and 25.
                    LiczbaCCITTdoPoliczenia = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A & Od21A & Od22A & Od23A & "0000"
                    LICZENIE_CCITT_ZALVANIX()
                    Exit Do
                End If

            End If
        Loop

        ' A match ends the exchange with Blad_Odczytu_Danych still "nie"; a mismatch or no reply
        ' falls through to the retry logic.
        If (Od24A & Od25A) = Zmienne_publiczne.Dec_Hex(CRC_H) & Zmienne_publiczne.Dec_Hex(CRC_L) Then
            GoTo koniec
        End If

        ' Trace: failures at counts 4, 3, 2 and 1 decrement and retry, setting Tasma to 1, 2, 3
        ' and 4; a failure at count 0 marks the error, for five attempts in total.
        If LiczbaPonownychPobran = 0 Then
            Blad_Odczytu_Danych = "tak"
            GoTo koniec
        End If

        LiczbaPonownychPobran = LiczbaPonownychPobran - 1
        Tasma.Value = Tasma.Maximum - LiczbaPonownychPobran
        Sleep(500) 'oczekuj pol sek.

        GoTo ponownie_Start

koniec:
        Tasma.Value = 0
    End Sub

    ''' <summary>
    ''' Appends hotel event rows to the hotelraport table from FolderPlikow\tmp.txt, reading the
    ''' file once to count records and again to insert them.
    ''' </summary>
    Private Sub Analiza_HOTEL()
        On Error Resume Next
        Dim IleRekordow As Integer = 0
        FileOpen(1, FolderPlikow & "\tmp.txt", OpenMode.Input)
        Dim Liczony_rekord As String
        ' Input past end of file raises an error that On Error Resume Next skips, leaving the
        ' record empty, so both loops stop at end of file or at the first record of ten characters
        ' or fewer.
        Do
            Liczony_rekord = ""
            Input(1, Liczony_rekord)
            If Len(Liczony_rekord) > 10 Then
                IleRekordow = IleRekordow + 1
            Else
                Exit Do
            End If
        Loop

        ' File number 1 must be closed here because the same number is reopened for the second
        ' pass.
        FileClose(1)
        ' With no records the database is never opened.
        If IleRekordow = 0 Then
            Exit Sub
        End If
        Tasma.Minimum = 0
        Tasma.Maximum = IleRekordow
        Tasma.Value = 0

        Dim polacz_LL As New ADODB.Connection
        polacz_LL.Open(string_bazy)

        Dim SQL_raport As String

        SQL_raport = "SELECT * FROM hotelraport"
        Dim Raport = New ADODB.Recordset
        Raport.ActiveConnection = polacz_LL
        ' SELECT * is opened only to get an updatable recordset; rows are appended with AddNew and
        ' Update.
        Raport.Open(SQL_raport, polacz_LL, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        FileOpen(1, FolderPlikow & "\tmp.txt", OpenMode.Input)
        Dim Rekord As String
        Do
            Rekord = ""
            Input(1, Rekord)
            If Len(Rekord) > 10 Then
                ' Only records starting with EC become rows, with fields cut from fixed positions;
                ' for example NrKarty is the eight characters from position 13.
                If Mid(Rekord, 1, 2) = "EC" Then
                    Raport.AddNew()
                    Raport.Fields("Typ").Value = Mid(Rekord, 3, 2)
                    Raport.Fields("Linia").Value = Mid(Rekord, 9, 2)
                    Raport.Fields("NrKarty").Value = Mid(Rekord, 13, 8)
                    ' The six characters from position 27 get "20" in front, giving an
                    ' eight-character value.
                    Raport.Fields("Data").Value = "20" & Mid(Rekord, 27, 6)

                    Raport.Fields("Godzina").Value = Mid(Rekord, 33, 4)
                    Raport.Fields("GS").Value = Mid(Rekord, 11, 2)
                    Raport.Fields("Zdarz").Value = Mid(Rekord, 39, 2)
                    Raport.Fields("Uwagi").Value = "0"
                    Raport.Update()
                End If
                ' Counted for every record longer than ten characters, EC or not, so the bar
                ' reaches the maximum set by the first pass.
                Tasma.Value = Tasma.Value + 1
            Else
                Exit Do
            End If
        Loop
        Raport.Close()
        polacz_LL.Close()

        FileClose(1)


        Tasma.Value = 0
    End Sub

    ''' <summary>
    ''' Computes a 16-bit checksum of LiczbaCCITTdoPoliczenia into CRC_H and CRC_L by shifting each
    ''' data bit into the low end of the register, so the two trailing zero bytes the callers append
    ''' push the last data bits through it.
    ''' </summary>
    Private Sub LICZENIE_CCITT_ZALVANIX()
        On Error Resume Next
        Dim Y3, y As Short
        Dim Slowo, LiczbaCCITT As String
        Dim Dlugosc As Integer

        ' The register starts with both bytes at 255, all bits set.
        CRC_H = 255
        CRC_L = 255

        LiczbaCCITT = LiczbaCCITTdoPoliczenia
        Dlugosc = Len(LiczbaCCITT)
        Y3 = 1
        Do
            Slowo = Mid(LiczbaCCITT, Y3, 2)
            ' Slowo is a String holding the decimal byte; the > 127 tests and the shift below
            ' convert it implicitly.
            Slowo = Zmienne_publiczne.Hex_Dec(Slowo)
            For y = 8 To 1 Step -1

                ' CRC_H > 127 means the register's top bit is set. H is then XORed with 136 and L
                ' with 16 before the shift, and the data bit is appended inverted; 136 and 16
                ' shifted left leave 0x1020 within 16 bits and the inverted bit adds 1, so the net
                ' effect is the shifted register XOR 0x1021. Example from 255, 255 with data bit
                ' 1: H becomes 119 then 239, L becomes 239 then 222.
                If CRC_H > 127 Then
                    CRC_H = CRC_H Xor 136  'modulo 2
                    CRC_L = CRC_L Xor 16  'modulo 2

                    ' Doubling H and adding 1 when L's top bit is set carries that bit from the
                    ' low byte into the high byte.
                    If CRC_L > 127 Then

                        CRC_H = CRC_H * 2 Mod 256

                        CRC_H = CRC_H + 1
                    Else
                        CRC_H = CRC_H * 2 Mod 256

                    End If

                    ' Inverted in this branch: data bit 1 appends 0, data bit 0 appends 1.
                    If Slowo > 127 Then

                        CRC_L = CRC_L * 2 Mod 256

                    Else
                        CRC_L = CRC_L * 2 Mod 256
                        CRC_L = CRC_L + 1
                    End If
                Else
                    ' XOR with 0 leaves both bytes unchanged; without the top bit the register
                    ' only shifts, appending the data bit as it is.
                    CRC_H = CRC_H Xor 0  'modulo 2
                    CRC_L = CRC_L Xor 0  'modulo 2

                    If CRC_L > 127 Then

                        CRC_H = CRC_H * 2 Mod 256

                        CRC_H = CRC_H + 1
                    Else
                        CRC_H = CRC_H * 2 Mod 256

                    End If

                    If Slowo > 127 Then

                        CRC_L = CRC_L * 2 Mod 256

                        CRC_L = CRC_L + 1
                    Else
                        CRC_L = CRC_L * 2 Mod 256

                    End If

                End If

                ' Moves the next data bit into the top position; Mod 256 discards the bit just
                ' used.
                Slowo = Slowo * 2 Mod 256
            Next
            ' Y3 steps 1, 3, 5 and so on while below the length; for 50 hex digits the last pair
            ' starts at 49, so 25 bytes are processed.
            Y3 = Y3 + 2
        Loop While Y3 < Dlugosc

    End Sub

End Class
