' Sends one UDP request frame to the address in texIP and shows three bytes of the reply. The
' click handler builds a 25-byte frame as hex text, places it in the shared
' LiczbaCCITTdoPoliczenia, and reads the checksum from CRC_H and CRC_L after calling
' LICZENIE_CCITT_ZALVANIX. It then sends the frame and polls the shared Przyszlo_LAN string for
' about three seconds while a Receivedata thread runs. A reply is checksummed the same way before
' its bytes are accepted.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports ADODB
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.IO.Ports
Imports System.Math

Partial Public Class Rezerwacje
    Inherits System.Windows.Forms.Form

    Private Sub Klawisz_szukaj_stary_PIN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_szukaj_stary_PIN.Click
        ' Any run-time error moves execution on to the next statement, so every later step still
        ' runs after a failed parse or socket call.
        On Error Resume Next

        ' The port number is used twice: as the local bind port and as the remote port.
        If Len(texPort.Text) < 1 Then
            MsgBox("proszę wskazać pierwszy dzień rezerwacji", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Zalvanix")
            Exit Sub
        End If
        If Len(texIP.Text) < 1 Then
            MsgBox("nie został określony adres IP", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Zalvanix")
            Exit Sub
        End If
        ' The old client is closed before the new one binds, so the local port is released first
        ' and the new client can take it.
        Client.Close()
        Client = New UdpClient(CInt(texPort.Text))
        ' Clearing the reply fields means that, if no reply arrives, they stay empty and the final
        ' check blanks the display.
        Od1A = "" : Od2A = "" : Od3A = "" : Od4A = "" : Od5A = ""
        Od6A = "" : Od7A = "" : Od8A = "" : Od9A = "" : Od10A = ""
        Od11A = "" : Od12A = "" : Od13A = "" : Od14A = "" : Od15A = ""
        Od16A = "" : Od17A = "" : Od18A = "" : Od19A = "" : Od20A = ""
        Od21A = "" : Od22A = "" : Od23A = "" : Od24A = "" : Od25A = ""
        '-----------------------------ROZPOCZĘCIE COBU--------------------------

        Dim Cmd As String = "EB"  'jednor.odp.ramki od Elarmu

        Dim Inst As String = "BB"

        Dim Cmd1 As String = "6D"
        ' The typed number becomes hex text for the fourth byte. The whole frame stays as hex
        ' pairs until it is turned into characters below.
        Dim Cmd2 As String = Dec_Hex(texKtora.Text)  'ktory PIN

        Dim dana1 As String = "00"
        Dim dana2 As String = "00"
        Dim dana3 As String = "00"
        Dim dana4 As String = "00"
        Dim dana5 As String = "00"

        Dim CRC1 As String = "00"       'CRC
        Dim CRC2 As String = "00"       'CRC

        Dim ODP1 As String = "00"
        Dim ODP2 As String = "00"
        Dim ODP3 As String = "00"
        Dim ODP4 As String = "00"
        Dim ODP5 As String = "00"
        Dim ODP6 As String = "00"
        Dim ODP7 As String = "00"
        Dim ODP8 As String = "00"
        Dim ODP9 As String = "00"
        Dim ODP10 As String = "00"
        Dim ODP11 As String = "00"
        Dim ODP12 As String = "00"

        Dim CRC_HX As String = "00"
        Dim CRC_LX As String = "00"

        ' 25 pairs: four header bytes, five data, two CRC, twelve answer and two trailing checksum
        ' bytes. CRC_HX and CRC_LX are still "00" here, so the checksum never covers its own
        ' value.
        LiczbaCCITTdoPoliczenia = Cmd & Inst & Cmd1 & Cmd2 & dana1 & dana2 & dana3 & dana4 & dana5 & CRC1 & CRC2 & ODP1 & ODP2 & ODP3 & ODP4 & ODP5 & ODP6 & ODP7 & ODP8 & ODP9 & ODP10 & ODP11 & ODP12 & CRC_HX & CRC_LX

        LICZENIE_CCITT_ZALVANIX()
        ' The routine leaves its result in CRC_H and CRC_L. These become the last two frame bytes.
        CRC_HX = Dec_Hex(CRC_H)
        CRC_LX = Dec_Hex(CRC_L)
        Me.Refresh()
        Dim ping As String
        ' Each hex pair becomes the character with that code, which gives a 25-character string.
        ping = Chr(Hex_Dec(Cmd)) & Chr(Hex_Dec(Inst)) & Chr(Hex_Dec(Cmd1)) & Chr(Hex_Dec(Cmd2)) & Chr(Hex_Dec(dana1)) & Chr(Hex_Dec(dana2)) & Chr(Hex_Dec(dana3)) & Chr(Hex_Dec(dana4)) & Chr(Hex_Dec(dana5)) & Chr(Hex_Dec(CRC1)) & Chr(Hex_Dec(CRC2)) & Chr(Hex_Dec(ODP1)) & Chr(Hex_Dec(ODP2)) & Chr(Hex_Dec(ODP3)) & Chr(Hex_Dec(ODP4)) & Chr(Hex_Dec(ODP5)) & Chr(Hex_Dec(ODP6)) & Chr(Hex_Dec(ODP7)) & Chr(Hex_Dec(ODP8)) & Chr(Hex_Dec(ODP9)) & Chr(Hex_Dec(ODP10)) & Chr(Hex_Dec(ODP11)) & Chr(Hex_Dec(ODP12)) & Chr(Hex_Dec(CRC_HX)) & Chr(Hex_Dec(CRC_LX))

        ' Emptying the buffer before sending keeps a reply from an earlier request from passing
        ' the length check below.
        Przyszlo_LAN = ""
        Dim FinishPoint As New IPEndPoint(System.Net.IPAddress.Parse(texIP.Text), CInt((texPort.Text)))
        Dim Wait = New Threading.Thread(AddressOf Receivedata)
        ' A background thread does not keep the process alive after the form closes.
        Wait.IsBackground = True
        Wait.Start()

        Dim Sendbuf As Byte() = Encoding.Default.GetBytes(ping)
        Client.Send(Sendbuf, Sendbuf.Length, FinishPoint)

        CzasStart = DateAndTime.Timer
        ' Timer counts seconds since midnight. The second condition ends the wait if it wraps:
        ' with CzasStart = 86399.5, a reading of 0.2 is below 86398.5.
        While CzasStart + 3 > DateAndTime.Timer And DateAndTime.Timer > CzasStart - 1
            Application.DoEvents()
            ' More than 24 characters means a full 25-byte frame. A shorter buffer keeps the loop
            ' waiting.
            If Len(Przyszlo_LAN) > 24 Then
                ' The reply must begin with EB, the same first byte as the request. Anything else
                ' is ignored until the timeout.
                If Hex(Asc(Mid(Przyszlo_LAN, 1, 1))) = "EB" Then
                    ' Each received character is kept as hex text for the checksum and the
                    ' display.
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
                    ' Numeric copies of the same 25 bytes go into the shared Od fields.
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
                    ' Bytes 1 to 23 plus "0000" mirror how the request was checksummed. The new
                    ' CRC_H and CRC_L are then compared with reply bytes 24 and 25.
                    LiczbaCCITTdoPoliczenia = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A & Od21A & Od22A & Od23A & "0000"
                    LICZENIE_CCITT_ZALVANIX()
                    ' Only the first frame that passes both checks is taken.
                    Exit While
                End If
            End If
        End While

        ' Reply bytes 17 to 19 are shown. They stay empty when no frame arrived in time or its
        ' bytes 24 and 25 do not match the checksum computed above.
        If Od24A & Od25A <> Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then Od17A = "" : Od18A = "" : Od19A = ""
        ' The three bytes are shown as hex text, or as empty boxes after a failed check.
        texHHI.Text = Od17A
        texHI.Text = Od18A
        texLO.Text = Od19A
        Me.Refresh()
    End Sub
End Class
