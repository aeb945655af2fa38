' Tells an access controller over UDP to erase its card memory, then clears the matching card
' column for every row of the hotel table. A 25-byte command frame is built as hex pairs, given a
' CCITT checksum, sent, and checked against the reply's checksum, with up to five attempts shown
' on the Tasma progress bar. The shared Client socket, the Od fields, Przyszlo_LAN, CRC_H/CRC_L
' and Blad_Odczytu_Danych carry state between the sender, the receiver thread and the checksum
' routine. The database is touched only after a confirmed reply.
Imports ADODB
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Partial Public Class Konfiguracja
    Inherits System.Windows.Forms.Form


    Private Sub X_Kasowanie_Kart()

        ' Any failing statement is skipped and execution goes on with the next line; a failed
        ' bind or send makes the attempt the last, and the database step below runs only after
        ' the controller confirmed.
        On Error Resume Next

        ' Replaces the shared Client with a new UdpClient bound to the port typed in cboPort; the
        ' same port is used as the destination when sending.
        Client.Close()
        Client = New UdpClient(CInt(cboPort.Text))

        Blad_Odczytu_Danych = "nie"

        ' Proba counts down from 4, and a failed attempt ends the loop only when it is already 0.
        ' That allows five sends: failures take it 4→3→2→1→0, and the fifth failure sets the error
        ' flag.
        Dim Proba As Integer = 4
        Tasma.Maximum = 4
        Tasma.Value = 0

        Do ' pętla ciągła odczytu danych

            ' Every parsed field is reset on each attempt, so a reply kept from an earlier attempt
            ' cannot pass the checksum test below.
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

            ' The frame is EB BB 55, then the Ktora byte, then 19 zero bytes, then two checksum
            ' bytes: 25 bytes in all. Ktora is the only byte that varies apart from the checksum.
            Dim Od_A As String = "EB"
            Dim Od_B As String = "BB"
            Dim Od_C As String = "55"
            Dim Od_D As String = Dec_Hex(Ktora)
            Dim Od_E As String = "00"
            Dim Od_F As String = "00"
            Dim Od_G As String = "00"
            Dim Od_H As String = "00"
            Dim Od_I As String = "00"
            Dim Od_J As String = "00"
            Dim Od_K As String = "00"
            Dim Od_L As String = "00"
            Dim Od_M As String = "00"
            Dim Od_N As String = "00"
            Dim Od_O As String = "00"
            Dim Od_P As String = "00"
            Dim Od_Q As String = "00"
            Dim Od_R As String = "00"
            Dim Od_S As String = "00"
            Dim Od_T As String = "00"
            Dim Od_U As String = "00"
            Dim Od_V As String = "00"
            Dim Od_W As String = "00"
            Dim Od_Y As String = "00"
            Dim Od_Z As String = "00"

            ' The checksum is computed while the last two bytes are still "00". The reply is
            ' checked the same way, with "0000" in place of its own checksum.
            LiczbaCCITTdoPoliczenia = Od_A & Od_B & Od_C & Od_D & Od_E & Od_F & Od_G & Od_H & Od_I & Od_J &
Od_K & Od_L & Od_M & Od_N & Od_O & Od_P &
Od_Q & Od_R & Od_S & Od_T & Od_U & Od_V &
Od_W & Od_Y & Od_Z


            LICZENIE_CCITT_ELARM()

            ' LICZENIE_CCITT_ELARM leaves its result in CRC_H and CRC_L.
            Od_Y = Dec_Hex(CRC_H)
            Od_Z = Dec_Hex(CRC_L)
            Me.Refresh()

            ' Each hex pair becomes one character, and Encoding.Default turns those characters
            ' into the bytes that are sent.
            Dim Ciag As String = Chr(Hex_Dec(Od_A)) & Chr(Hex_Dec(Od_B)) & Chr(Hex_Dec(Od_C)) & Chr(Hex_Dec(Od_D)) &
Chr(Hex_Dec(Od_E)) & Chr(Hex_Dec(Od_F)) &
Chr(Hex_Dec(Od_G)) & Chr(Hex_Dec(Od_H)) & Chr(Hex_Dec(Od_I)) & Chr(Hex_Dec(Od_J)) &
Chr(Hex_Dec(Od_K)) & Chr(Hex_Dec(Od_L)) &
Chr(Hex_Dec(Od_M)) & Chr(Hex_Dec(Od_N)) & Chr(Hex_Dec(Od_O)) & Chr(Hex_Dec(Od_P)) &
Chr(Hex_Dec(Od_Q)) & Chr(Hex_Dec(Od_R)) &
Chr(Hex_Dec(Od_S)) & Chr(Hex_Dec(Od_T)) & Chr(Hex_Dec(Od_U)) & Chr(Hex_Dec(Od_V)) &
Chr(Hex_Dec(Od_W)) &
Chr(Hex_Dec(Od_Y)) & Chr(Hex_Dec(Od_Z))

            Dim EP As New System.Net.IPEndPoint(System.Net.IPAddress.Parse(AdresBR), cboPort.Text)

            ' Przyszlo_LAN is cleared just before the background Receivedata thread starts, and
            ' the wait loop below reads only that string.
            Przyszlo_LAN = ""
            Dim Watek As New Threading.Thread(AddressOf Receivedata)
            Watek.IsBackground = True
            Watek.Start()

            Dim bytesToSend() As Byte = System.Text.Encoding.Default.GetBytes(Ciag)
            Client.Send(bytesToSend, bytesToSend.Length, EP)
            If Err.Number <> 0 Then Proba = 0


            ' DateAndTime.Timer counts seconds since midnight. The wait lasts at most 2 seconds,
            ' and the second condition also ends it if the timer wraps back past midnight.
            CzasStart = DateAndTime.Timer

            Do While CzasStart + 2 > DateAndTime.Timer And DateAndTime.Timer > CzasStart - 1

                System.Windows.Forms.Application.DoEvents()
                ' A reply needs at least 25 characters. Mid takes two characters, but Asc reads
                ' only the first, so only the leading byte must be EB.
                If Len(Przyszlo_LAN) > 24 Then
                    If (Hex(Asc(Mid(Przyszlo_LAN, 1, 2)))) = "EB" Then
                        Od1A = (Dec_Hex(Asc(Mid(Przyszlo_LAN, 1, 1))))
                        Od2A = (Dec_Hex(Asc(Mid(Przyszlo_LAN, 2, 1))))
                        Od3A = (Dec_Hex(Asc(Mid(Przyszlo_LAN, 3, 1))))
                        Od4A = (Dec_Hex(Asc(Mid(Przyszlo_LAN, 4, 1))))
                        Od5A = (Dec_Hex(Asc(Mid(Przyszlo_LAN, 5, 1))))
                        Od6A = (Dec_Hex(Asc(Mid(Przyszlo_LAN, 6, 1))))
                        Od7A = (Dec_Hex(Asc(Mid(Przyszlo_LAN, 7, 1))))
                        Od8A = (Dec_Hex(Asc(Mid(Przyszlo_LAN, 8, 1))))
                        Od9A = (Dec_Hex(Asc(Mid(Przyszlo_LAN, 9, 1))))
                        Od10A = (Dec_Hex(Asc(Mid(Przyszlo_LAN, 10, 1))))
                        Od11A = (Dec_Hex(Asc(Mid(Przyszlo_LAN, 11, 1))))
                        Od12A = (Dec_Hex(Asc(Mid(Przyszlo_LAN, 12, 1))))
                        Od13A = (Dec_Hex(Asc(Mid(Przyszlo_LAN, 13, 1))))
                        Od14A = (Dec_Hex(Asc(Mid(Przyszlo_LAN, 14, 1))))
                        Od15A = (Dec_Hex(Asc(Mid(Przyszlo_LAN, 15, 1))))
                        Od16A = (Dec_Hex(Asc(Mid(Przyszlo_LAN, 16, 1))))
                        Od17A = (Dec_Hex(Asc(Mid(Przyszlo_LAN, 17, 1))))
                        Od18A = (Dec_Hex(Asc(Mid(Przyszlo_LAN, 18, 1))))
                        Od19A = (Dec_Hex(Asc(Mid(Przyszlo_LAN, 19, 1))))
                        Od20A = (Dec_Hex(Asc(Mid(Przyszlo_LAN, 20, 1))))
                        Od21A = (Dec_Hex(Asc(Mid(Przyszlo_LAN, 21, 1))))
                        Od22A = (Dec_Hex(Asc(Mid(Przyszlo_LAN, 22, 1))))
                        Od23A = (Dec_Hex(Asc(Mid(Przyszlo_LAN, 23, 1))))
                        Od24A = (Dec_Hex(Asc(Mid(Przyszlo_LAN, 24, 1))))
                        Od25A = (Dec_Hex(Asc(Mid(Przyszlo_LAN, 25, 1))))

                        ' The reply is also kept as numbers in Od1–Od25 for other code that reads
                        ' these fields.
                        Od1 = (Hex_Dec(Od1A))
                        Od2 = (Hex_Dec(Od2A))
                        Od3 = (Hex_Dec(Od3A))
                        Od4 = (Hex_Dec(Od4A))
                        Od5 = (Hex_Dec(Od5A))
                        Od6 = (Hex_Dec(Od6A))
                        Od7 = (Hex_Dec(Od7A))
                        Od8 = (Hex_Dec(Od8A))
                        Od9 = (Hex_Dec(Od9A))
                        Od10 = (Hex_Dec(Od10A))
                        Od11 = (Hex_Dec(Od11A))
                        Od12 = (Hex_Dec(Od12A))
                        Od13 = (Hex_Dec(Od13A))
                        Od14 = (Hex_Dec(Od14A))
                        Od15 = (Hex_Dec(Od15A))
                        Od16 = (Hex_Dec(Od16A))
                        Od17 = (Hex_Dec(Od17A))
                        Od18 = (Hex_Dec(Od18A))
                        Od19 = (Hex_Dec(Od19A))
                        Od20 = (Hex_Dec(Od20A))
                        Od21 = (Hex_Dec(Od21A))
                        Od22 = (Hex_Dec(Od22A))
                        Od23 = (Hex_Dec(Od23A))
                        Od24 = (Hex_Dec(Od24A))
                        Od25 = (Hex_Dec(Od25A))

                        ' The checksum is recomputed over reply bytes 1–23 with two zero bytes
                        ' appended, mirroring how the outgoing frame was checksummed. CRC_H/CRC_L
                        ' then hold the value expected in bytes 24–25.
                        LiczbaCCITTdoPoliczenia = (Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A &
Od11A & Od12A & Od13A & Od14A & Od15A & Od16A &
Od17A & Od18A & Od19A & Od20A & Od21A & Od22A &
Od23A & "0000")
                        LICZENIE_CCITT_ELARM()

                        Exit Do
                    End If
                End If
            Loop


            ' A match confirms the erase and leaves the retry loop with Blad_Odczytu_Danych still
            ' "nie".
            If Od24A & Od25A = Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then

                MsgBox("Pamięć kart została skasowana", MsgBoxStyle.Information, "Zalvanix")
                Exit Do
            End If
            If Proba = 0 Then
                Blad_Odczytu_Danych = "tak"
                Exit Do
            End If
            Proba = (Proba - 1)
            ' The bar shows attempts used. For example, after the second failure Proba is 2, so
            ' the bar is at 4 − 2 = 2.
            Tasma.Value = Tasma.Maximum - (Proba)
            Sleep(500)
        Loop


        ' Runs only when the controller confirmed; Blad_Odczytu_Danych is "tak" when every
        ' attempt failed.
        If Blad_Odczytu_Danych = "tak" Then MsgBox("Polecenie nie zostało wykonane", MsgBoxStyle.Critical, "Zalvanix") : Tasma.Value = 0 : Exit Sub
        ' A static cursor with optimistic locking allows each row to be written back in turn.
        Dim zapytanie As String = "SELECT * FROM hotel ORDER BY Lp"
        Dim połączenie As New Connection
        połączenie.Open(string_bazy)
        Dim Hotelrs As New Recordset
        Hotelrs.ActiveConnection = połączenie
        Hotelrs.Open(zapytanie, połączenie, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        ' A failed open or query leaves Err.Number set because of On Error Resume Next, and the
        ' method stops here without changing any row.
        If Err.Number <> 0 Then MsgBox("Brak dostępu do bazy danych", MsgBoxStyle.Critical, "Zalvanix") : Tasma.Value = 0 : Exit Sub
        Dim kolumna As String = "0"

        Do While Not Hotelrs.EOF

            ' The column name is built from the same Ktora value sent in the frame. For example,
            ' Ktora = 3 gives column L3, which is set to "00000000" in every row.
            kolumna = "L" & Ktora
            Hotelrs.Fields(kolumna).Value = "00000000"
            Hotelrs.Update()

            Hotelrs.MoveNext()
        Loop
        Hotelrs.Close()
        połączenie.Close()
        Tasma.Value = 0

    End Sub

End Class
