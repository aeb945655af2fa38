Imports System.Runtime.InteropServices
Imports System.IO : Imports System.Text
Imports ADODB
Imports System.Net : Imports System.Net.Sockets
Imports System.Threading 'dla wysyłania komunikatów
Partial Public Class Karty
    Inherits System.Windows.Forms.Form


    Private Sub Klawisz_Wpisz_karte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Wpisz_karte.Click
        'wpisanie karty do pamieci kontrolera, np. 01EB22556502006D007101FF0000000020EF1C0000FC30
        On Error Resume Next
        If Len(Me.txtAutonumer.Text) > 0 And Me.txtKarta.Text > 0 Then
        Else
            MsgBox("Proszę wskazać kartę", MsgBoxStyle.Critical, "Zalvanix") : Exit Sub
        End If
        If Len(Me.txtKtora.Text) > 0 And Len(Me.txtGS.Text) > 0 And Len(Me.txtIP.Text) > 0 And Me.txtPort.Text > 0 Then
        Else
            MsgBox("Proszę wskazać pokój", MsgBoxStyle.Critical, "Zalvanix") : Exit Sub
        End If
        Dim SQL As String = "SELECT * FROM hotel WHERE [Lp] LIKE '" & Replace(Me.txtAutonumer.Text, "'", "''") & "' ORDER BY Lp"
        Dim Polaczenie As ADODB.Connection = New ADODB.Connection
        Polaczenie.Open(string_bazy)
        Dim Rekord_karty As New ADODB.Recordset
        With Rekord_karty
            .ActiveConnection = Polaczenie
            .Open(SQL, Polaczenie, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        End With
        ' Without exactly one row (the card gone, or the database unreachable) there is no card
        ' number or flags to send.
        If Rekord_karty.RecordCount <> 1 Then MsgBox("Polecenie nie zostało wykonane", MsgBoxStyle.Critical, "Zalvanix") : Exit Sub
        Dim Kolumna_uprawnien As String = "0"
        If Rekord_karty.RecordCount = 1 Then
            Karta = Rekord_karty.Fields("NumKarty").Value
            ' Column name comes from the room field, e.g. txtKtora "3" reads and writes column L3.
            Kolumna_uprawnien = "L" & Me.txtKtora.Text
            'pobranie uprawnien w HEX -> jest postac Axx
            Uprawnienia = "A" & Rekord_karty.Fields(Kolumna_uprawnien).Value
            ' The "A" prefix turns an empty column into just "A". That, or anything not exactly
            ' two characters after the prefix, counts as no flags ("00").
            If Uprawnienia = "A" Or Len(Uprawnienia) <> 3 Then
                Uprawnienia = "00"
            Else
                Uprawnienia = Mid(Uprawnienia, 2, 2)
            End If
        End If
        Dim Uprawnienia_na_Bity As String
        Uprawnienia_na_Bity = Przeksztalcenie_Hex_na_Bity(Uprawnienia)
        Dim Uprawnienia_BITOWO As String = "00000000"
        ' txtGS picks one bit to set: "00" sets the last character of the bit string, "07" the
        ' first. Other bits are kept, so access is only added here. Any other txtGS value leaves
        ' "00000000", which clears every flag.
        If txtGS.Text = "00" Then Uprawnienia_BITOWO = Mid(Uprawnienia_na_Bity, 1, 7) & "1"
        If txtGS.Text = "01" Then Uprawnienia_BITOWO = Mid(Uprawnienia_na_Bity, 1, 6) & "1" & Mid(Uprawnienia_na_Bity, 8, 1)
        If txtGS.Text = "02" Then Uprawnienia_BITOWO = Mid(Uprawnienia_na_Bity, 1, 5) & "1" & Mid(Uprawnienia_na_Bity, 7, 2)
        If txtGS.Text = "03" Then Uprawnienia_BITOWO = Mid(Uprawnienia_na_Bity, 1, 4) & "1" & Mid(Uprawnienia_na_Bity, 6, 3)
        If txtGS.Text = "04" Then Uprawnienia_BITOWO = Mid(Uprawnienia_na_Bity, 1, 3) & "1" & Mid(Uprawnienia_na_Bity, 5, 4)
        If txtGS.Text = "05" Then Uprawnienia_BITOWO = Mid(Uprawnienia_na_Bity, 1, 2) & "1" & Mid(Uprawnienia_na_Bity, 4, 5)
        If txtGS.Text = "06" Then Uprawnienia_BITOWO = Mid(Uprawnienia_na_Bity, 1, 1) & "1" & Mid(Uprawnienia_na_Bity, 3, 6)
        If txtGS.Text = "07" Then Uprawnienia_BITOWO = "1" & Mid(Uprawnienia_na_Bity, 2, 7)
        Uprawnienia = Przeksztalcenie_Bity_na_Hex(Uprawnienia_BITOWO)
        ' Database gets the new flags before the controller is contacted. It keeps them even if
        ' the controller write below fails; if they cannot be stored, nothing is sent.
        Rekord_karty.Fields(Kolumna_uprawnien).Value = Uprawnienia
        Rekord_karty.Update()
        If Err.Number <> 0 Then MsgBox("Polecenie nie zostało wykonane", MsgBoxStyle.Critical, "Zalvanix") : Exit Sub
        Rekord_karty.Close()
        Polaczenie.Close()
        'Oznaczenie slotu
        AdrLO = (Me.txtAutonumer.Text - 1) Mod 256
        AdrHI = (Me.txtAutonumer.Text - 1) \ 256
        Client.Close()
        ' Local port is the same as the controller's port, and the previous client is closed first
        ' so that port can be bound again.
        Client = New UdpClient(CInt(txtPort.Text))
        Dim ile_prob As Integer = 4
        Do 'petla oczekujaca na powrot wartosci przeczytanego adresu
            ' Cleared on every attempt so that bytes from an earlier reply cannot pass the CRC
            ' test or the final check.
            Od1 = 0 : Od2 = 0 : Od3 = 0 : Od4 = 0 : Od5 = 0 : Od6 = 0 : Od7 = 0 : Od8 = 0 : Od9 = 0
            Od10 = 0 : Od11 = 0 : Od12 = 0 : Od13 = 0 : Od14 = 0 : Od15 = 0 : Od16 = 0 : Od17 = 0
            Od18 = 0 : Od19 = 0 : Od20 = 0 : Od21 = 0 : Od22 = 0 : Od23 = 0 : Od24 = 0 : Od25 = 0
            Od1A = "" : Od2A = "" : Od3A = "" : Od4A = "" : Od5A = "" : Od6A = "" : Od7A = "" : Od8A = "" : Od9A = ""
            Od10A = "" : Od11A = "" : Od12A = "" : Od13A = "" : Od14A = "" : Od15A = "" : Od16A = "" : Od17A = ""
            Od18A = "" : Od19A = "" : Od20A = "" : Od21A = "" : Od22A = "" : Od23A = "" : Od24A = "" : Od25A = ""
            Dim OP1 As String = "EB" 'część polecenia
            Dim OP2 As String = "BB" 'część polecenia
            Dim OP3 As String = "56" 'część polecenia, kod timeout
            Dim OP4 As String = Dec_Hex(txtKtora.Text) 'nr karty przekształcony na HEX
            Dim OP5 As String = Dec_Hex(AdrHI) 'adres DO komorki pamieci zapamietywanej w HEX
            Dim OP6 As String = Dec_Hex(AdrLO) 'adres DO komorki pamieci zapamietywanej w HEX
            Dim OP71 As String = Mid(Karta, 1, 2) 'pierwszy bajt karty hotelowej w HEX
            Dim OP72 As String = Mid(Karta, 3, 2) 'drugi bajt karty hotelowej w HEX
            Dim OP73 As String = Mid(Karta, 5, 2) 'trzecibajt karty hotelowej w HEX
            Dim OP74 As String = Mid(Karta, 7, 2) 'czwarty bajt karty hotelowej w HEX

            Dim OP8 As String = "00" 'uzupełnienie polecenia
            Dim OP9 As String = "00" 'uzupełnienie polecenia
            Dim OP10 As String = "00" 'uzupełnienie polecenia
            Dim OP11 As String = Uprawnienia 'nowe uprawnienia dla danej karty, HEX
            Dim OP12 As String = "00" 'uzupełnienie polecenia
            Dim OP13 As String = "00" 'uzupełnienie polecenia
            Dim OP14 As String = "00" 'uzupełnienie polecenia
            Dim OP15 As String = "00" 'uzupełnienie polecenia
            Dim OP16 As String = "00" 'uzupełnienie polecenia
            Dim OP18 As String = "00" 'uzupełnienie polecenia
            Dim OP19 As String = "00" 'uzupełnienie polecenia
            Dim OP20 As String = "00" 'uzupełnienie polecenia
            Dim OP21 As String = "00" 'uzupełnienie polecenia
            Dim OP22 As String = "00" 'uzupełnienie polecenia
            Dim OP23 As String = "00" 'uzupełnienie polecenia

            ' CRC input is 25 bytes, but OP22 and OP23 are never sent; they hold two zero bytes in
            ' the place where CRC_H and CRC_L go in the sent frame. The reply check below uses
            ' the same layout, so both sides must keep it.
            Me.LiczbaCCITTdoPoliczenia = OP1 & OP2 & OP3 & OP4 & OP5 & OP6 & OP71 & OP72 & OP73 & OP74 & OP8 & OP9 & OP10 & OP11 & OP12 & OP13 & _
                          OP14 & OP15 & OP16 & OP18 & OP19 & OP20 & OP21 & OP22 & OP23
            'wyznaczenie CCITT dla ramki, przetworzone na dziesiętnie
            LICZENIE_CCITT_ELARM()
            ' CRC_H and CRC_L are only valid after LICZENIE_CCITT_ELARM has run on
            ' LiczbaCCITTdoPoliczenia, so this order must stay.
            Dim CRC_H_hex As String = Dec_Hex(CRC_H)
            Dim CRC_L_hex As String = Dec_Hex(CRC_L)
            ' Each two-digit hex field becomes one character. Chr here and Encoding.Default below both
            ' use the system ANSI code page, so each value 0 to 255 goes out as one byte.
            Dim Polecenie_LAN As String = Chr(Hex_Dec(OP1)) & Chr(Hex_Dec(OP2)) & Chr(Hex_Dec(OP3)) & Chr(Hex_Dec(OP4)) & Chr(Hex_Dec(OP5)) & Chr(Hex_Dec(OP6)) & _
                Chr(Hex_Dec(OP71)) & Chr(Hex_Dec(OP72)) & Chr(Hex_Dec(OP73)) & Chr(Hex_Dec(OP74)) & Chr(Hex_Dec(OP8)) & Chr(Hex_Dec(OP9)) & Chr(Hex_Dec(OP10)) & _
                Chr(Hex_Dec(OP11)) & Chr(Hex_Dec(OP12)) & Chr(Hex_Dec(OP13)) & Chr(Hex_Dec(OP14)) & Chr(Hex_Dec(OP15)) & Chr(Hex_Dec(OP16)) & Chr(Hex_Dec(OP18)) & _
                Chr(Hex_Dec(OP19)) & Chr(Hex_Dec(OP20)) & Chr(Hex_Dec(OP21)) & Chr(Hex_Dec(CRC_H_hex)) & Chr(Hex_Dec(CRC_L_hex))

            ' Cleared before each send so the wait loop below only reacts to the reply to this
            ' attempt.
            Przyszlo_LAN = "" 'T: zerowanie zmiennej po przyjsciemodpowiedzi z sieci LAN rozkazu W obiegu pętli
            Dim Punkt_koncowy As New IPEndPoint(IPAddress.Parse(Me.txtIP.Text), txtPort.Text)
            Dim Odbieranie_z_kontrolera As System.Threading.Thread
            ' Receiving thread starts before Send so that a fast reply is not lost.
            Odbieranie_z_kontrolera = New System.Threading.Thread(AddressOf Receivedata)
            Odbieranie_z_kontrolera.IsBackground = True
            Odbieranie_z_kontrolera.Start()
            Dim nadawanie As Byte()
            nadawanie = System.Text.Encoding.Default.GetBytes(Polecenie_LAN)
            Client.Send(nadawanie, nadawanie.Length, Punkt_koncowy) 'and then transmit
            CzasStart = DateAndTime.Timer
            ' Timer counts seconds since midnight, and CzasStart keeps only a whole number, so the
            ' wait lasts roughly two seconds, not exactly two; it ends early when Timer wraps to 0.
            Do Until CzasStart + 2 <= DateAndTime.Timer Or DateAndTime.Timer <= CzasStart - 1
                ' Keeps the form responsive while polling Przyszlo_LAN during the wait.
                Application.DoEvents()
                ' A reply needs at least 25 characters. Only one starting with 0xEB, the same
                ' first byte as the command, is decoded. Anything else is ignored until the wait
                ' runs out.
                If Len(Przyszlo_LAN) > 24 Then ' sprawdzenie, czy wybrano poprawnie typ modułu żeby się Odpowiedź zgadzała tutaj is EP64C
                    'sprawdzenie czy brak uszkodzenia w. 17.07.09 (update w. 20.07.09)
                    Dim Wstepny_znak As String = Mid(Przyszlo_LAN, 1, 1)
                    Dim hex_Wstepny_znak As String = Hex(Asc(Wstepny_znak))
                    If hex_Wstepny_znak = "EB" Then
                        Od1A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 1, 1))) 'konwersja ASCI na dziesiętnie
                        Od2A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 2, 1))) 'konwersja ASCI na dziesiętnie
                        Od3A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 3, 1))) 'konwersja ASCI na dziesiętnie
                        Od4A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 4, 1))) 'konwersja ASCI na dziesiętnie
                        Od5A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 5, 1))) 'konwersja ASCI na dziesiętnie
                        Od6A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 6, 1))) 'konwersja ASCI na dziesiętnie
                        Od7A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 7, 1))) 'konwersja ASCI na dziesiętnie
                        Od8A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 8, 1))) 'konwersja ASCI na dziesiętnie
                        Od9A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 9, 1))) 'konwersja ASCI na dziesiętnie
                        Od10A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 10, 1))) 'konwersja ASCI na dziesiętnie
                        Od11A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 11, 1))) 'konwersja ASCI na dziesiętnie
                        Od12A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 12, 1))) 'konwersja ASCI na dziesiętnie
                        Od13A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 13, 1))) 'konwersja ASCI na dziesiętnie
                        Od14A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 14, 1))) 'konwersja ASCI na dziesiętnie
                        Od15A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 15, 1))) 'konwersja ASCI na dziesiętnie
                        Od16A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 16, 1))) 'konwersja ASCI na dziesiętnie
                        Od17A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 17, 1))) 'konwersja ASCI na dziesiętnie
                        Od18A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 18, 1))) 'konwersja ASCI na dziesiętnie
                        Od19A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 19, 1))) 'konwersja ASCI na dziesiętnie
                        Od20A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 20, 1))) 'konwersja ASCI na dziesiętnie
                        Od21A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 21, 1))) 'konwersja ASCI na dziesiętnie
                        Od22A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 22, 1))) 'konwersja ASCI na dziesiętnie
                        Od23A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 23, 1))) 'konwersja ASCI na dziesiętnie
                        Od24A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 24, 1))) 'konwersja ASCI na dziesiętnie
                        Od25A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 25, 1))) 'konwersja ASCI na dziesiętnie
                        Od1 = Hex_Dec(Od1A) 'konwersja ASCI na dziesiętnie
                        Od2 = Hex_Dec(Od2A) 'konwersja ASCI na dziesiętnie
                        Od3 = Hex_Dec(Od3A) 'konwersja ASCI na dziesiętnie
                        Od4 = Hex_Dec(Od4A) 'konwersja ASCI na dziesiętnie
                        Od5 = Hex_Dec(Od5A) 'konwersja ASCI na dziesiętnie
                        Od6 = Hex_Dec(Od6A) 'konwersja ASCI na dziesiętnie
                        Od7 = Hex_Dec(Od7A) 'konwersja ASCI na dziesiętnie
                        Od8 = Hex_Dec(Od8A) 'konwersja ASCI na dziesiętnie
                        Od9 = Hex_Dec(Od9A) 'konwersja ASCI na dziesiętnie
                        Od10 = Hex_Dec(Od10A) 'konwersja ASCI na dziesiętnie
                        Od11 = Hex_Dec(Od11A) 'konwersja ASCI na dziesiętnie
                        Od12 = Hex_Dec(Od12A) 'konwersja ASCI na dziesiętnie
                        Od13 = Hex_Dec(Od13A) 'konwersja ASCI na dziesiętnie
                        Od14 = Hex_Dec(Od14A) 'konwersja ASCI na dziesiętnie
                        Od15 = Hex_Dec(Od15A) 'konwersja ASCI na dziesiętnie
                        Od16 = Hex_Dec(Od16A) 'konwersja ASCI na dziesiętnie
                        Od17 = Hex_Dec(Od17A) 'konwersja ASCI na dziesiętnie
                        Od18 = Hex_Dec(Od18A) 'konwersja ASCI na dziesiętnie
                        Od19 = Hex_Dec(Od19A) 'konwersja ASCI na dziesiętnie
                        Od20 = Hex_Dec(Od20A) 'konwersja ASCI na dziesiętnie
                        Od21 = Hex_Dec(Od21A) 'konwersja ASCI na dziesiętnie
                        Od22 = Hex_Dec(Od22A) 'konwersja ASCI na dziesiętnie
                        Od23 = Hex_Dec(Od23A) 'konwersja ASCI na dziesiętnie
                        Od24 = Hex_Dec(Od24A) 'konwersja ASCI na dziesiętnie
                        Od25 = Hex_Dec(Od25A) 'konwersja ASCI na dziesiętnie
                        ' CRC over received bytes 1 to 23 with "0000" in place of the received
                        ' CRC, matching how the sent frame's CRC was formed. The result overwrites
                        ' CRC_H and CRC_L for the comparison below.
                        Me.LiczbaCCITTdoPoliczenia = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & _
                              Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A & Od21A & Od22A & Od23A & "0000"
                        'wyznaczenie CCITT dla ramki, przetworzone na dziesiętnie
                        LICZENIE_CCITT_ELARM()
                        Exit Do
                    End If
                End If
            Loop
            ' Received bytes 24 and 25 must equal the CRC just computed. With no valid reply,
            ' Od24A and Od25A stay empty, the test fails and another attempt follows.
            If Od24A & Od25A = Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then Exit Do
            ' Tested before the decrement, so starting from 4 this gives up to five sends with 500
            ' ms between them.
            If ile_prob = 0 Then Exit Do
            ile_prob = ile_prob - 1
            Sleep(500)
        Loop
        ' Progress bar is reset whether or not the write succeeded.
        Tasma.Value = 0
        ' Success needs reply bytes 6 to 13, each as two hex digits, to equal the card number,
        ' three zero bytes and the new flag byte. A CRC match alone does not count as success.
        If Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A = Me.txtKarta.Text & "000000" & Uprawnienia Then
            'zapis udany
            MsgBox("Polecenie wykonane", MsgBoxStyle.Information, "Zalvanix")
        Else
            MsgBox("Polecenie nie zostało wykonane", MsgBoxStyle.Critical, "Zalvanix")
        End If
    End Sub
End Class
