' Lets the user send a new IP address and UDP port to a controller and, once the controller
' confirms, store them in the database. Klawisz_Zmien_IP_Click checks the input and the PROG
' jumper answer, then calls Zmien_IP_X. Zmien_IP_X builds a 25-byte frame with a checksum from
' LICZENIE_CCITT_ELARM, sends it over UDP from local port 1007 and polls Przyszlo_LAN for about
' two seconds for a reply. The reply bytes land in the shared Od fields, which the worker and the
' click handler test against the same two confirmation patterns. The other buttons reset the
' command state or close the form.
Partial Public Class Konfiguracja
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Cancel resets the shared Polecenie command to "nic" and empties the device name field; with
    ''' On Error Resume Next, a failing step does not stop the rest.
    ''' </summary>
    Private Sub Klawisz_Anuluj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Anuluj.Click
        On Error Resume Next
        Informacja.Visible = False
        Polecenie = "nic"
        Nazwa_urzadzenia.Text = ""
        Nazwa_urzadzenia.Refresh()
    End Sub


    Private Sub Klawisz_Zmien_IP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Zmien_IP.Click
        On Error Resume Next
        If Len(KodIP.Text) > 7 Then
            'jest ok
        Else
            MsgBox("proszę wpisać Adres IP", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If
        Dim Wybor As MsgBoxResult
        ' Cancel stops before anything is sent; OK only records the user's answer, since the
        ' jumper itself is not read.
        Wybor = MsgBox("Czy zwora na płytce jest w pozycji PROG ?", MsgBoxStyle.OkCancel, "Zalvanix")
        If Wybor = MsgBoxResult.Cancel Then
            Exit Sub
        End If
        ' Zmien_IP_X leaves the reply in Od1A to Od16A. The checks below accept the same two
        ' patterns that Zmien_IP_X requires before it writes the database.
        Zmien_IP_X()
        'sprawdzamy czy się udało

        If Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A = "EBEE0102030405060708091011000000" Then
            MsgBox("Polecenie zostało wykonane", MsgBoxStyle.Information, "Zalvanix")
        Else
            If Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A = "EB0102030405C0A80064060708091011" Then
                MsgBox("Polecenie zostało wykonane", MsgBoxStyle.Information, "Zalvanix")
            Else
                ' Also reached when no reply came within the wait, because the Od fields were then
                ' left empty.
                MsgBox("Adres IP nie został wpisany do sterownika", MsgBoxStyle.Critical, "Zalvanix")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds and sends the change-address frame, waits for the reply and, on confirmation, writes
    ''' the new address and port to the selected controller's hotelgate row. Errors are swallowed,
    ''' so the caller learns the outcome only from the Od fields.
    ''' </summary>
    Private Sub Zmien_IP_X()
        On Error Resume Next
        Dim Wysylanie, Numer_a, B1, B1A, B2, B2A, B3, B3A, B4, B4A, B5, B5A, Znak1, Znak2, MSB, LSB, Test1, Test2, Test3 As String
        Dim K1, K2, K3, K4, K5, K6, K7, K8, K9, K10 As String
        Dim ByteToSend() As Byte
        Dim trdReceiveThread As System.Threading.Thread
        Dim rec As System.Net.IPEndPoint
        Dim rsAutoNumer As ADODB.Recordset
        Dim conWSW_1 As ADODB.Connection
        Dim Str_SQL As String
        ' Closing the previous socket frees local port 1007 so that the new UdpClient below can
        ' bind to it again.
        Client.Close()
        ' Before the first exchange there is no socket to close; that is no failure.
        Err.Clear()
        Client = New System.Net.Sockets.UdpClient(1007)
        Me.Refresh()

        ' The reply fields are emptied first, so a missing or unmatched reply leaves nothing that
        ' could pass the confirmation checks.
        Od1 = 0 : Od2 = 0 : Od3 = 0 : Od4 = 0 : Od5 = 0 : Od6 = 0 : Od7 = 0 : Od8 = 0 : Od9 = 0 : Od10 = 0 : Od11 = 0 : Od12 = 0 : Od13 = 0
        Od14 = 0 : Od15 = 0 : Od16 = 0 : Od17 = 0 : Od18 = 0 : Od19 = 0 : Od20 = 0 : Od21 = 0 : Od22 = 0 : Od23 = 0 : Od24 = 0 : Od25 = 0
        Od1A = "" : Od2A = "" : Od3A = "" : Od4A = "" : Od5A = "" : Od6A = "" : Od7A = "" : Od8A = "" : Od9A = "" : Od10A = "" : Od11A = "" : Od12A = ""
        Od13A = "" : Od14A = "" : Od15A = "" : Od16A = "" : Od17A = "" : Od18A = "" : Od19A = "" : Od20A = "" : Od21A = "" : Od22A = "" : Od23A = ""
        Od24A = "" : Od25A = ""
        ' The command always goes to the programming address (setting AdresProgramowania,
        ' 192.168.0.100 by default) and port 1007, not to the address typed in KodIP. KodIP only
        ' supplies the new value carried in the frame.
        AdresBR = My.Settings.AdresProgramowania : PortBR = "1007"
        ' The frame carries controller 0; Ktora stays the controller selected in the grid, whose
        ' row is written at the end.
        Dim Ktora_ramki As Integer = 0
        'sposób składania podany został na pierwszej stronie dotyczącej komend w sterownikach
        B1 = "EB" : B1A = "BB" : B4 = "03"
        B4A = Dec_Hex(Ktora_ramki)
        B5 = "00" : B5A = "00"
        K1 = "00" : K2 = "00"
        Numer_a = "00"
        'pobieramy na układ sieci z formatki
        Dim Z1, Z2, Z3, Z4 As String
        Dim licznik As Integer
        Dim Opcja As Integer
        Z1 = "" : Z2 = "" : Z3 = "" : Z4 = ""
        licznik = 1 : Opcja = 1
        While licznik < 16
            If Opcja = 1 Then
                If Mid(KodIP.Text, licznik, 1) = "." Then
                    Opcja = Opcja + 1
                Else
                    Z1 = Z1 & Mid(KodIP.Text, licznik, 1)
                End If
            Else
                If Opcja = 2 Then
                    If Mid(KodIP.Text, licznik, 1) = "." Then
                        Opcja = Opcja + 1
                    Else
                        Z2 = Z2 & Mid(KodIP.Text, licznik, 1)
                    End If
                Else
                    If Opcja = 3 Then
                        If Mid(KodIP.Text, licznik, 1) = "." Then
                            Opcja = Opcja + 1
                        Else
                            Z3 = Z3 & Mid(KodIP.Text, licznik, 1)
                        End If
                    Else
                        If Opcja = 4 Then
                            If Mid(KodIP.Text, licznik, 1) = "." Then
                                Opcja = Opcja + 1
                            Else
                                Z4 = Z4 & Mid(KodIP.Text, licznik, 1)
                            End If
                        End If
                    End If
                End If
            End If
            licznik = licznik + 1
        End While
        ' Each octet goes through Dec_Hex to become the hex text of one frame byte; these are
        ' frame bytes 10 to 13.
        B2 = Dec_Hex(Z1)
        B2A = Dec_Hex(Z2)
        B3 = Dec_Hex(Z3)
        B3A = Dec_Hex(Z4)
        K3 = "00"
        K4 = "00"
        K5 = "00"
        'zmieniamy portUDP na który wysyła sterownik do komputera
        Test1 = "" : Test2 = ""
        ' Hex turns the port number into hex text, padded to four digits when it has two or three,
        ' and the text is then split into the high byte Znak1 and the low byte Znak2. For example,
        ' 1007 gives "3EF", which is padded to "03EF", so Znak1="03" and Znak2="EF".
        Test3 = Hex(cboPort.Text)
        If Len(Test3) = 3 Then
            Test3 = "0" & Test3
        Else
            If Len(Test3) = 2 Then
                Test3 = "00" & Test3
            End If
        End If
        Test1 = Mid(Test3, 1, 2) : Test2 = Mid(Test3, 3, 2)

        ' Wpisujemy Port do sterownika 
        Znak1 = Test1
        Znak2 = Test2
        K6 = "00"
        K7 = "00"
        K8 = "00"
        K9 = "00"
        K10 = "00"
        MSB = "00"
        LSB = "00"
        'CRC
        LiczbaCCITTdoPoliczenia = B1 & B1A & B4 & B4A & B5 & B5A & K1 & K2 & Numer_a & B2 & B2A & B3 & B3A & K3 & K4 & K5 & Znak1 & Znak2 & K6 & K7 & K8 & K9 & K10 & MSB & LSB
        ' The checksum is computed over all 25 bytes as hex text while MSB and LSB are still "00";
        ' CRC_H and CRC_L then replace them as the last two bytes. Frame layout: EB BB 03,
        ' controller, five 00 bytes, four address bytes, three 00 bytes, two port bytes, five 00
        ' bytes, two checksum bytes.
        LICZENIE_CCITT_ELARM()

        'przepisujemy byty CRC do zmiennych którymi się posługujemy 
        MSB = Dec_Hex((CRC_H))
        LSB = Dec_Hex((CRC_L)) 'ostatni da na końcu kontrolny byt sumy kontrolnej crc
        ' wiadomość końcowa do sterownika już z prawidłowym CRC
        'sklejka danych do wysyłania

        Wysylanie = Chr(Hex_Dec((B1))) & Chr(Hex_Dec((B1A))) & Chr(Hex_Dec((B4))) & Chr(Hex_Dec((B4A))) & Chr(Hex_Dec((B5))) & Chr(Hex_Dec((B5A))) & Chr(Hex_Dec((K1))) & Chr(Hex_Dec((K2))) & Chr(Hex_Dec((Numer_a))) & Chr(Hex_Dec((B2))) & Chr(Hex_Dec((B2A))) & Chr(Hex_Dec((B3))) & Chr(Hex_Dec(B3A)) & Chr(Hex_Dec(K3)) & Chr(Hex_Dec(K4)) & Chr(Hex_Dec(K5)) & Chr(Hex_Dec(Znak1)) & Chr(Hex_Dec(Znak2)) & Chr(Hex_Dec(K6)) & Chr(Hex_Dec(K7)) & Chr(Hex_Dec(K8)) & Chr(Hex_Dec(K9)) & Chr(Hex_Dec(K10)) & Chr(Hex_Dec(MSB)) & Chr(Hex_Dec(LSB))
        ' Przyszlo_LAN is emptied before sending, so earlier text cannot satisfy the wait loop
        ' below.
        Przyszlo_LAN = ""

        'odblokowywujemy wysyłanie
        rec = New Net.IPEndPoint(System.Net.IPAddress.Parse(AdresBR), 1007)
        ' A port that is no number, a bad address or a socket that could not be bound sends
        ' nothing; the reply fields stay empty, so the caller reports the failure.
        If Err.Number <> 0 Then Exit Sub
        ' A background thread does not keep the process alive after the form closes.
        trdReceiveThread = New System.Threading.Thread(AddressOf Receivedata)
        trdReceiveThread.IsBackground = True
        trdReceiveThread.Start()
        ' Each hex pair became one character through Chr, and Encoding.Default turns the string
        ' back into bytes using the system's ANSI code page.
        ByteToSend = System.Text.Encoding.Default.GetBytes(Wysylanie)
        Client.Send(ByteToSend, ByteToSend.Length, rec)

        'czekamy na odpowiedz 
        CzasStart = CInt(DateAndTime.Timer)
        While (CzasStart + 2) > DateAndTime.Timer And DateAndTime.Timer > CzasStart - 1
            Application.DoEvents()
            ' A reply counts only when at least 25 characters are present and the first is 0xEB;
            ' Asc reads just the first of the two characters that Mid returns.
            If Len(Przyszlo_LAN) > 24 Then
                If (Hex(Asc(Mid(Przyszlo_LAN, 1, 2)))) = "EB" Then
                    'kompletują nam się dane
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
                    Od1 = Hex_Dec(Od1A) : Od2 = Hex_Dec(Od2A) : Od3 = Hex_Dec(Od3A) : Od4 = Hex_Dec(Od4A) : Od5 = Hex_Dec(Od5A) : Od6 = Hex_Dec(Od6A)
                    Od7 = Hex_Dec(Od7A) : Od8 = Hex_Dec(Od8A) : Od9 = Hex_Dec(Od9A) : Od10 = Hex_Dec(Od10A) : Od11 = Hex_Dec(Od11A)
                    Od12 = Hex_Dec(Od12A) : Od13 = Hex_Dec(Od13A) : Od14 = Hex_Dec(Od14A) : Od15 = Hex_Dec(Od15A) : Od16 = Hex_Dec(Od16A) : Od17 = Hex_Dec(Od17A) : Od18 = Hex_Dec(Od18A)
                    Od19 = Hex_Dec(Od19A) : Od20 = Hex_Dec(Od20A) : Od21 = Hex_Dec(Od21A) : Od22 = Hex_Dec(Od22A) : Od23 = Hex_Dec(Od23A) : Od24 = Hex_Dec(Od24A) : Od25 = Hex_Dec(Od25A)
                    ' The checksum is recomputed over reply bytes 1 to 23 with "0000" in place of
                    ' the last two, the same way the outgoing frame was built; the result is left
                    ' in CRC_H and CRC_L.
                    LiczbaCCITTdoPoliczenia = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A & Od21A & Od22A & Od23A & "0000"
                    LICZENIE_CCITT_ELARM()
                    Exit While
                End If
            End If
        End While
        ' Resets the Tasma bar whether or not a reply arrived.
        Tasma.Value = 0
        ' The database takes the new address and port only when the controller confirmed them.
        Dim Potwierdzenie As String = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A
        If Potwierdzenie <> "EBEE0102030405060708091011000000" And Potwierdzenie <> "EB0102030405C0A80064060708091011" Then Exit Sub
        Str_SQL = ""
        ' Ktora is 999 when no controller is selected, and then no row is written.
        If Ktora >= 0 And Ktora <= 250 Then
            ' Ktora is spliced into the query as text; LIKE without a wildcard matches a Num equal
            ' to it.
            Str_SQL = "SELECT * FROM hotelgate WHERE [Num] LIKE '" & Ktora & "' "
        End If

        conWSW_1 = New ADODB.Connection
        conWSW_1.Open(Zmienne_publiczne.string_bazy)
        rsAutoNumer = New ADODB.Recordset
        rsAutoNumer.ActiveConnection = conWSW_1
        ' A static recordset with optimistic locking allows the current row to be edited; after
        ' Open, that is the first matching row.
        rsAutoNumer.Open(Str_SQL, conWSW_1, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        ' Only the selected controller's row is written.
        rsAutoNumer.Fields("Adres").Value = KodIP.Text
        rsAutoNumer.Fields("Port").Value = cboPort.Text
        ' Writes the address and port text exactly as typed, not the parsed octets or hex bytes.
        rsAutoNumer.Update()
        rsAutoNumer.Close()
        conWSW_1.Close()
    End Sub

    ''' <summary>
    ''' Koniec is set before Close, so it already reads "tak" when the form's closing events run.
    ''' </summary>
    Private Sub Klawisz_Koniec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Koniec.Click
        On Error Resume Next
        Koniec = "tak"
        Me.Close()
    End Sub

End Class
