' Sets a remote device's clock over UDP from this form. Ustawianie_czasu packs the current local
' time into a 25-byte frame and appends a checksum that LICZENIE_CCITT_ZALVANIX computes into the
' shared CRC_H and CRC_L. It sends the frame to AdresBR:PortBR, then waits up to three seconds for
' a reply in the shared text Przyszlo_LAN while a background Receivedata thread runs. The reply's
' bytes are left in the shared Od1–Od25 and Od1A–Od25A fields, the result is shown in
' txt_Test_Polaczenia, and a failed attempt is retried once.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Partial Public Class Rezerwacje
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Runs on the UI thread and blocks it until the reply wait ends, so the form is repainted by
    ''' hand with Me.Refresh at each status change.
    ''' </summary>
    Private Sub Ustawianie_czasu()
        ' From here on, a statement that raises an error is skipped and execution continues with
        ' the next line.
        On Error Resume Next
        txt_Test_Polaczenia.BackColor = Color.White
        txt_Test_Polaczenia.Text = "proszę czekać"
        Me.Refresh()
        ' The shared UdpClient is replaced by one bound to local port PortBR, the same number as
        ' the remote port. The send below goes through Client.
        Zmienne_publiczne.Client.Close()
        Zmienne_publiczne.Client = New UdpClient(CInt(PortBR))

        Dim sendBytes() As Byte

        ' Retry budget: 1 allows two attempts in total. The first failure lowers it to 0 and jumps
        ' back, and the second failure reports no connection.
        Dim czas_licznik As Integer = 1
POWTORZENIE:
        ' Clears the reply fields on every attempt, so a retry never compares against bytes from
        ' an earlier reply.
        Od1 = 0 : Od2 = 0 : Od3 = 0 : Od4 = 0 : Od5 = 0 : Od6 = 0 : Od7 = 0 : Od8 = 0 : Od9 = 0 : Od10 = 0
        Od11 = 0 : Od12 = 0 : Od13 = 0 : Od14 = 0 : Od15 = 0 : Od16 = 0 : Od17 = 0 : Od18 = 0 : Od19 = 0 : Od20 = 0
        Od21 = 0 : Od22 = 0 : Od23 = 0 : Od24 = 0 : Od25 = 0
        Od1A = "" : Od2A = "" : Od3A = "" : Od4A = "" : Od5A = "" : Od6A = "" : Od7A = "" : Od8A = "" : Od9A = "" : Od10A = ""
        Od11A = "" : Od12A = "" : Od13A = "" : Od14A = "" : Od15A = "" : Od16A = "" : Od17A = "" : Od18A = "" : Od19A = "" : Od20A = ""
        Od21A = "" : Od22A = "" : Od23A = "" : Od24A = "" : Od25A = ""

        ' Read inside the retry loop, so a resent frame carries the time of the retry and not the
        ' time of the first try.
        Dim dataT As DateTime = DateTime.Now

        Dim tl1 As String


        Dim Zegar_inicjat As String = "EB"
        Dim Zegar_Adres As String = "BB"
        Dim Zegar_Tryb_RT As String = "51"
        Dim Zegar_Start_PL As String = "00"
        ' Adding 100 and taking two characters from position 2 pads each field to two digits: 7
        ' gives 107 and then "07", and 45 gives "45".
        Dim Zegar_Sekundy As String = Mid$(dataT.Second + 100, 2, 2)
        Dim Zegar_Minuty As String = Mid$(dataT.Minute + 100, 2, 2)
        Dim Zegar_Godziny As String = Mid$(dataT.Hour + 100, 2, 2)
        ' DayOfWeek counts from Sunday as 0, so this field runs from "00" to "06".
        Dim Zegar_Dzien_tyg As String = Mid$(dataT.DayOfWeek + 100, 2, 2)
        Dim Zegar_Dzien_miesiaca As String = Mid$(dataT.Day + 100, 2, 2)
        Dim Zegar_Miesiac As String = Mid$(dataT.Month + 100, 2, 2)
        ' A four-digit year keeps only its last two digits.
        Dim Zegar_Rok As String = Mid$(dataT.Year, 3, 2)
        Dim Zegar_Rezerwa1 As String = "00"
        Dim Zegar_Rezerwa2 As String = "00"
        Dim Dodatkowy_bajt As String = "00"
        Dim Dodatkowy_bajt1 As String = "00"
        Dim Dodatkowy_bajt2 As String = "00"
        Dim Dodatkowy_bajt3 As String = "00"
        Dim Dodatkowy_bajt4 As String = "00"
        Dim Dodatkowy_bajt5 As String = "00"
        Dim Zegar_Rezerwa3 As String = "00"
        Dim Zegar_Rezerwa4 As String = "00"
        Dim Zegar_Rezerwa5 As String = "00"
        Dim Zegar_Rezerwa6 As String = "00"
        Dim Zegar_CRC_MSB As String = "00"
        Dim Zegar_CRC_LSB As String = "00"

        ' The checksum input is the whole frame as hex text, 25 pairs, with the two CRC pairs
        ' still "00".
        LiczbaCCITTdoPoliczenia = Zegar_inicjat & _
                                  Zegar_Adres & _
                                  Zegar_Tryb_RT & _
                                  Zegar_Start_PL & _
                                  Zegar_Sekundy & _
                                  Zegar_Minuty & _
                                  Zegar_Godziny & _
                                  Zegar_Dzien_tyg & _
                                  Zegar_Dzien_miesiaca & _
                                  Zegar_Miesiac & _
                                  Zegar_Rok & _
                                  Zegar_Rezerwa1 & _
                                  Zegar_Rezerwa2 & _
                                  Dodatkowy_bajt & _
                                  Dodatkowy_bajt1 & _
                                  Dodatkowy_bajt2 & _
                                  Dodatkowy_bajt3 & _
                                  Dodatkowy_bajt4 & _
                                  Dodatkowy_bajt5 & _
                                  Zegar_Rezerwa3 & _
                                  Zegar_Rezerwa4 & _
                                  Zegar_Rezerwa5 & _
                                  Zegar_Rezerwa6 & _
                                  Zegar_CRC_MSB & _
                                  Zegar_CRC_LSB
        LICZENIE_CCITT_ZALVANIX()
        ' CRC_H and CRC_L must be read after LICZENIE_CCITT_ZALVANIX and before the frame is built,
        ' so they land in the last two bytes.
        Zegar_CRC_MSB = Dec_Hex(CRC_H)
        Zegar_CRC_LSB = Dec_Hex(CRC_L)
        Me.Refresh()
        ' Each two-character field is passed to Hex_Dec as if it were hex text, and Chr turns the
        ' result into one character. The time fields are decimal digits, so 45 seconds is handed
        ' over as the text "45".
        tl1 = Chr(Hex_Dec(Zegar_inicjat)) & _
              Chr(Hex_Dec(Zegar_Adres)) & _
              Chr(Hex_Dec(Zegar_Tryb_RT)) & _
              Chr(Hex_Dec(Zegar_Start_PL)) & _
              Chr(Hex_Dec(Zegar_Sekundy)) & _
              Chr(Hex_Dec(Zegar_Minuty)) & _
              Chr(Hex_Dec(Zegar_Godziny)) & _
              Chr(Hex_Dec(Zegar_Dzien_tyg)) & _
              Chr(Hex_Dec(Zegar_Dzien_miesiaca)) & _
              Chr(Hex_Dec(Zegar_Miesiac)) & _
              Chr(Hex_Dec(Zegar_Rok)) & _
              Chr(Hex_Dec(Zegar_Rezerwa1)) & _
              Chr(Hex_Dec(Zegar_Rezerwa2)) & _
              Chr(Hex_Dec(Dodatkowy_bajt)) & _
              Chr(Hex_Dec(Dodatkowy_bajt1)) & _
              Chr(Hex_Dec(Dodatkowy_bajt2)) & _
              Chr(Hex_Dec(Dodatkowy_bajt3)) & _
              Chr(Hex_Dec(Dodatkowy_bajt4)) & _
              Chr(Hex_Dec(Dodatkowy_bajt5)) & _
              Chr(Hex_Dec(Zegar_Rezerwa3)) & _
              Chr(Hex_Dec(Zegar_Rezerwa4)) & _
              Chr(Hex_Dec(Zegar_Rezerwa5)) & _
              Chr(Hex_Dec(Zegar_Rezerwa6)) & _
              Chr(Hex_Dec(Zegar_CRC_MSB)) & _
              Chr(Hex_Dec(Zegar_CRC_LSB))
        ' Cleared before the receiver thread starts, so an old reply left in Przyszlo_LAN cannot
        ' be taken for the answer to this frame.
        Przyszlo_LAN = ""
        Dim EndPoint As New IPEndPoint(IPAddress.Parse(AdresBR), PortBR)
        Dim wynik As Thread
        ' Started before the send so that it is already running when a fast reply arrives. A new
        ' thread is started on every attempt.
        wynik = New Thread(AddressOf Receivedata)
        wynik.IsBackground = True
        wynik.Start()
        ' The 25 characters become bytes through the system default encoding.
        sendBytes = System.Text.Encoding.Default.GetBytes(tl1)
        Client.Send(sendBytes, sendBytes.Length, EndPoint)
        CzasStart = DateAndTime.Timer

        ' DateAndTime.Timer counts seconds since midnight. The first test gives a three-second
        ' wait. The second test ends the wait if Timer jumps backwards at midnight: with CzasStart
        ' at 86399, Timer falling to 0 fails 0 > 86398.
        While CzasStart + 3 > DateAndTime.Timer And DateAndTime.Timer > CzasStart - 1
            ' Lets the form process messages while this loop polls Przyszlo_LAN.
            Application.DoEvents()


            ' At least 25 characters are needed, and only the first 25 are used.
            If Len(Przyszlo_LAN) > 24 Then

                If Hex$(Asc(Mid$(Przyszlo_LAN, 1, 1))) = "EB" Then


                    Od1A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 1, 1)))

                    Od2A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 2, 1)))
                    Od3A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 3, 1)))
                    Od4A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 4, 1)))
                    Od5A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 5, 1)))
                    Od6A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 6, 1)))
                    Od7A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 7, 1)))

                    Od8A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 8, 1)))
                    Od9A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 9, 1)))
                    Od10A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 10, 1)))
                    Od11A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 11, 1)))
                    Od12A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 12, 1)))
                    Od13A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 13, 1)))
                    Od14A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 14, 1)))
                    Od15A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 15, 1)))
                    Od16A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 16, 1)))
                    Od17A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 17, 1)))

                    Od18A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 18, 1)))
                    Od19A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 19, 1)))
                    Od20A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 20, 1)))
                    Od21A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 21, 1)))
                    Od22A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 22, 1)))
                    Od23A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 23, 1)))
                    Od24A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 24, 1)))
                    Od25A = Dec_Hex(Asc(Mid$(Przyszlo_LAN, 25, 1)))


                    ' The numeric copies are kept in the shared Od fields for the rest of the
                    ' form. They are not used by the check below.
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

                    ' The checksum is recomputed over the first 23 reply bytes plus a zero
                    ' placeholder, the same way the outgoing frame was built. CRC_H and CRC_L then
                    ' hold the value the reply should carry in bytes 24 and 25.
                    LiczbaCCITTdoPoliczenia = Od1A & _
                                              Od2A & _
                                              Od3A & _
                                              Od4A & _
                                              Od5A & _
                                              Od6A & _
                                              Od7A & _
                                              Od8A & _
                                              Od9A & _
                                              Od10A & _
                                              Od11A & _
                                              Od12A & _
                                              Od13A & _
                                              Od14A & _
                                              Od15A & _
                                              Od16A & _
                                              Od17A & _
                                              Od18A & _
                                              Od19A & _
                                              Od20A & _
                                              Od21A & _
                                              Od22A & _
                                              Od23A & _
                                              "0000"
                    LICZENIE_CCITT_ZALVANIX()
                    ' The wait stops at the first reply that starts with EB, whether or not its
                    ' checksum later matches.
                    Exit While
                End If
            End If
        End While
        ' With no EB reply, Od24A and Od25A are still empty from the reset, and CRC_H and CRC_L
        ' still hold the outgoing frame's checksum.
        If Od24A & Od25A = Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then
            txt_Test_Polaczenia.Text = "czas ustawiony"
            txt_Test_Polaczenia.BackColor = Color.YellowGreen
            Me.Refresh()


        Else

            If czas_licznik = 0 Then
                txt_Test_Polaczenia.Text = "brak połączenia"
                txt_Test_Polaczenia.BackColor = Color.Red
                Me.Refresh()


            Else
                czas_licznik = czas_licznik - 1
                Sleep(500)
                ' Jumps back after the socket setup, so the same UdpClient is reused and only the
                ' frame, the reply fields and the receiver thread are made again.
                GoTo POWTORZENIE

            End If

        End If
    End Sub


End Class
