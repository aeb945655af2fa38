' Clears one permission bit of a card's rights byte in the `hotel` database and sends the new
' rights to a controller as a 25-byte UDP frame. The click handler first updates the rights column
' for the selected row. It then builds the frame with a CCITT checksum and starts `Receivedata` on
' a background thread to capture one reply into the shared `Przyszlo_LAN`. It polls that reply for
' up to two seconds, retrying up to four more times. Success is reported only when the reply
' echoes the card number and the new rights.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Partial Public Class Karty
    Inherits System.Windows.Forms.Form

    Private Sub Klawisz_Usun_karte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Usun_karte.Click
        ' Any failing step continues silently, so the explicit checks below decide whether the
        ' command went through.
        On Error Resume Next

        If Len(txtAutonumer.Text) > 0 And Len(txtGS.Text) > 0 Then
            'tekst znajduje się w polu 
        Else
            MsgBox("Proszę wskazać kartę", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If


        ' Row numbers start at 1, so the zero-based index is split into bytes: row 300 gives 299,
        ' AdrLO 43 and AdrHI 1.
        AdrLO = CInt((CDbl(txtAutonumer.Text) - 1) Mod 256)
        AdrHI = CInt((CDbl(txtAutonumer.Text) - 1) \ 256)

        Dim sSQL As String
        ' LIKE without wildcards acts as an exact match on Lp; doubled quotes keep the text inside
        ' the SQL string literal.
        sSQL = "SELECT * FROM hotel WHERE [Lp] LIKE '" & Replace(txtAutonumer.Text, "'", "''") & "' ORDER BY Lp"
        Dim connObj As New ADODB.Connection
        Dim resObj As ADODB.Recordset
        Dim BIN_IN, Stan_uprawnien, Kolumna_uprawnien As String
        ' Open the connection
        connObj.Open(string_bazy)

        resObj = New ADODB.Recordset
        resObj.ActiveConnection = connObj
        ' A static cursor makes RecordCount reliable, and the optimistic lock lets the row be
        ' written back with Update.
        resObj.Open(sSQL, connObj, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        Kolumna_uprawnien = "0"

        ' Without exactly one row (the card gone, or the database unreachable) there is no card
        ' number or rights to send.
        If resObj.RecordCount <> 1 Then MsgBox("Polecenie nie zostało wykonane", MsgBoxStyle.Critical, "Zalvanix") : Exit Sub
        If resObj.RecordCount = 1 Then

            Karta = resObj.Fields("NumKarty").Value
            ' Each controller address in txtKtora has its own rights column, e.g. L3.
            Kolumna_uprawnien = "L" & txtKtora.Text
            Uprawnienia = "" & resObj.Fields(Kolumna_uprawnien).Value

            '=============================================================================
            If Len(Uprawnienia) = 2 Then

            Else
                ' A null or malformed value becomes "00", so an unusable column is treated as no
                ' rights at all.
                Uprawnienia = "00"
            End If

        End If


        BIN_IN = Przeksztalcenie_Hex_na_Bity(Uprawnienia)
        Stan_uprawnien = "00000000"

        ' Code "00" clears the last of the eight characters and each higher code clears one
        ' further left, so "07" clears the first; "11111111" with "02" becomes "11111011". A code
        ' outside 00–07 leaves all eight characters "0".
        If txtGS.Text = "00" Then

            Stan_uprawnien = Mid$(BIN_IN, 1, 7) & "0"
        ElseIf txtGS.Text = "01" Then

            Stan_uprawnien = Mid$(BIN_IN, 1, 6) & "0" & Mid$(BIN_IN, 8, 1)
        ElseIf txtGS.Text = "02" Then

            Stan_uprawnien = Mid$(BIN_IN, 1, 5) & "0" & Mid$(BIN_IN, 7, 2)
        ElseIf txtGS.Text = "03" Then

            Stan_uprawnien = Mid$(BIN_IN, 1, 4) & "0" & Mid$(BIN_IN, 6, 3)
        ElseIf txtGS.Text = "04" Then

            Stan_uprawnien = Mid$(BIN_IN, 1, 3) & "0" & Mid$(BIN_IN, 5, 4)
        ElseIf txtGS.Text = "05" Then

            Stan_uprawnien = Mid$(BIN_IN, 1, 2) & "0" & Mid$(BIN_IN, 4, 5)
        ElseIf txtGS.Text = "06" Then

            Stan_uprawnien = Mid$(BIN_IN, 1, 1) & "0" & Mid$(BIN_IN, 3, 6)

        ElseIf txtGS.Text = "07" Then

            Stan_uprawnien = "0" & Mid$(BIN_IN, 2, 7)

        End If

        Uprawnienia = Przeksztalcenie_Bity_na_Hex(Stan_uprawnien)

        resObj.Fields(Kolumna_uprawnien).Value = Uprawnienia

        resObj.Update()
        ' A rights column that is missing or cannot be written stops the command here.
        If Err.Number <> 0 Then MsgBox("Polecenie nie zostało wykonane", MsgBoxStyle.Critical, "Zalvanix") : Exit Sub
        resObj.Close()
        connObj.Close()


        AdrLO = CInt((CDbl(txtAutonumer.Text) - 1) Mod 256)
        AdrHI = CInt((CDbl(txtAutonumer.Text) - 1) \ 256)
        Client.Close()
        ' The new socket listens on the same port number it sends to, so the controller's reply
        ' can reach it.
        Client = New UdpClient(CInt(txtPort.Text))
        Dim VIP_DO_ELARMU As String 'TWORZE ZMIENNA
        Dim lic As Integer
        ' Counts retries left: up to five sends in total.
        lic = 4

' Each attempt clears the previous reply fields so that old data cannot satisfy the checks below.
outer:
        '*******************************************************
        'CZYSCZENIE PRZED KAZDA PROBA ODSWIEZYSZIA DANYCH
        Od1 = 0 : Od2 = 0 : Od3 = 0 : Od4 = 0 : Od5 = 0 : Od6 = 0 : Od7 = 0 : Od8 = 0 : Od9 = 0
        Od10 = 0 : Od11 = 0 : Od12 = 0 : Od13 = 0 : Od14 = 0 : Od15 = 0 : Od16 = 0 : Od17 = 0
        Od18 = 0 : Od19 = 0 : Od20 = 0 : Od21 = 0 : Od22 = 0 : Od23 = 0 : Od24 = 0 : Od25 = 0
        Od1A = "" : Od2A = "" : Od3A = "" : Od4A = "" : Od5A = "" : Od6A = "" : Od7A = "" : Od8A = "" : Od9A = ""
        Od10A = "" : Od11A = "" : Od12A = "" : Od13A = "" : Od14A = "" : Od15A = "" : Od16A = "" : Od17A = "" : Od18A = ""
        Od19A = "" : Od20A = "" : Od21A = "" : Od22A = "" : Od23A = "" : Od24A = "" : Od25A = ""

        'LICZENIE SUMY CONTROLNEJ
        Dim KOMENDA2, KOMENDA3, ADRES_ELARMU, BUS, ADRES_HI_ELARMU, KARTA_4, ADRES_LO_ELARMU, KARTA_1, KARTA_2, KARTA_3, DB3, LMU, HALF As String
        Dim HOTEL_B6, HOTEL_B7, HOTEL_B8, Hotel_B9, HOTEL_B10, HOTEL_B11, HOTEL_B12 As String
        Dim HOTEL_B13, HOTEL_B14, HOTEL_B15, HOTEL_B16, HOTEL_B17 As String
        ' Frame layout: three header bytes, address, AdrHI, AdrLO, four card bytes, three zero
        ' bytes, the rights byte, then eleven zero bytes whose last two later carry the checksum.
        KOMENDA2 = "EB" : KOMENDA3 = "BB" : BUS = "56"
        ADRES_ELARMU = Dec_Hex(txtKtora.Text)
        ADRES_HI_ELARMU = Dec_Hex(AdrHI)
        ADRES_LO_ELARMU = Dec_Hex(AdrLO)
        ' Karta must hold eight hex characters for these four card bytes to be complete.
        KARTA_1 = Mid$(Karta, 1, 2)
        KARTA_2 = Mid$(Karta, 3, 2)
        KARTA_3 = Mid$(Karta, 5, 2)
        KARTA_4 = Mid$(Karta, 7, 2)
        DB3 = "00" : LMU = "00" : HALF = "00"

        HOTEL_B6 = Uprawnienia : HOTEL_B7 = "00" : HOTEL_B8 = "00" : Hotel_B9 = "00" : HOTEL_B10 = "00" : HOTEL_B11 = "00" : HOTEL_B12 = "00"
        HOTEL_B13 = "00" : HOTEL_B14 = "00" : HOTEL_B15 = "00" : HOTEL_B16 = "00" : HOTEL_B17 = "00"
        LiczbaCCITTdoPoliczenia = KOMENDA2 & KOMENDA3 & BUS & ADRES_ELARMU & ADRES_HI_ELARMU & ADRES_LO_ELARMU & KARTA_1 & KARTA_2 & KARTA_3 & KARTA_4 & DB3 & LMU & HALF & HOTEL_B6 & HOTEL_B7 & HOTEL_B8 & Hotel_B9 & HOTEL_B10 & HOTEL_B11 & HOTEL_B12 & HOTEL_B13 & HOTEL_B14 & HOTEL_B15 & HOTEL_B16 & HOTEL_B17
        ' The checksum is computed over all 25 bytes with the checksum bytes still "00" and is
        ' returned in the shared CRC_H and CRC_L.
        LICZENIE_CCITT_ELARM()

        HOTEL_B16 = Dec_Hex(CRC_H)
        HOTEL_B17 = Dec_Hex(CRC_L)


        ' Each hex pair becomes one character, which Encoding.Default later turns back into one
        ' byte.
        VIP_DO_ELARMU = Chr(Hex_Dec(KOMENDA2)) & Chr(Hex_Dec(KOMENDA3)) & Chr(Hex_Dec(BUS)) & Chr(Hex_Dec(ADRES_ELARMU)) & Chr(Hex_Dec(ADRES_HI_ELARMU)) & Chr(Hex_Dec(ADRES_LO_ELARMU)) & Chr(Hex_Dec(KARTA_1)) & Chr(Hex_Dec(KARTA_2)) & Chr(Hex_Dec(KARTA_3)) & Chr(Hex_Dec(KARTA_4)) & Chr(Hex_Dec(DB3)) & Chr(Hex_Dec(LMU)) & Chr(Hex_Dec(HALF)) & Chr(Hex_Dec(HOTEL_B6)) & Chr(Hex_Dec(HOTEL_B7)) & Chr(Hex_Dec(HOTEL_B8)) & Chr(Hex_Dec(Hotel_B9)) & Chr(Hex_Dec(HOTEL_B10)) & Chr(Hex_Dec(HOTEL_B11)) & Chr(Hex_Dec(HOTEL_B12)) & Chr(Hex_Dec(HOTEL_B13)) & Chr(Hex_Dec(HOTEL_B14)) & Chr(Hex_Dec(HOTEL_B15)) & Chr(Hex_Dec(HOTEL_B16)) & Chr(Hex_Dec(HOTEL_B17))
        'DANE WSYPANE DO VIP_DO_ELARMU

        '*************************************************

        Przyszlo_LAN = ""
        Dim Remote As New IPEndPoint(IPAddress.Parse(txtIP.Text), CInt(txtPort.Text)) 'PORT 50009 RACZEJ

        ' The receiver is started before sending so that a fast reply is not missed; it takes a
        ' single datagram.
        Dim thReceive As New Threading.Thread(AddressOf Receivedata)
        thReceive.IsBackground = True
        thReceive.Start()

        Dim Data As Byte() = Encoding.Default.GetBytes(VIP_DO_ELARMU)
        Client.Send(Data, Data.Length, Remote)
        CzasStart = DateAndTime.Timer
CzekajDalej:
        ' The lower bound also ends the wait if Timer restarts at midnight, instead of waiting
        ' indefinitely.
        If CzasStart + 2 > DateAndTime.Timer And DateAndTime.Timer > CzasStart - 1 Then GoTo CzekajDalej1
        GoTo Dalej

CzekajDalej1:
        Application.DoEvents()
        ' A reply is accepted only once it has at least 25 characters and starts with byte EB;
        ' otherwise polling continues until the two seconds are up.
        If Len(Przyszlo_LAN) > 24 Then
            If Hex(Asc(Mid$(Przyszlo_LAN, 1, 1))) = "EB" Then GoTo Dalej_A Else GoTo CzekajDalej

Dalej_A:
            Od1A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 1, 1))) : Od2A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 2, 1))) : Od3A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 3, 1)))
            Od4A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 4, 1))) : Od5A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 5, 1))) : Od6A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 6, 1))) : Od7A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 7, 1)))
            Od8A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 8, 1))) : Od9A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 9, 1))) : Od10A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 10, 1))) : Od11A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 11, 1)))
            Od12A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 12, 1))) : Od13A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 13, 1))) : Od14A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 14, 1))) : Od15A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 15, 1)))
            Od16A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 16, 1))) : Od17A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 17, 1))) : Od18A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 18, 1))) : Od19A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 19, 1)))
            Od20A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 20, 1))) : Od21A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 21, 1))) : Od22A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 22, 1))) : Od23A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 23, 1))) : Od24A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 24, 1))) : Od25A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 25, 1)))

            Od1 = Hex_Dec(Od1A) : Od2 = Hex_Dec(Od2A) : Od3 = Hex_Dec(Od3A) : Od4 = Hex_Dec(Od4A) : Od5 = Hex_Dec(Od5A) : Od6 = Hex_Dec(Od6A) : Od7 = Hex_Dec(Od7A) : Od8 = Hex_Dec(Od8A) : Od9 = Hex_Dec(Od9A) : Od10 = Hex_Dec(Od10A)
            Od11 = Hex_Dec(Od11A) : Od12 = Hex_Dec(Od12A) : Od13 = Hex_Dec(Od13A) : Od14 = Hex_Dec(Od14A) : Od15 = Hex_Dec(Od15A) : Od16 = Hex_Dec(Od16A) : Od17 = Hex_Dec(Od17A) : Od18 = Hex_Dec(Od18A) : Od19 = Hex_Dec(Od19A) : Od20 = Hex_Dec(Od20A)
            Od21 = Hex_Dec(Od21A) : Od22 = Hex_Dec(Od22A) : Od23 = Hex_Dec(Od23A) : Od24 = Hex_Dec(Od24A) : Od25 = Hex_Dec(Od25A)

            ' The reply's checksum is checked the same way as the outgoing one: the first 23
            ' bytes, followed by zeros in place of the checksum.
            LiczbaCCITTdoPoliczenia = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A & Od21A & Od22A & Od23A & "0000"
            LICZENIE_CCITT_ELARM()
            GoTo Dalej

        End If
        GoTo CzekajDalej
Dalej:
        ' When no valid reply arrived, Od24A and Od25A are empty and never equal the two-digit
        ' checksum, so another attempt follows.
        If Od24A & Od25A = Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then GoTo raport2
        ' After the last retry the result is still judged by the content check below.
        If lic = 0 Then GoTo raport2 Else lic = lic - 1 : Sleep(500) : GoTo outer

raport2:

        ' Bytes 6–13 must read as the card number, six zeros and the new rights, e.g. "12AB34CD"
        ' and "FE" give "12AB34CD000000FE".
        If Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A = txtKarta.Text & "000000" & Uprawnienia Then
            MsgBox("Polecenie wykonane", MsgBoxStyle.Information, "Zalvanix")
        Else
            MsgBox("Polecenie nie zostało wykonane", MsgBoxStyle.Critical, "Zalvanix")
        End If

    End Sub
    ''' <summary>
    ''' Refresh repaints each field at once, before the handler that called this returns.
    ''' </summary>
    Private Sub Czyszczenie_ramki_edycja()
        On Error Resume Next

        edycjaNazwisko.Text = ""
        edycjaNazwisko.Refresh()
        edycjaNumerKarty.Text = ""
        edycjaNumerKarty.Refresh()
        txtAutonumer.Text = ""
        txtAutonumer.Refresh()

    End Sub
    Private Sub Receivedata()
        Try
            ' Blocks until any sender delivers a datagram; an exception such as a closed socket
            ' ends the thread and leaves Przyszlo_LAN as it was.
            Dim receivebytes As Byte() = Client.Receive(Nothing)
            Przyszlo_LAN = Encoding.Default.GetString(receivebytes, 0, receivebytes.Length)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Pads to at least two hex digits: 10 gives "0A", while 300 gives "12C", which is three
    ''' characters and would change the frame length.
    ''' </summary>
    Function Dec_Hex(ByVal Znak) As Object
        On Error Resume Next
        Dim Hex1 As String
        Hex1 = Hex(Znak)
        If Len(Hex1) < 2 Then Hex1 = "0" & Hex1

        Return Hex1
    End Function

End Class
