' Sets a device's clock over UDP from the PC clock, retrying until it gets a reply with a matching
' checksum. It builds a 25-byte frame, fills the last two data bytes with a checksum from
' LICZENIE_CCITT_ELARM, and sends it to AdresBR on the port in cboPort. A background Receivedata
' thread is started for the reply, while this routine polls Przyszlo_LAN for up to two seconds per
' attempt. The form fields Od1..Od25 and Od1A..Od25A end up holding the last reply, and
' Blad_Odczytu_Danych holds the outcome.
Imports System
Imports System.IO.Ports
Imports System.Threading
Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices.Marshal
Imports ADODB
Imports System.Net
Imports System.Net.Sockets

Partial Public Class Konfiguracja
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Runs on the UI thread and keeps the form responsive through Application.DoEvents while
    ''' waiting. Sets Blad_Odczytu_Danych to "tak" after five failed attempts.
    ''' </summary>
    Private Sub Ustaw_Czas_LAN_X()

        ' Every runtime error is skipped, including Close on a client that was never opened.
        On Error Resume Next
        Client.Close()
        ' Rebinds the socket to the same port number that frames are sent to.
        Client = New UdpClient(CInt(cboPort.Text))

        Blad_Odczytu_Danych = "nie"

        Dim BufferZnakow As Byte()

        Dim IloscRamekTX As Integer
        ' Counts the retries left: the first send plus four more makes at most five frames.
        IloscRamekTX = 4

        ' The progress bar moves one step for each failed attempt.
        Tasma.Maximum = 4
        Tasma.Value = 0

Kontynuuj19:

        ' The reply fields are cleared on every attempt so an old reply cannot pass the checksum
        ' test.
        Od1 = 0 : Od2 = 0 : Od3 = 0 : Od4 = 0 : Od5 = 0 : Od6 = 0 : Od7 = 0 : Od8 = 0 : Od9 = 0 : Od10 = 0 : Od11 = 0 : Od12 = 0 : Od13 = 0 : Od14 = 0 : Od15 = 0 : Od16 = 0 : Od17 = 0 : Od18 = 0 : Od19 = 0 : Od20 = 0 : Od21 = 0 : Od22 = 0 : Od23 = 0 : Od24 = 0 : Od25 = 0
        Od1A = "" : Od2A = "" : Od3A = "" : Od4A = "" : Od5A = "" : Od6A = "" : Od7A = "" : Od8A = "" : Od9A = "" : Od10A = "" : Od11A = "" : Od12A = "" : Od13A = "" : Od14A = "" : Od15A = "" : Od16A = "" : Od17A = "" : Od18A = "" : Od19A = "" : Od20A = "" : Od21A = "" : Od22A = "" : Od23A = "" : Od24A = "" : Od25A = ""
        Dim teraz_data As DateTime = DateTime.Now
        Dim Th As Thread
        Dim RemoteIpEndPoint As IPEndPoint

        Dim Naglowek_Ramki As String = "EB" 'naglowek1
        Dim Naglowek_Ramki2 As String = "BB" 'naglowek2
        Dim ROZKAZ As String = "51"
        Dim Liczba As String = Dec_Hex(Ktora)
        ' Adding 100 and keeping characters 2-3 gives two digits with a leading zero, so 7 becomes
        ' "07". These digits are then passed to Hex_Dec as if they were hex, so 45 seconds is sent
        ' as the byte Hex_Dec gives for "45".
        Dim Sekundy As String = Mid((teraz_data.Second + 100), 2, 2)
        Dim Minuty As String = Mid((teraz_data.Minute + 100), 2, 2)
        Dim Godziny As String = Mid((teraz_data.Hour + 100), 2, 2)
        ' DayOfWeek counts Sunday as 0.
        Dim DzienTyg As String = Mid((teraz_data.DayOfWeek + 100), 2, 2)
        Dim Dzienmie As String = Mid((teraz_data.Day + 100), 2, 2)
        Dim Miesiac As String = Mid((teraz_data.Month + 100), 2, 2)
        ' Keeps the last two digits of the year, so 2024 becomes "24".
        Dim Rok As String = Mid((teraz_data.Year), 3, 2)
        Dim Dane1 As String = "00"
        Dim Dane2 As String = "00"
        Dim Dane3 As String = "00"
        Dim Dane4 As String = "00"
        Dim Dane5 As String = "00"
        Dim Dane6 As String = "00"
        Dim Dane7 As String = "00"
        Dim Dane8 As String = "00"
        Dim Dane9 As String = "00"
        Dim Dane10 As String = "00"
        Dim Dane11 As String = "00"
        Dim Dane12 As String = "00"
        Dim Dane13 As String = "00"
        Dim Dane14 As String = "00"

        ' The checksum is computed while Dane13 and Dane14 are still "00". They are overwritten
        ' with CRC_H and CRC_L only afterwards.
        LiczbaCCITTdoPoliczenia = Naglowek_Ramki & Naglowek_Ramki2 & ROZKAZ & Liczba & Sekundy & Minuty & Godziny & DzienTyg & Dzienmie & Miesiac & Rok & Dane1 & Dane2 & Dane3 & Dane4 & Dane5 & Dane6 & Dane7 & Dane8 & Dane9 & Dane10 & Dane11 & Dane12 & Dane13 & Dane14
        LICZENIE_CCITT_ELARM()

        Dane13 = Dec_Hex(CRC_H)
        Dane14 = Dec_Hex(CRC_L)

        Me.Refresh()

        Dim Ramka As String = Chr(Hex_Dec(Naglowek_Ramki)) & Chr(Hex_Dec(Naglowek_Ramki2)) & Chr(Hex_Dec(ROZKAZ)) & Chr(Hex_Dec(Liczba)) & Chr(Hex_Dec(Sekundy)) & Chr(Hex_Dec(Minuty)) & Chr(Hex_Dec(Godziny)) & Chr(Hex_Dec(DzienTyg)) & Chr(Hex_Dec(Dzienmie)) & Chr(Hex_Dec(Miesiac)) & Chr(Hex_Dec(Rok)) & Chr(Hex_Dec(Dane1)) & Chr(Hex_Dec(Dane2)) & Chr(Hex_Dec(Dane3)) & Chr(Hex_Dec(Dane4)) & Chr(Hex_Dec(Dane5)) & Chr(Hex_Dec(Dane6)) & Chr(Hex_Dec(Dane7)) & Chr(Hex_Dec(Dane8)) & Chr(Hex_Dec(Dane9)) & Chr(Hex_Dec(Dane10)) & Chr(Hex_Dec(Dane11)) & Chr(Hex_Dec(Dane12)) & Chr(Hex_Dec(Dane13)) & Chr(Hex_Dec(Dane14))

        ' Przyszlo_LAN is cleared before the receiver thread starts so the loop below only sees
        ' the new reply.
        Przyszlo_LAN = "" : RemoteIpEndPoint = New IPEndPoint(IPAddress.Parse(AdresBR), CInt(cboPort.Text))
        Th = New Thread(New ThreadStart(AddressOf Receivedata))
        Th.IsBackground = True
        Th.Start()
        BufferZnakow = System.Text.Encoding.Default.GetBytes(Ramka)
        Client.Send(BufferZnakow, BufferZnakow.Length, RemoteIpEndPoint)
Czekaj100:

        ' DateAndTime.Timer counts seconds since midnight.
        CzasStart = DateAndTime.Timer

Czekaj101:

        ' Waits about two seconds. If the timer wraps at midnight it drops below CzasStart - 1,
        ' and the wait ends early.
        If (CzasStart + 2) > DateAndTime.Timer And DateAndTime.Timer > CzasStart - 1 Then
            Application.DoEvents()
            ' A reply is accepted only once more than 24 characters have arrived and the first
            ' byte is EB.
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

                    ' The reply's checksum is recomputed over its first 23 bytes, with its own two
                    ' checksum bytes replaced by "0000". This mirrors how the outgoing frame was
                    ' built.
                    LiczbaCCITTdoPoliczenia = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A & Od21A & Od22A & Od23A & "0000"
                    LICZENIE_CCITT_ELARM()
                    GoTo Kontynuuj34
                End If
            End If
            GoTo Czekaj101
        End If

Kontynuuj34:

        ' Success means bytes 24 and 25 of the reply equal the recomputed CRC_H and CRC_L. After a
        ' timeout Od24A and Od25A are still empty, so the test fails.
        If Od24A & Od25A = Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then GoTo KontynujB

        ' Reached on the fifth failure, once IloscRamekTX has been counted down from 4 to 0.
        If IloscRamekTX = 0 Then Blad_Odczytu_Danych = "tak" : GoTo KontynujB

        IloscRamekTX = IloscRamekTX - 1
        ' With Maximum 4, the bar shows 1 after the first failure and 4 after the fourth.
        Tasma.Value = Tasma.Maximum - IloscRamekTX
        Sleep(500)
        GoTo Kontynuuj19
KontynujB:
        ' The progress bar is reset whether the routine succeeds or fails.
        Tasma.Value = 0

    End Sub

End Class
