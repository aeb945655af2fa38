' Sends one fixed UDP command frame to the device at AdresBR and waits for a reply frame whose CRC
' checks out, making at most two attempts. The shared client from Zmienne_publiczne sends the
' frame, and a background Receivedata thread is expected to fill Przyszlo_LAN, which the method
' polls while pumping form events. CRC_H and CRC_L are computed from the hex text in
' LiczbaCCITTdoPoliczenia by LICZENIE_CCITT_ELARM, for both the outgoing frame and the reply. The
' result is reported by message box, by Blad_Odczytu_Danych and by the Tasma progress bar.
Partial Public Class Konfiguracja
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on the form's thread and blocks it for up to about two seconds per attempt, with
    ''' Application.DoEvents keeping the form responsive meanwhile.
    ''' </summary>
    Private Sub X_Kasowanie_PIN()
        On Error Resume Next
        ' The shared client is closed and rebound to the port typed in cboPort before each run.
        ' The reply is then read on that same local port, the one the command is sent to.
        Zmienne_publiczne.Client.Close()
        Zmienne_publiczne.Client = New System.Net.Sockets.UdpClient(CInt(cboPort.Text))
        ' Starts as "nie" and becomes "tak" only when both attempts fail.
        Blad_Odczytu_Danych = "nie"
        '*********UWAGA *********
        ' Maksymalna długość Pola danych zapisywanych jest 50 bajtów z wyłączeniem znaków początku i końca i bajtów CRC


        Dim bBuffer() As Byte

        Dim ile_prob As Integer
        ' This allows one retry. A failed first attempt drops the count to 0, and a failed second
        ' attempt ends the loop with Blad_Odczytu_Danych set to "tak" and a failure message.
        ile_prob = 1
        ' With Maximum 4 and Value set to Maximum minus ile_prob, a failed first attempt moves the
        ' bar straight from 0 to 4.
        Me.Tasma.Maximum = 4
        Tasma.Value = 0
        Do
            ' The received fields are cleared on every attempt, so a failed attempt cannot be
            ' judged by values left over from an earlier reply.
            Od1 = 0 '&H0
            Od2 = 0 '&H0
            Od3 = 0 '&H0
            Od4 = 0 '&H0
            Od5 = 0 '&H0
            Od6 = 0 '&H0
            Od7 = 0 '&H0
            Od8 = 0 '&H0
            Od9 = 0 '&H0
            Od10 = 0 '&H0
            Od11 = 0 '&H0
            Od12 = 0 '&H0
            Od13 = 0 '&H0
            Od14 = 0 '&H0
            Od15 = 0 '&H0
            Od16 = 0 '&H0
            Od17 = 0 '&H0
            Od18 = 0 '&H0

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
            ' Od24A and Od25A must be empty here, because the CRC test after the wait loop reads
            ' them even when no reply came.
            Od19A = "" : Od20A = "" : Od21A = "" : Od22A = "" : Od23A = "" : Od24A = "" : Od25A = ""
            Przyszlo_LAN = ""

            Dim Ramka As String
            Dim d As System.Threading.Thread
            Dim RemoteEndPoint As Net.IPEndPoint

            Dim S1 As String
            Dim S2 As String
            Dim S3 As String
            Dim S4 As String
            Dim S5 As String
            Dim S6 As String
            Dim S7 As String
            Dim S8 As String
            Dim S9 As String
            Dim S10 As String
            Dim S11 As String
            Dim S12 As String
            Dim S13 As String
            Dim S14 As String
            Dim S15 As String
            Dim S16 As String
            Dim S17 As String
            Dim S18 As String
            Dim S19 As String
            Dim S20 As String
            Dim S21 As String
            Dim S22 As String
            Dim S23 As String
            Dim S24 As String
            Dim S25 As String
            'Tu nadawane jest polecenie
            S1 = "EB"
            S2 = "BB"
            S3 = "6B"
            ' Only the fourth byte varies between runs. It carries Ktora written as hex, and every
            ' byte after it is zero before the CRC is added.
            S4 = Dec_Hex(Ktora)
            S5 = "00"
            S6 = "00" ' STAN ukladu z ktorego przyszla ramka ( takie jak adres )
            S7 = "00"
            S8 = "00"
            S9 = "00"
            S10 = "00"
            S11 = "00"
            S12 = "00"
            S13 = "00"
            S14 = "00"
            S15 = "00"
            S16 = "00"
            S17 = "00"
            S18 = "00"


            S19 = "00"
            S20 = "00"

            S21 = "00"
            S22 = "00"
            S23 = "00"
            S24 = "00"
            S25 = "00"

            ' The CRC is taken over all 25 bytes as hex text with the two CRC bytes still "00".
            ' The reply is checked the same way, with "0000" in place of its last two bytes.
            LiczbaCCITTdoPoliczenia = S1 + S2 + S3 + S4 + S5 + S6 + S7 + S8 + S9 + S10 + S11 + S12 + S13 + S14 + _
                                                S15 + S16 + S17 + S18 + S19 + S20 + S21 + S22 + S23 + S24 + S25
            LICZENIE_CCITT_ELARM()

            ' The two CRC result bytes replace the zero placeholders in the last two positions of
            ' the frame.
            S24 = Dec_Hex(CRC_H)
            S25 = Dec_Hex(CRC_L)
            'Koniec przygotowywania polecenia

            Me.Refresh()

            ' Each two-digit hex string becomes one character, so the frame is 25 characters, one
            ' per byte.
            Ramka = _
                Chr(Hex_Dec((S1))) + _
                Chr(Hex_Dec((S2))) + _
                Chr(Hex_Dec((S3))) + _
                Chr(Hex_Dec((S4))) + _
                Chr(Hex_Dec((S5))) + _
                Chr(Hex_Dec((S6))) + _
                Chr(Hex_Dec((S7))) + _
                Chr(Hex_Dec((S8))) + _
                Chr(Hex_Dec((S9))) + _
                Chr(Hex_Dec((S10))) + _
                Chr(Hex_Dec((S11))) + _
                Chr(Hex_Dec((S12))) + _
                Chr(Hex_Dec((S13))) + _
                Chr(Hex_Dec((S14))) + _
                Chr(Hex_Dec((S15))) + _
                Chr(Hex_Dec((S16))) + _
                Chr(Hex_Dec((S17))) + _
                Chr(Hex_Dec((S18))) + _
                Chr(Hex_Dec((S19))) + _
                Chr(Hex_Dec((S20))) + _
                Chr(Hex_Dec((S21))) + _
                Chr(Hex_Dec((S22))) + _
                Chr(Hex_Dec((S23))) + _
                Chr(Hex_Dec((S24))) + _
                Chr(Hex_Dec((S25)))

            RemoteEndPoint = New System.Net.IPEndPoint(Net.IPAddress.Parse(AdresBR), CInt(cboPort.Text))
            ' The thread is started before the send, so it is already running when a quick reply
            ' comes back. As a background thread it does not keep the application alive.
            ' Polling for the reply starts from an empty string. This method only ever clears
            ' Przyszlo_LAN, so the reply must be written into it elsewhere.
            Przyszlo_LAN = ""
            d = New System.Threading.Thread(AddressOf Me.Receivedata)
            d.IsBackground = True
            d.Start()

            ' The characters are turned into bytes through the system default code page before
            ' sending.
            bBuffer = System.Text.Encoding.Default.GetBytes(Ramka)
            Zmienne_publiczne.Client.Send(bBuffer, bBuffer.Length, RemoteEndPoint)
            ' A port that is no number or is taken, or a failed send, makes this attempt the last.
            If Err.Number <> 0 Then ile_prob = 0
            CzasStart = DateAndTime.Timer
            ' Waits up to two seconds. The second condition ends the wait if DateAndTime.Timer,
            ' which counts seconds since midnight, wraps past midnight during it.
            Do While CzasStart + 2 > DateAndTime.Timer And DateAndTime.Timer > CzasStart - 1
                Application.DoEvents()
                ' A reply is used only once at least 25 characters have arrived. Characters past
                ' the 25th are ignored.
                If Len(Przyszlo_LAN) > 24 Then
                    ' Mid takes two characters, but Asc reads only the first, so this tests that
                    ' the reply starts with byte EB.
                    If Hex(Asc(Mid(Przyszlo_LAN, 1, 2))) = "EB" Then
                        ' Each of the 25 reply bytes is kept both as hex text here and, below, as
                        ' a number in Od1 to Od25.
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
                        '*********Piszczenie słowa ****************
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

                        '*********Piszczenie słowa ****************
                        LiczbaCCITTdoPoliczenia = Od1A + Od2A + Od3A + Od4A + Od5A + Od6A + Od7A + Od8A + Od9A + Od10A + Od11A + Od12A + Od13A + Od14A + Od15A + Od16A + Od17A + Od18A + Od19A + Od20A + Od21A + Od22A + Od23A + "0000"
                        ' The reply CRC is computed from bytes 1 to 23 and two zero bytes, then
                        ' compared below with reply bytes 24 and 25. Leaving the wait loop
                        ' straight after this keeps CRC_H and CRC_L from the reply.
                        LICZENIE_CCITT_ELARM()
                        Exit Do
                    End If
                End If
            Loop
            '**************************************
            If Od24A & Od25A = Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then
                '**************************************
                MsgBox("Polecenie wykonane", MsgBoxStyle.Information, "Zalvanix")
                ' Success is judged only by the reply CRC matching. No reply byte is checked
                ' against the command.
                Exit Do
            End If
            ' On the second attempt ile_prob is already 0, so a mismatch there ends the loop with
            ' the failure message.
            If ile_prob = 0 Then
                Blad_Odczytu_Danych = "tak"
                MsgBox("Polecenie nie zostało wykonane", MsgBoxStyle.Critical, "Zalvanix")
                Exit Do
            End If
            ile_prob = ile_prob - 1
            Tasma.Value = (Tasma.Maximum - ile_prob)
            ' Pauses before the command is rebuilt and sent again.
            Sleep(500)
        Loop
        ' The bar is reset on every exit path, success or failure.
        Tasma.Value = 0
    End Sub
End Class
