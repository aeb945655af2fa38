' Sets the clock of the controller numbered Ktora over UDP and checks the reply. Ustaw_Czas_LAN_X
' builds a 25-byte frame from the current local time, has LICZENIE_CCITT_ZALVANIX fill CRC_H and
' CRC_L, and sends the frame to AdresBR:PortBR through the shared Client. Before sending, it
' starts Receivedata on a background thread, which stores the first datagram it gets in
' Przyszlo_LAN. The sender polls that field for about three seconds and compares the reply's last
' two bytes with a CRC it computes over the reply, resending up to four more times before setting
' Blad_Odczytu_Danych to "tak". Klawisz_Koniec_Click closes the form.
Imports System.Text
Imports ADODB
Imports System.Threading
Imports System.Data
Imports System.Net.Sockets
Imports System.Net
Partial Public Class Zdarzenia
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' On Error Resume Next means a failing line, such as an unparsable AdresBR at the endpoint, is
    ''' skipped and the method carries on.
    ''' </summary>
    Private Sub Ustaw_Czas_LAN_X()
        On Error Resume Next
        Dim Ciag_wysylany As String
        Dim Client_connection As IPEndPoint
        Dim Client_thre As System.Threading.Thread
        Dim Frame As String
        Dim Start As String
        Dim Komenda As String
        Dim Numer_sterownika As String
        Dim SECOND As String
        Dim MINUTE As String
        Dim HOUR As String
        Dim DAY_OF_WEEK As String
        Dim DAY_OF_MONTH As String
        Dim MONTH As String
        Dim YEAR As String
        Dim MODE1 As String
        Dim MODE2 As String
        Dim MODE3 As String
        Dim MODE4 As String
        Dim DST1 As String
        Dim DST1_START As String
        Dim DST1_STOP As String
        Dim DST2 As String
        Dim DST2_START As String
        Dim DST2_STOP As String
        Dim REZERWA1 As String
        Dim REZERWA2 As String
        Dim CRC_H_HEX As String
        Dim CRC_L_HEX As String
        Dim LiczbaPonownychPobran As Integer
        Dim Data_i_czas As DateTime
        Dim DataGram As Byte()
        ' Prefixing "a" makes an AdresBR of Nothing and an empty AdresBR both compare equal, so
        ' either one stops the method before any socket work.
        If ("a" & AdresBR) = "a" Then
            MsgBox("nie został określony adres IP", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If
        ' The previous UdpClient is closed first so its local PortBR binding is released before a
        ' new client binds the same port. Closing it also makes any Receivedata thread still
        ' blocked on it throw, and that thread swallows the exception.
        Client.Close()
        Client = New System.Net.Sockets.UdpClient(CInt(PortBR)) 'PUSTY W BASIC BLOKUJE WYSYŁ NA TYM KOMPIE
        ' The flag stays "nie" unless every attempt fails the CRC check.
        Blad_Odczytu_Danych = "nie"
        ' With 4 retries the frame is sent at most five times: the first send plus four resends.
        LiczbaPonownychPobran = 4
        Tasma.Maximum = 4
        Tasma.Value = 0
PONOWNIE_WYSLIJ:
        'PONOWNE WCZYTANIE WYSŁANIE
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
        ' The clock is read again on each attempt, so a resent frame carries the time at which it
        ' is sent.
        Data_i_czas = System.DateTime.Now               'BASE "EB 01 42 08 00 00 51 32 45 36 31 08 09 13 13 14 20 35 01 00 00 D9 45
        Frame = "EB" '4 DO 25  EB 01 42 08 01 D1 51 32 45 59 05 09 13 13 14 20 35 01 00 00 D9 45
        Start = "BB" '4 DO 5  BB 00 00 20 10 01 51 32 31 59 04 09 13 14 20 35 01 00 00 C7 7B
        Komenda = "51" 'NUMER KOMENDY 51 DO 51 =51
        Numer_sterownika = Dec_Hex(Ktora) 'KTORA "BB 01 20 C8 E6 51 51 32 31 59 04 09 13 14 20 35 01 00 43 62"
        ' Adding 100 and taking two characters pads to two digits: a second value of 7 gives "107"
        ' and then "07". These decimal digits are later read through Hex_Dec as if they were hex,
        ' so each field goes out with its two decimal digits as the byte's two nibbles.
        SECOND = Mid(CStr(Data_i_czas.Second + 100), 2, 2)
        MINUTE = Mid(CStr(Data_i_czas.Minute + 100), 2, 2)
        HOUR = Mid(CStr(Data_i_czas.Hour + 100), 2, 2)
        DAY_OF_WEEK = Mid(CStr(Data_i_czas.DayOfWeek + 100), 2, 2)
        DAY_OF_MONTH = Mid(CStr(Data_i_czas.Day + 100), 2, 2)
        MONTH = Mid(CStr(Data_i_czas.Month + 100), 2, 2)
        ' The year is cut to the last two digits of its four-digit form.
        YEAR = Mid(CStr(Data_i_czas.Year), 3, 2)
        'DOWOLNE_DANE
        MODE1 = "00"
        MODE2 = "00"
        MODE3 = "00"
        MODE4 = "00"
        DST1 = "00"
        DST1_START = "00"
        DST1_STOP = "00"
        DST2 = "00"
        DST2_START = "00"
        DST2_STOP = "00"
        REZERWA1 = "00"
        REZERWA2 = "00"
        CRC_H_HEX = "00"
        CRC_L_HEX = "00"
        'LICZENIE COMEND I CRC
        LiczbaCCITTdoPoliczenia = Frame & Start & Komenda & Numer_sterownika & SECOND & MINUTE & HOUR & DAY_OF_WEEK & DAY_OF_MONTH & MONTH & YEAR & MODE1 & MODE2 & MODE3 & MODE4 & DST1 & DST1_START & DST1_STOP & DST2 & DST2_START & DST2_STOP & REZERWA1 & REZERWA2 & CRC_H_HEX & CRC_L_HEX
        LICZENIE_CCITT_ZALVANIX()
        CRC_H_HEX = Dec_Hex(CRC_H)
        CRC_L_HEX = Dec_Hex(CRC_L)
        Refresh()
ODBCZ:
        ' From here each two-character hex field is turned into one character whose code is that
        ' byte value, giving a 25-character string.
        Frame = Chr(Hex_Dec(Frame))
        Start = Chr(Hex_Dec(Start))
        Komenda = Chr(Hex_Dec(Komenda))
        Numer_sterownika = Chr(Hex_Dec(Numer_sterownika))
        SECOND = Chr(Hex_Dec(SECOND))
        MINUTE = Chr(Hex_Dec(MINUTE))
        HOUR = Chr(Hex_Dec(HOUR))
        DAY_OF_WEEK = Chr(Hex_Dec(DAY_OF_WEEK))
        DAY_OF_MONTH = Chr(Hex_Dec(DAY_OF_MONTH))
        MONTH = Chr(Hex_Dec(MONTH))
        YEAR = Chr(Hex_Dec(YEAR))
        MODE1 = Chr(Hex_Dec(MODE1))
        MODE2 = Chr(Hex_Dec(MODE2))
        MODE3 = Chr(Hex_Dec(MODE3))
        MODE4 = Chr(Hex_Dec(MODE4))
        DST1 = Chr(Hex_Dec(DST1))
        DST1_START = Chr(Hex_Dec(DST1_START))
        DST1_STOP = Chr(Hex_Dec(DST1_STOP))
        DST2 = Chr(Hex_Dec(DST2))
        DST2_START = Chr(Hex_Dec(DST2_START))
        DST2_STOP = Chr(Hex_Dec(DST2_STOP))
        REZERWA1 = Chr(Hex_Dec(REZERWA1))
        REZERWA2 = Chr(Hex_Dec(REZERWA2))
        CRC_H_HEX = Chr(Hex_Dec(CRC_H_HEX))
        CRC_L_HEX = Chr(Hex_Dec(CRC_L_HEX))
        Ciag_wysylany = Frame & Start & Komenda & Numer_sterownika & SECOND & MINUTE & HOUR & DAY_OF_WEEK & DAY_OF_MONTH & MONTH & YEAR & MODE1 & MODE2 & MODE3 & MODE4 & DST1 & DST1_START & DST1_STOP & DST2 & DST2_START & DST2_STOP & REZERWA1 & REZERWA2 & CRC_H_HEX & CRC_L_HEX
        ' Cleared before the receiver starts, so an earlier attempt's datagram cannot satisfy this
        ' wait.
        Przyszlo_LAN = ""
        Client_connection = New System.Net.IPEndPoint(System.Net.IPAddress.Parse(AdresBR), PortBR)
        ' The receiver is started before the send so it is already waiting when the reply comes
        ' back. As a background thread it does not keep the process alive if no datagram ever
        ' arrives.
        Client_thre = New System.Threading.Thread(AddressOf Receivedata)
        Client_thre.IsBackground = True
        Client_thre.Start()
        DataGram = System.Text.Encoding.Default.GetBytes(Ciag_wysylany)
        Client.Send(DataGram, DataGram.Length, Client_connection)
        ' Timer counts seconds, so the wait below lasts about 3 seconds per attempt (less when
        ' Timer wraps to 0 at midnight).
        CzasStart = DateAndTime.Timer
CZEKAJ_NA_ODPOWIEDZ:
        Do While CzasStart + 3 > DateAndTime.Timer And DateAndTime.Timer > CzasStart - 1
            ' DoEvents keeps the form responsive during the busy wait.
            Application.DoEvents()
            ' A reply is only examined once it holds at least 25 characters and starts with the EB
            ' marker. Anything shorter or different keeps the loop waiting until the time runs
            ' out.
            If Len(Przyszlo_LAN) > 24 Then
                If Hex(Asc(Mid(Przyszlo_LAN, 1, 1))) = "EB" Then 'aby nie było innych danyhc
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
                    Od24A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 24, 1))) 'najstarszy bajt
                    Od25A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 25, 1))) 'mlodszy bajt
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
                    ' The CRC is computed over received bytes 1 to 23 plus "0000" standing for the
                    ' CRC pair, which overwrites CRC_H and CRC_L with the reply's expected CRC.
                    LiczbaCCITTdoPoliczenia = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A & Od21A & Od22A & Od23A & "0000"
                    LICZENIE_CCITT_ZALVANIX()
                    Exit Do 'informacja o bledzie crc lub bledna ramka
                End If
            End If
        Loop
        ' A match means the reply's own CRC bytes agree with the computed ones. On a timeout Od24A
        ' and Od25A are still empty from the reset, so the attempt counts as failed.
        If Od24A & Od25A = Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then
            GoTo KONIEC_ODCZYTU
        Else
            If LiczbaPonownychPobran = 0 Then
                Blad_Odczytu_Danych = "tak" 'uruchamia info awaria
                GoTo KONIEC_ODCZYTU
            End If
            LiczbaPonownychPobran = LiczbaPonownychPobran - 1
            ' Example: after the first failure the count goes from 4 to 3 and the bar shows 1.
            ' After the fourth failure it reaches 0 and the bar shows 4, and the fifth failure
            ' sets the error flag.
            Tasma.Value = Tasma.Maximum - LiczbaPonownychPobran
            Sleep(500)
            GoTo PONOWNIE_WYSLIJ
        End If
KONIEC_ODCZYTU:
        ' The bar is reset on both success and final failure.
        Tasma.Value = 0
    End Sub


    ''' <summary>
    ''' Runs on its own thread and receives exactly one datagram from any sender, then ends.
    ''' </summary>
    Private Sub Receivedata()
        Dim Recivedata As Byte()
        Try
            ' This blocks until a datagram arrives or Client is closed. In the closed case the
            ' exception is swallowed and Przyszlo_LAN keeps its cleared value.
            Recivedata = Client.Receive(Nothing)
            ' Decoding with Encoding.Default mirrors the encoding used for the sent frame, so the
            ' sender can read the bytes back with Asc.
            Przyszlo_LAN = Encoding.Default.GetString(Recivedata, 0, Recivedata.Length)
        Catch ex As Exception
        End Try 'JEŻELI RESET UCZEPIA NIE WYSYLA COMPIOWI EKRAN BŁĘDU
    End Sub


    Private Sub Klawisz_Koniec_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Klawisz_Koniec.Click
        ' Errors raised while the form closes are ignored.
        On Error Resume Next
        Me.Close()
    End Sub
End Class
