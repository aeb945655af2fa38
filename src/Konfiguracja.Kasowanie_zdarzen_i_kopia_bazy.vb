' Clears a controller's memories and copies the database file for the configuration form. Clearing
' events sends a fixed 25-byte UDP frame to the controller at AdresBR. It then polls Przyszlo_LAN
' while a Receivedata thread runs, checks the reply's CCITT checksum, retries on a bad check and
' reports the outcome through Blad_Odczytu_Danych. The buttons for both controller types call the
' same routines after an OK/Cancel confirmation. The backup button stores a target .mdb path in
' Scieszka_do_MDB and then copies hotelm.mdb from FolderPlikow to it.
Partial Public Class Konfiguracja
    Inherits System.Windows.Forms.Form

#Region "KASOWANIE PAMIĘCI ZDARZEŃ"

    ''' <summary>
    ''' Sends the clear-events command and stops once a reply's checksum matches. It makes at most
    ''' five sends, 500 ms apart, and sets Blad_Odczytu_Danych to "tak" when none succeed. Callers
    ''' read that flag after it returns.
    ''' </summary>
    Private Sub X_Kasowanie_Zdarzen_RAM()
        On Error Resume Next

        Dim ile_prob As Integer
        Dim GU_Threader As System.Threading.Thread
        Dim Ramka As String

        ' The shared client is replaced by one bound to the port chosen in cboPort, so replies
        ' sent to that local port are received. The old socket is closed first so the port is free
        ' to bind.
        Zmienne_publiczne.Client.Close()
        Zmienne_publiczne.Client = New System.Net.Sockets.UdpClient(CInt(Me.cboPort.Text))
        Blad_Odczytu_Danych = "nie"
        ' Trace of the retries: each failed check moves ile_prob through 4, 3, 2, 1, 0 and Tasma
        ' through 1 to 4. A failure with ile_prob already 0 ends the loop, so at most five frames
        ' are sent.
        ile_prob = 4
        Me.Tasma.Maximum = 4
        Me.Tasma.Value = 0
        Do
            ' The decoded reply fields and Przyszlo_LAN are reset on each try so an earlier
            ' reply's bytes are not checked again.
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
            Od19A = "" : Od20A = "" : Od21A = "" : Od22A = "" : Od23A = "" : Od24A = "" : Od25A = ""
            Przyszlo_LAN = ""

            ' Frame layout as hex byte pairs: two header bytes, command 54, the controller number
            ' from Ktora, 19 zero data bytes and two CRC bytes, 25 in all.
            Dim Naglowek_Ramki As String = "EB" 'EB
            Dim Naglowek_Ramki2 As String = "BB" 'BB
            Dim CMD As String = "54" 'typ komunikatu
            Dim Nr_kontrolera As String = Dec_Hex(Ktora)
            Dim D1 As String = "00" 'DANE 1
            Dim D2 As String = "00" 'DANE 2
            Dim D3 As String = "00" 'DANE 3
            Dim D4 As String = "00" 'DANE 4
            Dim D5 As String = "00" 'DANE 5
            Dim D1A As String = "00" 'DANE 1
            Dim D2A As String = "00" 'DANE 2
            Dim D3A As String = "00" 'DANE 3
            Dim D4A As String = "00" 'DANE 4
            Dim D5A As String = "00" 'DANE 5
            Dim D6 As String = "00" 'DANE 1
            Dim D7 As String = "00" 'DANE 2
            Dim D8 As String = "00" 'DANE 3
            Dim D9 As String = "00" 'DANE 4
            Dim D10 As String = "00" 'DANE 5
            Dim D6A As String = "00" 'DANE 1
            Dim D7A As String = "00" 'DANE 2
            Dim D8A As String = "00" 'DANE 3
            Dim D9A As String = "00" 'DANE 4
            Dim CRC_H_STRING As String = "00" 'CRC_H
            Dim CRC_L_STRING As String = "00" 'CRC_L
#Region "1 - Liczenie CCITT"
            ' The checksum covers the whole frame with the CRC bytes still 00 00, the same scheme
            ' used later to check the reply. LICZENIE_CCITT_ELARM leaves its result in CRC_H and
            ' CRC_L.
            LiczbaCCITTdoPoliczenia = Naglowek_Ramki & Naglowek_Ramki2 & CMD & Nr_kontrolera & D1 & D2 & D3 & D4 & D5 & D1A & D2A & D3A & D4A & D5A & D6 & D7 & D8 & D9 & D10 & D6A & D7A & D8A & D9A & CRC_H_STRING & CRC_L_STRING
            LICZENIE_CCITT_ELARM()
            CRC_H_STRING = Dec_Hex(CRC_H)
            CRC_L_STRING = Dec_Hex(CRC_L)
#End Region
            Me.Refresh()
            ' Each hex pair becomes one character by its code, so this 25-character string turns
            ' into the 25 frame bytes when it is encoded below.
            Ramka = Chr(Hex_Dec(Naglowek_Ramki)) & Chr(Hex_Dec(Naglowek_Ramki2)) & Chr(Hex_Dec(CMD)) & Chr(Hex_Dec(Nr_kontrolera)) & Chr(Hex_Dec(D1)) & Chr(Hex_Dec(D2)) & Chr(Hex_Dec(D3)) & Chr(Hex_Dec(D4)) & Chr(Hex_Dec(D5)) & Chr(Hex_Dec(D1A)) & Chr(Hex_Dec(D2A)) & Chr(Hex_Dec(D3A)) & Chr(Hex_Dec(D4A)) & Chr(Hex_Dec(D5A)) & Chr(Hex_Dec(D6)) & Chr(Hex_Dec(D7)) & Chr(Hex_Dec(D8)) & Chr(Hex_Dec(D9)) & Chr(Hex_Dec(D10)) & Chr(Hex_Dec(D6A)) & Chr(Hex_Dec(D7A)) & Chr(Hex_Dec(D8A)) & Chr(Hex_Dec(D9A)) & Chr(Hex_Dec(CRC_H_STRING)) & Chr(Hex_Dec(CRC_L_STRING))

            Dim sendto As New System.Net.IPEndPoint(System.Net.IPAddress.Parse(Me.AdresBR), CInt(Me.cboPort.Text))

            ' The receive thread is started before the send so an early reply is caught. As a
            ' background thread it does not keep the program running on exit. The reply text is
            ' cleared before it starts, so only data arriving after this send is decoded.
            Przyszlo_LAN = ""
            GU_Threader = New System.Threading.Thread(AddressOf Receivedata)
            GU_Threader.IsBackground = True
            GU_Threader.Start()

            ' Chr and Encoding.Default both use the system ANSI code page, so characters such as
            ' the EB header turn back into the same byte values.
            Dim data As Byte() = System.Text.Encoding.Default.GetBytes(Ramka)

            Zmienne_publiczne.Client.Send(data, data.Length, sendto)
            ' A port that is no number or is taken, or a failed send, makes this try the last.
            If Err.Number <> 0 Then ile_prob = 0

            ' Waits at most two seconds while DoEvents keeps the form responsive. The second
            ' condition ends the wait if Timer, which restarts at midnight, falls below the start
            ' time.
            CzasStart = DateAndTime.Timer
            While CzasStart + 2 > DateAndTime.Timer And DateAndTime.Timer > CzasStart - 1
                System.Windows.Forms.Application.DoEvents()
                ' At least 25 characters must have arrived. Only the first byte is compared with
                ' EB, because Asc reads just the first of the two characters Mid returns.
                If Len(Przyszlo_LAN) > 24 Then
                    If Hex(Asc(Mid(Przyszlo_LAN, 1, 2))) = "EB" Then

                        ' Each reply character is kept twice: as a hex pair for the checksum
                        ' string and as a number in the matching Od field.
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
#Region "1 - Liczenie CCITT"
                        ' The checksum is recomputed over reply bytes 1 to 23, with 0000 in place
                        ' of the received CRC. This matches how the outgoing frame was summed.
                        LiczbaCCITTdoPoliczenia = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A & Od21A & Od22A & Od23A & "0000"
                        LICZENIE_CCITT_ELARM()
#End Region
                        Exit While

                    End If
                End If
            End While
            ' A reply counts as valid only when its last two bytes equal the CRC_H and CRC_L just
            ' computed. Only the first byte and the checksum are checked, not the command or the
            ' controller number.
            If Od24A & Od25A = Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then
                Exit Do
            Else
                If ile_prob = 0 Then
                    Blad_Odczytu_Danych = "tak"
                    Exit Do
                Else
                    ile_prob = ile_prob - 1
                    Me.Tasma.Value = Me.Tasma.Maximum - ile_prob
                    ' Sleep blocks the form's thread for half a second before the frame is resent.
                    Sleep(500)
                End If
            End If
        Loop
        ' The progress bar is reset after both success and failure.
        Me.Tasma.Value = 0
    End Sub

    ''' <summary>
    ''' Cancel returns before any frame is sent. After OK, the message shown depends on
    ''' Blad_Odczytu_Danych, which X_Kasowanie_Zdarzen_RAM resets to "nie" on each run.
    ''' </summary>
    Private Sub DS2400H_kasowanie_zdarzen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DS2400H_kasowanie_zdarzen.Click
        On Error Resume Next
        Dim OdpowiedzOK As Integer = 0

        OdpowiedzOK = MsgBox("Czy chcesz skasować pamięć zdarzeń", MsgBoxStyle.OkCancel, "Zalvanix")
        If OdpowiedzOK = MsgBoxResult.Ok Then
            Call X_Kasowanie_Zdarzen_RAM()
        Else
            Exit Sub
        End If
        If Blad_Odczytu_Danych = "tak" Then MsgBox("Polecenie nie zostało wykonane", MsgBoxStyle.Critical, "Zalvanix") : Exit Sub
        MsgBox("Pamięć zdarzeń została skasowana", MsgBoxStyle.Information, "Zalvanix")
    End Sub

    ''' <summary>
    ''' The PIN and card handlers show only the confirmation here. Any result message comes from
    ''' X_Kasowanie_PIN or X_Kasowanie_Kart.
    ''' </summary>
    Private Sub DS2400H_kasowanie_PIN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DS2400H_kasowanie_PIN.Click
        On Error Resume Next
        Dim OdpowiedzOK As Integer = 0

        OdpowiedzOK = MsgBox("UWAGA:" & ControlChars.CrLf & "program skasuje wszystkie wpisane kody PIN" & ControlChars.CrLf & "konieczne będzie ponowne wpisanie", MsgBoxStyle.OkCancel, "Zalvanix")
        If OdpowiedzOK = MsgBoxResult.Ok Then
            Call X_Kasowanie_PIN()
        Else
            Exit Sub
        End If
    End Sub

    Private Sub DS2400H_kasowanie_kart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DS2400H_kasowanie_kart.Click
        On Error Resume Next
        Dim OdpowiedzOK As Integer = 0

        OdpowiedzOK = MsgBox("UWAGA:" & ControlChars.CrLf & "program skasuje pamięć kart kontrolera" & ControlChars.CrLf & "konieczne będzie ponowne wpisanie kart", MsgBoxStyle.OkCancel, "Zalvanix")
        If OdpowiedzOK = MsgBoxResult.Ok Then
            Call X_Kasowanie_Kart()
        Else
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Same steps as the DS2400H events button; both controller types use the one clear-events
    ''' routine.
    ''' </summary>
    Private Sub DS2440_kasowanie_zdarzen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DS2440_kasowanie_zdarzen.Click
        On Error Resume Next
        Dim OdpowiedzOK As Integer = 0

        OdpowiedzOK = MsgBox("Czy chcesz skasować pamięć zdarzeń", MsgBoxStyle.OkCancel, "Zalvanix")
        If OdpowiedzOK = MsgBoxResult.Ok Then
            Call X_Kasowanie_Zdarzen_RAM()
        Else
            Exit Sub
        End If
        If Blad_Odczytu_Danych = "tak" Then MsgBox("Polecenie nie zostało wykonane", MsgBoxStyle.Critical, "Zalvanix") : Exit Sub
        MsgBox("Pamięć zdarzeń została skasowana", MsgBoxStyle.Information, "Zalvanix")
    End Sub
    ''' <summary>
    ''' Same confirmation and call as the DS2400H cards button.
    ''' </summary>
    Private Sub DS2440_kasowanie_kart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DS2440_kasowanie_kart.Click
        On Error Resume Next
        Dim OdpowiedzOK As Integer = 0

        OdpowiedzOK = MsgBox("UWAGA:" & ControlChars.CrLf & "program skasuje pamięć kart kontrolera" & ControlChars.CrLf & "konieczne będzie ponowne wpisanie kart", MsgBoxStyle.OkCancel, "Zalvanix")
        If OdpowiedzOK = MsgBoxResult.Ok Then
            Call X_Kasowanie_Kart()
        Else
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Same confirmation and call as the DS2400H PIN button.
    ''' </summary>
    Private Sub DS2440_kasowanie_PIN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DS2440_kasowanie_PIN.Click
        On Error Resume Next
        Dim OdpowiedzOK As Integer = 0

        OdpowiedzOK = MsgBox("UWAGA:" & ControlChars.CrLf & "program skasuje wszystkie wpisane kody PIN" & ControlChars.CrLf & "konieczne będzie ponowne wpisanie", MsgBoxStyle.OkCancel, "Zalvanix")
        If OdpowiedzOK = MsgBoxResult.Ok Then
            Call X_Kasowanie_PIN()
        Else
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Scieszka_do_MDB is emptied first, so a cancelled dialog keeps no earlier path and no copy is
    ''' made.
    ''' </summary>
    Private Sub Klawisz_Kopia_bazy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Kopia_bazy.Click
        On Error Resume Next
        Scieszka_do_MDB = ""

        ' Spr is untyped, so its Close call is late-bound on the stream that OpenFile returns.
        Dim Spr
        Dim SaveFile1 As New SaveFileDialog()

        SaveFile1.Filter = "Access (*.mdb)|*.mdb"
        SaveFile1.FilterIndex = 1
        ' The default name is hotelm- followed by year, month and day. Adding 100 pads to two
        ' digits: month 7 gives 107, and Mid from position 2 takes 07.
        SaveFile1.FileName = "hotelm-" & Dzis.Year & Mid(Dzis.Month + 100, 2, 2) & Mid(Dzis.Day + 100, 2, 2)
        SaveFile1.RestoreDirectory = True

        If SaveFile1.ShowDialog() = DialogResult.OK Then

            ' Opening the chosen file creates or truncates it, which proves it can be written
            ' before the path is kept. The stream is closed at once so FileCopy can overwrite the
            ' file.
            Spr = SaveFile1.OpenFile()

            If Not (Spr Is Nothing) Then
                ' With a single filter in the list, the index is always 1 here.
                If SaveFile1.FilterIndex = 1 Then
                    Scieszka_do_MDB = SaveFile1.FileName

                End If
                Spr.Close()

            End If
        End If
        Spr = Nothing
        Me.Refresh()
        If Len(Scieszka_do_MDB) > 0 Then
            Call Eksport_bazy_danych()
        End If
    End Sub

    ''' <summary>
    ''' Copies hotelm.mdb from FolderPlikow over the chosen file. Under On Error Resume Next a
    ''' failure shows only through Err.Number, for example when the source is missing or locked.
    ''' </summary>
    Private Sub Eksport_bazy_danych()
        On Error Resume Next

        FileCopy(FolderPlikow & "\hotelm.mdb", Scieszka_do_MDB)
        If Err.Number <> 0 Then MsgBox("Dane nie zostały skopiowane", MsgBoxStyle.Critical, "Zalvanix") : Exit Sub
        MsgBox("Dane zostały skopiowane", MsgBoxStyle.Information, "Zalvanix")
    End Sub

#End Region

End Class
