' Sends one command frame over UDP to the controller chosen by Ktora and checks that the reply
' carries a valid CRC. The outgoing frame is built as hex text, its CRC is computed through
' LICZENIE_CCITT_ZALVANIX, and the text is then converted to raw bytes. A background Receivedata
' thread collects the answer into Przyszlo_LAN while the UI thread polls it. The reply's 25 bytes
' are unpacked into the shared Od fields, and their CRC is checked. A bad or missing reply is
' retried, and repeated failure is reported through Blad_Odczytu_Danych.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Partial Public Class Zdarzenia
    Inherits System.Windows.Forms.Form
    Private Sub Kasowanie_Zdarzen_LAN_X()
        ' Every failing statement below is skipped silently, so a bad address or a socket error
        ' does not stop the routine.
        On Error Resume Next
        ' Prefixing "a" makes both an empty and a Nothing AdresBR compare equal to "a".
        If "a" & AdresBR = "a" Then
            MsgBox("nie został określony adres IP", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If
        Client.Close()
        ' The previous client is released first so the local port PortBR can be bound again on
        ' each call.
        Client = New UdpClient(CInt(PortBR))
        Blad_Odczytu_Danych = "nie"
        Dim DataGram() As Byte
        ' Four retries after the first attempt means up to five sends in all, and the progress bar
        ' steps 1 to 4 as retries run.
        Dim ileprob As Integer = 4
        Tasma.Maximum = 4
        Tasma.Value = 0
' Each retry jumps back here, so the Od fields and Przyszlo_LAN are reset before every send.
Kasowanie_pocz:
        Od1 = 0 : Od2 = 0 : Od3 = 0 : Od4 = 0 : Od5 = 0 : Od6 = 0 : Od7 = 0 : Od8 = 0 : Od9 = 0 : Od10 = 0 : Od11 = 0 : Od12 = 0 : Od13 = 0 : Od14 = 0 : Od15 = 0 : Od16 = 0 : Od17 = 0 : Od18 = 0
        Od1A = "" : Od2A = "" : Od3A = "" : Od4A = "" : Od5A = "" : Od6A = "" : Od7A = "" : Od8A = "" : Od9A = "" : Od10A = ""
        Od11A = "" : Od12A = "" : Od13A = "" : Od14A = "" : Od15A = "" : Od16A = "" : Od17A = "" : Od18A = ""
        Przyszlo_LAN = ""
        Dim Ciag_wysylany As String
        Dim IPEndPointServer As IPEndPoint
        Dim thdListner As Thread
        Dim EB, BB, Komenda, Numer_sterownika, CH1h, CH2h, CH3h, CH4h, CH5h, CH6h, CH7h, CH8h, CH9h, CH10h, CH11h, CH12h, CH13h, CH14h, CH15h, CH16h, CH17h, CH18h, CH19h, CRC_HA, CRC_LA As String
        ' The frame is 25 bytes: EB BB, command 54, the controller number, 19 zero data bytes and
        ' two CRC bytes.
        EB = "EB" : BB = "BB" : Komenda = "54" : Numer_sterownika = Dec_Hex(Ktora) : CH1h = "00" : CH2h = "00" : CH3h = "00" : CH4h = "00" : CH5h = "00"
        CH6h = "00" : CH7h = "00" : CH8h = "00" : CH9h = "00" : CH10h = "00" : CH11h = "00" : CH12h = "00" : CH13h = "00" : CH14h = "00" : CH15h = "00"
        CH16h = "00" : CH17h = "00" : CH18h = "00" : CH19h = "00" : CRC_HA = "00" : CRC_LA = "00"

        ' The CRC is computed over the frame with both CRC fields still "00", and the result then
        ' replaces those placeholders.
        LiczbaCCITTdoPoliczenia = EB & BB & Komenda & Numer_sterownika & CH1h & CH2h & CH3h & CH4h & CH5h & CH6h & CH7h & CH8h & CH9h & CH10h & CH11h & CH12h & CH13h & CH14h & CH15h & CH16h & CH17h & CH18h & CH19h & CRC_HA & CRC_LA

        LICZENIE_CCITT_ZALVANIX()
        CRC_HA = Dec_Hex(CRC_H)
        CRC_LA = Dec_Hex(CRC_L)
        Me.Refresh()

        ' Each hex pair becomes one character, so the bytes actually sent depend on
        ' Encoding.Default mapping these characters back in the datagram line.
        Ciag_wysylany = Chr(Hex_Dec(EB)) & Chr(Hex_Dec(BB)) & Chr(Hex_Dec(Komenda)) & Chr(Hex_Dec(Numer_sterownika)) & Chr(Hex_Dec(CH1h)) & Chr(Hex_Dec(CH2h)) & Chr(Hex_Dec(CH3h)) & Chr(Hex_Dec(CH4h)) & Chr(Hex_Dec(CH5h)) & Chr(Hex_Dec(CH6h)) & Chr(Hex_Dec(CH7h)) & Chr(Hex_Dec(CH8h)) & Chr(Hex_Dec(CH9h)) & Chr(Hex_Dec(CH10h)) & Chr(Hex_Dec(CH11h)) & Chr(Hex_Dec(CH12h)) & Chr(Hex_Dec(CH13h)) & Chr(Hex_Dec(CH14h)) & Chr(Hex_Dec(CH15h)) & Chr(Hex_Dec(CH16h)) & Chr(Hex_Dec(CH17h)) & Chr(Hex_Dec(CH18h)) & Chr(Hex_Dec(CH19h)) & Chr(Hex_Dec(CRC_HA)) & Chr(Hex_Dec(CRC_LA))

        IPEndPointServer = New IPEndPoint(IPAddress.Parse(AdresBR), PortBR)

        Przyszlo_LAN = ""
        ' The listener starts before the send so that a fast reply is not missed, and each attempt
        ' starts a new thread.
        thdListner = New System.Threading.Thread(AddressOf Receivedata)
        thdListner.IsBackground = True
        thdListner.Start()

        DataGram = Encoding.Default.GetBytes(Ciag_wysylany)
        Client.Send(DataGram, DataGram.Length, IPEndPointServer)

        ' Timer is seconds since midnight. Storing it in an Integer rounds it, so the wait lasts
        ' roughly 2.5 to 3.5 seconds, or less when Timer wraps to 0 at midnight.
        CzasStart = DateAndTime.Timer
        Do While (CzasStart + 3) > DateAndTime.Timer And DateAndTime.Timer > CzasStart - 1
            ' DoEvents keeps the form responsive while the loop waits for the listener to fill
            ' Przyszlo_LAN.
            System.Windows.Forms.Application.DoEvents()
            ' More than 24 characters means a full 25-byte reply has arrived.
            If Len(Przyszlo_LAN) > 24 Then
                ' Asc reads only the first character of the two taken, so this checks that the
                ' reply starts with byte EB.
                If Hex(Asc(Mid(Przyszlo_LAN, 1, 2))) = "EB" Then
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
                    ' As with the sent frame, the CRC covers the first 23 bytes, with "0000" in
                    ' place of the CRC field, so it can be compared with bytes 24 and 25.
                    LiczbaCCITTdoPoliczenia = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A & Od21A & Od22A & Od23A & "0000"
                    LICZENIE_CCITT_ZALVANIX()
                    ' The jump leaves the wait loop as soon as one reply has been unpacked.
                    GoTo Sprawdzenie_CRC
                End If
            End If
        Loop
Sprawdzenie_CRC:
        ' A match needs no further action, and control falls through to the exit.
        If Od24A & Od25A = Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then

        Else
            ' A nonzero ileprob counts as True. For example, ileprob 4 becomes 3, and the bar
            ' shows 1 before the resend.
            If ileprob Then
                ileprob = ileprob - 1
                Tasma.Value = Tasma.Maximum - ileprob
                Sleep(500)
                GoTo Kasowanie_pocz
            Else
                ' "tak" tells callers that reading failed after all attempts.
                Blad_Odczytu_Danych = "tak"
                GoTo wyjscie
            End If
        End If
wyjscie:
        ' The progress bar is cleared on both success and failure.
        Tasma.Value = 0
    End Sub
End Class
