' Reads fixed-size records from a device over UDP, one 25-byte request per 16-address step, and
' logs each valid reply. Czytanie_linii_LAN_X builds each request from a fixed header, a
' three-byte address and a CCITT checksum. LICZENIE_CCITT_ZALVANIX computes that checksum from
' LiczbaCCITTdoPoliczenia into CRC_H and CRC_L. The method then sends the request and polls the
' shared string Przyszlo_LAN while a background Receivedata thread runs. A reply with a matching
' checksum is shown on the form and appended to two text files, and the address advances. The
' outcome is left in Blad_Odczytu_Danych.
Imports System.Net.Sockets
Imports System.Data.OleDb
Imports System.Net
Imports ADODB
Imports System.Threading
Imports Microsoft.Win32
Imports System.Security.Cryptography
Imports System.Text
Partial Public Class Zdarzenia
    Inherits System.Windows.Forms.Form




    ''' <summary>
    ''' The whole read is one loop made with GoTo. Each pass jumps back to the label below, which
    ''' keeps the address counters and the record count Licznik. It ends on an end record, when the
    ''' address reaches 0x020000, or on the eleventh checksum failure. That count covers the whole
    ''' read, because CRC_LICZNIK is set once, before the label, and never restored.
    ''' </summary>
    Private Sub Czytanie_linii_LAN_X()


        ' Runtime errors are skipped and execution goes on at the next statement, so a failed
        ' parse, send or conversion does not stop the loop. Only the file writes further down
        ' check Err.
        On Error Resume Next


        ' Prefixing "a" makes the test true both for an empty string and for Nothing, because
        ' concatenation treats Nothing as empty.
        If "a" & AdresBR = "a" Then
            MsgBox("nie został określony adres IP", vbCritical, "Zalvanix")
            Exit Sub
        End If


        ' The client is closed and rebound to local port PortBR on every call, so each read starts
        ' with a fresh socket.
        Client.Close()
        Client = New UdpClient(CInt(PortBR))


        Tasma.Maximum = 11
        Tasma.Value = 0
        Dim sendBytes() As [Byte]
        Dim Licznik As Short = 0
        Dim EndPoint As IPEndPoint
        Blad_Odczytu_Danych = "nie"
        Dim CRC_LICZNIK As Integer = 10
        Dim thdReceivedata As System.Threading.Thread

        ' The progress bar shows checksum retries rather than records read; it is zeroed again
        ' after each accepted reply.
        Tasma.Maximum = 4
        Tasma.Value = 0
        ' Reading starts at address 0. Adres_HHI, Adres_HI and Adres_LO are the high, middle and
        ' low bytes of the address.
        Adres_HHI = 0
        Adres_HI = 0
        Adres_LO = 0
' Every attempt comes back here, whether it is a retry of the same address or a request for the
' next one. Only the Od fields are cleared.
Dokladne_sprawdzanie_pierwsze_EC:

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


        Przyszlo_LAN = ""


        Dim EB As String ' dziesiątkowa 235
        Dim BB As String ' dziesiątkowa 187
        Dim NrLinii As String
        Dim Ktora_LiczbaHex As String
        Dim Adres_Hex_HHI As String
        Dim Adres_Hex_HI As String
        Dim Adres_Hex_LO As String
        Dim Liczba_pusta_HHI As String
        Dim Liczba_pusta_HI As String
        Dim Komenda As String
        Dim In1E As String
        Dim In2E As String
        Dim In3E As String
        Dim In4E As String
        Dim In5E As String
        Dim In6E As String
        Dim In7E As String
        Dim In8E As String
        Dim In9E As String
        Dim In10E As String
        Dim In11E As String
        Dim In12E As String
        Dim In13E As String
        Dim In14E As String
        Dim CRC_Hex_H As String
        Dim CRC_Hex_L As String

        EB = "EB"
        BB = "BB"
        Komenda = "58"

        Ktora_LiczbaHex = Dec_Hex(Ktora)

        Adres_Hex_HHI = Dec_Hex(Adres_HHI)
        Adres_Hex_HI = Dec_Hex(Adres_HI)
        Adres_Hex_LO = Dec_Hex(Adres_LO)


        ' The frame is 25 bytes: EB BB 58, Ktora, three address bytes, two zero bytes, 14 zero
        ' payload bytes, then two checksum bytes.
        Liczba_pusta_HHI = "00"
        Liczba_pusta_HI = "00"


        In1E = "00"
        In2E = "00"
        In3E = "00"
        In4E = "00"
        In5E = "00"
        In6E = "00"
        In7E = "00"
        In8E = "00"
        In9E = "00"
        In10E = "00"
        In11E = "00"
        In12E = "00"
        In13E = "00"
        In14E = "00"
        CRC_Hex_H = "00"
        CRC_Hex_L = "00"

        ' The checksum is taken over the whole frame written as hex text, with its two checksum
        ' bytes still zero. Its result then fills the last two places.
        LiczbaCCITTdoPoliczenia = EB & BB & Komenda & Ktora_LiczbaHex & Adres_Hex_HHI & Adres_Hex_HI & Adres_Hex_LO & Liczba_pusta_HHI & Liczba_pusta_HI & In1E & In2E & In3E & In4E & In5E & In6E & In7E & In8E & In9E & In10E & In11E & In12E & In13E & In14E & CRC_Hex_H & CRC_Hex_L
        LICZENIE_CCITT_ZALVANIX()
        CRC_Hex_H = Dec_Hex(CRC_H)
        CRC_Hex_L = Dec_Hex(CRC_L)
        Refresh()

        Dim Ciag_wysylany As String
        ' Chr and Encoding.Default both use the system ANSI code page, so on a single-byte code
        ' page each character is sent as its byte value.
        Ciag_wysylany = Chr(Hex_Dec(EB)) & Chr(Hex_Dec(BB)) & Chr(Hex_Dec(Komenda)) & Chr(Hex_Dec(Ktora_LiczbaHex)) & Chr(Hex_Dec(Adres_Hex_HHI)) & Chr(Hex_Dec(Adres_Hex_HI)) & Chr(Hex_Dec(Adres_Hex_LO)) & Chr(Hex_Dec(Liczba_pusta_HHI)) & Chr(Hex_Dec(Liczba_pusta_HI)) & Chr(Hex_Dec(In1E)) & Chr(Hex_Dec(In2E)) & Chr(Hex_Dec(In3E)) & Chr(Hex_Dec(In4E)) & Chr(Hex_Dec(In5E)) & Chr(Hex_Dec(In6E)) & Chr(Hex_Dec(In7E)) & Chr(Hex_Dec(In8E)) & Chr(Hex_Dec(In9E)) & Chr(Hex_Dec(In10E)) & Chr(Hex_Dec(In11E)) & Chr(Hex_Dec(In12E)) & Chr(Hex_Dec(In13E)) & Chr(Hex_Dec(In14E)) & Chr(Hex_Dec(CRC_Hex_H)) & Chr(Hex_Dec(CRC_Hex_L))


        EndPoint = New IPEndPoint(IPAddress.Parse(AdresBR), PortBR)

        ' Clearing Przyszlo_LAN before the receive thread starts lets the polling below see only
        ' data arriving after this point.
        Przyszlo_LAN = ""
        thdReceivedata = New System.Threading.Thread(AddressOf Receivedata)
        thdReceivedata.IsBackground = True
        thdReceivedata.Start()

        sendBytes = Encoding.Default.GetBytes(Ciag_wysylany)
        Client.Send(sendBytes, sendBytes.Length, EndPoint)

        ' Waits about 3 seconds for a reply, with DateAndTime.Timer counting seconds since
        ' midnight; the wait also ends when it wraps to 0. DoEvents keeps the form responsive
        ' while polling.
        CzasStart = DateAndTime.Timer
        Do While (CzasStart + 3) > DateAndTime.Timer And DateAndTime.Timer > CzasStart - 1
            Application.DoEvents()
            ' A reply needs at least 25 characters. Asc reads only the first character of the
            ' two-character Mid, so the test is that the first byte is 0xEC.
            If Len(Przyszlo_LAN) > 24 Then
                If Hex(Asc(Mid(Przyszlo_LAN, 1, 2))) = "EC" Then

                    ' Each byte becomes a hex string for the log and the checksum input, then is
                    ' turned back into a number in Od1 to Od25.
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


                    ' The reply's checksum is recomputed over its first 23 bytes, with "0000" in
                    ' place of bytes 24 and 25. This mirrors how the request was checksummed.
                    LiczbaCCITTdoPoliczenia = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A & Od21A & Od22A & Od23A & "0000"

                    LICZENIE_CCITT_ZALVANIX()

                    Exit Do

                End If
            End If
        Loop


        ' A reply whose last two bytes equal the recomputed CRC_H and CRC_L is accepted. Any other
        ' outcome costs one retry of the same address. Example: after ten failures CRC_LICZNIK is
        ' 0, and the eleventh failure sets Blad_Odczytu_Danych to "tak".
        If (Od24A & Od25A = (Dec_Hex(CRC_H) & (Dec_Hex(CRC_L)))) Then
        Else
            If CRC_LICZNIK = 0 Then
                Blad_Odczytu_Danych = "tak"
                Exit Sub
            Else
                CRC_LICZNIK = CRC_LICZNIK - 1
                Tasma.Value = Tasma.Maximum - CRC_LICZNIK
                Sleep(1000)
                GoTo Dokladne_sprawdzanie_pierwsze_EC
            End If
        End If

        Tasma.Value = 0

        ' An end record has E as the first hex digit of byte 2 and zero in bytes 7 to 13. The read
        ' stops on it only once Licznik has reached the count typed in DoOdczytania. An end record
        ' arriving earlier is stored like any other.
        If Mid(Od2A, 1, 1) = "E" And (Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A = "00000000000000") And (Licznik >= CInt(DoOdczytania.Text)) Then
            Exit Sub
        Else
            Licznik = Licznik + 1
            Odczytanych.Text = Licznik
            Odczytanych.Refresh()
            ' The raw reply is shown as 50 hex digits, the same text written to both files.
            txtRekord.Text = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A & Od21A & Od22A & Od23A & Od24A & Od25A
            txtRekord.Refresh()


            ' Each file is closed right after its line is written, so records read so far stay on
            ' disk if a later read fails. This also frees file numbers 1 and 2 for the next
            ' record. A record that cannot be written fails the read, so the caller does not
            ' clear the controller's events.
            Err.Clear()
            FileOpen(1, FolderPlikow & "\Rptxt\" & DataDzisiejsza & ".txt", OpenMode.Append)
            PrintLine(1, Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A & Od21A & Od22A & Od23A & Od24A & Od25A)
            FileClose(1)


            FileOpen(2, FolderPlikow & "\tmp.txt", OpenMode.Append)
            PrintLine(2, Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A & Od21A & Od22A & Od23A & Od24A & Od25A)
            FileClose(2)
            If Err.Number <> 0 Then Blad_Odczytu_Danych = "tak" : Exit Sub


            ' Each record covers 16 addresses, so the low byte advances by 16 and carries upward.
            ' Example: Adres_LO 240 becomes 256, which resets it to 0 and raises Adres_HI by 1.
            ' Adres_HI going from 255 to 256 likewise raises Adres_HHI.
            Adres_LO = Adres_LO + 16


            If Adres_LO = 256 Then
                Adres_HI = Adres_HI + 1
                Adres_LO = 0
                If Adres_HI = 256 Then
                    Adres_HHI = Adres_HHI + 1
                    Adres_HI = 0
                End If
            End If
            ' At address 0x020000, after 131072 / 16 = 8192 accepted records, the read ends even
            ' without an end record.
            If Adres_HHI = 2 And Adres_HI = 0 And Adres_LO = 0 Then
                Exit Sub
            End If
            GoTo Dokladne_sprawdzanie_pierwsze_EC
        End If

    End Sub


End Class
