' Sends a 25-byte command frame over UDP to the device at AdresBR and reads a 25-byte reply into
' the Od fields, retrying until the reply's checksum matches. Wpisz_parametry_uzytkownika_X builds
' the frame from the Par1 to Par20 hex strings, signs it through LICZENIE_CCITT_ELARM, sends it
' with the shared Client and polls Przyszlo_LAN, which the Receivedata thread fills.
' LICZENIE_CCITT_ELARM reads LiczbaCCITTdoPoliczenia and leaves its result in CRC_H and CRC_L, so
' callers set that field just before each call and read those two right after.
Imports System.Data.SqlClient
Imports System.Net
Imports System.Net.Sockets

Imports ADODB

Imports System.Text
Imports System.Threading

Partial Public Class Konfiguracja
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Makes up to five send-and-wait attempts, half a second apart, and sets Blad_Odczytu_Danych
    ''' to "tak" only if none gives a reply with a matching checksum.
    ''' </summary>
    Private Sub Wpisz_parametry_uzytkownika_X()

        ' Runtime errors, such as a non-numeric port text, are skipped rather than raised, so they
        ' only show up as a missing or mismatched reply.
        On Error Resume Next
        Blad_Odczytu_Danych = "nie"
        Dim sData As Byte()
        Dim ProbCounter As Integer
        ' Counts down 4, 3, 2, 1, 0. The fifth failed attempt finds it at 0 and gives up after
        ' Tasma has reached its Maximum of 4.
        ProbCounter = 4
        Tasma.Maximum = 4
        Tasma.Value = 0
        Do
            ' The reply fields are cleared on each attempt so that values from an earlier try do
            ' not carry into this try's checksum test.
            Od1 = 0 : Od2 = 0 : Od3 = 0 : Od4 = 0 : Od5 = 0 : Od6 = 0 : Od7 = 0 : Od8 = 0 : Od9 = 0 : Od10 = 0
            Od11 = 0 : Od12 = 0 : Od13 = 0 : Od14 = 0 : Od15 = 0 : Od16 = 0 : Od17 = 0 : Od18 = 0
            Od1A = "" : Od2A = "" : Od3A = "" : Od4A = "" : Od5A = "" : Od6A = "" : Od7A = "" : Od8A = "" : Od9A = "" : Od10A = ""
            Od11A = "" : Od12A = "" : Od13A = "" : Od14A = "" : Od15A = "" : Od16A = "" : Od17A = "" : Od18A = ""
            Od19A = "" : Od20A = "" : Od21A = "" : Od22A = "" : Od23A = "" : Od24A = "" : Od25A = ""
            Przyszlo_LAN = ""
            Dim ThreadRec As Threading.Thread
            Dim RemoteIPEndPoint As IPEndPoint
            Dim Naglowek_Ramki As String : Naglowek_Ramki = "EB"
            Dim Naglowek_Ramki2 As String : Naglowek_Ramki2 = "BB"
            Dim Rozkaz As String : Rozkaz = "52"

            Dim sCRC_H As String = "00"
            Dim sCRC_L As String = "00"

            ' The checksum covers the whole frame with both CRC bytes set to 00. The reply is
            ' checked the same way below.
            LiczbaCCITTdoPoliczenia = Naglowek_Ramki & Naglowek_Ramki2 & Rozkaz & Par1 & Par2 & Par3 & Par4 & Par5 & Par6 & Par7 & Par8 & Par9 & Par10 & Par11 & Par12 & Par13 & Par14 & Par15 & Par16 & Par17 & Par18 & Par19 & Par20 & sCRC_H & sCRC_L
            Call LICZENIE_CCITT_ELARM()


            ' The CRC halves are turned back into hex text so that they are packed into the frame
            ' the same way as the Par values.
            sCRC_H = Dec_Hex(CRC_H)
            sCRC_L = Dec_Hex(CRC_L)

            Me.Refresh()
            ' The frame is 25 bytes: Naglowek_Ramki, Naglowek_Ramki2, Rozkaz, twenty parameters, CRC_H,
            ' CRC_L. Each Par value must be a two-digit hex string.
            Dim Ramka As String = Chr(Hex_Dec(Naglowek_Ramki)) & Chr(Hex_Dec(Naglowek_Ramki2)) & Chr(Hex_Dec(Rozkaz)) & Chr(Hex_Dec(Par1)) & Chr(Hex_Dec(Par2)) & Chr(Hex_Dec(Par3)) & Chr(Hex_Dec(Par4)) & Chr(Hex_Dec(Par5)) & Chr(Hex_Dec(Par6)) & Chr(Hex_Dec(Par7)) & Chr(Hex_Dec(Par8)) & Chr(Hex_Dec(Par9)) & Chr(Hex_Dec(Par10)) & Chr(Hex_Dec(Par11)) & Chr(Hex_Dec(Par12)) & Chr(Hex_Dec(Par13)) & Chr(Hex_Dec(Par14)) & Chr(Hex_Dec(Par15)) & Chr(Hex_Dec(Par16)) & Chr(Hex_Dec(Par17)) & Chr(Hex_Dec(Par18)) & Chr(Hex_Dec(Par19)) & Chr(Hex_Dec(Par20)) & Chr(Hex_Dec(sCRC_H)) & Chr(Hex_Dec(sCRC_L))
            RemoteIPEndPoint = New IPEndPoint(IPAddress.Parse(AdresBR), CInt(cboPort.Text))
            Przyszlo_LAN = ""
            ' The receiver thread starts before the send so that an early reply can be caught. As
            ' a background thread, it does not keep the process alive.
            ThreadRec = New Threading.Thread(AddressOf Receivedata)
            ThreadRec.IsBackground = True
            ThreadRec.Start()
            sData = System.Text.Encoding.Default.GetBytes(Ramka)
            Client.Send(sData, sData.Length, RemoteIPEndPoint)
            CzasStart = DateAndTime.Timer
            ' DateAndTime.Timer counts seconds since midnight. The wait lasts up to two seconds,
            ' and the second test ends it early if the count falls back at midnight. DoEvents
            ' keeps the form responsive meanwhile.
            While CzasStart + 2 > DateAndTime.Timer And DateAndTime.Timer > CzasStart - 1
                System.Windows.Forms.Application.DoEvents()
                ' A full reply needs at least 25 characters, one per frame byte.
                If Len(Przyszlo_LAN) > 24 Then
                    ' Asc reads only the first of the two characters returned by Mid, so this
                    ' tests that the reply starts with the EB header byte.
                    If Hex(Asc(Mid(Przyszlo_LAN, 1, 2))) = "EB" Then


                        ' Each reply byte is kept as two-digit hex text in an OdNA field, which
                        ' feeds the checksum below, and as a number in the matching OdN field.
                        Od1A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 1, 1))) ' Naglowek_Ramki
                        Od2A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 2, 1))) ' Naglowek_Ramki2
                        Od3A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 3, 1))) ' Rozkaz
                        Od4A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 4, 1))) ' Od1
                        Od5A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 5, 1))) ' Od2
                        Od6A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 6, 1))) ' Od3 
                        Od7A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 7, 1))) ' Od4
                        Od8A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 8, 1))) ' Od5
                        Od9A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 9, 1))) ' Od6
                        Od10A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 10, 1))) ' Od7
                        Od11A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 11, 1))) ' Od8
                        Od12A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 12, 1))) ' Od9
                        Od13A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 13, 1))) ' Od10

                        Od14A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 14, 1))) ' Od11
                        Od15A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 15, 1))) ' Od12
                        Od16A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 16, 1))) ' Od13
                        Od17A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 17, 1))) ' Od14
                        Od18A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 18, 1))) ' Od15
                        Od19A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 19, 1))) ' Od16
                        Od20A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 20, 1))) ' Od17
                        Od21A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 21, 1))) ' Od18
                        Od22A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 22, 1))) ' Od19
                        Od23A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 23, 1))) ' Od20
                        Od24A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 24, 1))) ' CRC_H

                        Od25A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 25, 1))) ' CRC_L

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
                        ' Bytes 1 to 23 plus "0000" mirror how the outgoing frame was checksummed,
                        ' so an intact reply yields CRC_H and CRC_L equal to Od24A and Od25A.
                        LiczbaCCITTdoPoliczenia = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A & Od21A & Od22A & Od23A & "0000"
                        Call LICZENIE_CCITT_ELARM()
                        Exit While

                    End If
                End If
            End While

            ' Closing and recreating the shared Client gives the next attempt a fresh socket bound
            ' to the same local port.
            Client.Close()
            Client = New UdpClient(CInt(cboPort.Text))
            If (Od24A & Od25A) = (Dec_Hex(CRC_H) & Dec_Hex(CRC_L)) Then Exit Do
            If ProbCounter = 0 Then
                Blad_Odczytu_Danych = "tak"
                Exit Do
            End If
            ProbCounter = ProbCounter - 1
            Tasma.Value = Tasma.Maximum - ProbCounter
            Sleep(500)

        Loop
        Tasma.Value = 0

    End Sub
    ''' <summary>
    ''' Computes a 16-bit CRC into CRC_H:CRC_L, starting from FFFF. It shifts each data bit, most
    ''' significant first, into the register's low end and XORs 1021 when the bit pushed out of
    ''' CRC_H was 1. The input is read as pairs of hex digits.
    ''' </summary>
    Private Sub LICZENIE_CCITT_ELARM()

        On Error Resume Next
        CRC_H = &HFF
        CRC_L = &HFF
        Dim licznik As Short
        Dim dane As String
        Dim i As Short

        Dim dlugosc As Integer
        ' Two hex characters per byte: 25 bytes give a length of 50, and licznik visits 1, 3, …,
        ' 49. The test sits at the loop's end, so at least one pair is always processed.
        dlugosc = Len(LiczbaCCITTdoPoliczenia)
        licznik = 1
        Do
            dane = Mid(LiczbaCCITTdoPoliczenia, licznik, 2)
            dane = Hex_Dec(dane)

            i = 8
            While i > 0

                ' In this branch, XOR 8810 before the shift becomes 1020 after it, and the data
                ' bit enters inverted, which supplies the final 1. Worked example: register FFFF
                ' with data EB gives 77 and EF, then CRC_H EF and CRC_L DE. That is EFDE, the same
                ' as ((FFFF shl 1) or 1) xor 1021.
                If (CRC_H > &H7F) Then
                    CRC_H = CRC_H Xor &H88
                    CRC_L = CRC_L Xor &H10
                    If CRC_L > &H7F Then
                        ' Mod 256 drops the bit shifted out of each byte, and the +1 carries
                        ' CRC_L's top bit into CRC_H's low bit.
                        CRC_H = (CRC_H * 2) Mod 256
                        CRC_H = CRC_H + 1
                    Else
                        CRC_H = (CRC_H * 2) Mod 256
                    End If


                    If dane > &H7F Then
                        CRC_L = (CRC_L * 2) Mod 256
                    Else
                        CRC_L = (CRC_L * 2) Mod 256
                        CRC_L = CRC_L + 1
                    End If
                Else
                    ' XOR with 0 changes nothing. This branch is a plain shift with the data bit
                    ' entering unchanged.
                    CRC_H = CRC_H Xor &H0
                    CRC_L = CRC_L Xor &H0

                    If CRC_L > &H7F Then
                        CRC_H = (CRC_H * 2) Mod 256
                        CRC_H = CRC_H + 1
                    Else
                        CRC_H = (CRC_H * 2) Mod 256
                    End If
                    If dane > &H7F Then
                        CRC_L = (CRC_L * 2) Mod 256
                        CRC_L = CRC_L + 1
                    Else
                        CRC_L = (CRC_L * 2) Mod 256
                    End If
                End If
                ' Brings the next data bit into the top position tested above. After eight passes,
                ' all bits of the byte have entered.
                dane = dane * 2 Mod 256
                i = i - 1
            End While
            licznik = licznik + 2
        Loop Until licznik >= dlugosc


    End Sub

End Class
