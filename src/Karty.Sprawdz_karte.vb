' Asks a door controller over UDP whether a card may open a chosen passage and shows the verdict.
' The click handler builds a 25-byte request: the header EB BB 57, the controller number, the card
' record's address, 17 zero bytes and a CRC. It sends the request from a freshly bound UdpClient
' and polls the shared string Przyszlo_LAN while a background Receivedata thread runs. A reply is
' accepted if it starts with EB and its last two bytes match the CRC recomputed over its first 23
' bytes; otherwise the request is sent once more. Bytes 6–9 of the accepted reply must equal the
' card text, and a bit of byte 13 chosen by the passage must be set.
Imports System.Net

Partial Public Class Karty
    Inherits System.Windows.Forms.Form


    Private Sub Klawisz_Sprawdz_karte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Sprawdz_karte.Click

        ' Any failing statement is skipped and the next one runs. Bad port or IP text, socket
        ' errors and a missing reply never surface as exceptions; they end in a failure message.
        On Error Resume Next

        ' Both a card and a passage must be chosen before anything goes on the network.
        If Len(txtAutonumer.Text) = 0 Then
            MsgBox("Proszę wskazać kartę", vbCritical, "Zalvanix")
            Exit Sub
        End If

        If Len(txtGS.Text) = 0 Then
            MsgBox("Proszę wskazać przejście", vbCritical, "Zalvanix")
            Exit Sub
        End If

        ' The record address is zero-based and split into two bytes; for example, card 300 gives
        ' 299, so AdrLO = 299 Mod 256 = 43 and AdrHI = 299 \ 256 = 1.
        AdrLO = (CDbl(txtAutonumer.Text) - 1) Mod 256
        AdrHI = (CDbl(txtAutonumer.Text) - 1) \ 256

        ' The flag holds "nie" while reading can still succeed and becomes "tak" on a send error
        ' or after the last failed attempt.
        Blad_Odczytu_Danych = "nie"

        Dim Powtorzenia As Integer

        ' Starting at 1 and failing only when it has reached 0 gives two attempts in all: the
        ' first, then one retry.
        Powtorzenia = 1

        ' The progress bar shows the attempt number (1, then 2) and is reset to 0 once the loop
        ' ends.
        Tasma.Maximum = 3
        Tasma.Value = 1

        While True

            Dim AdrHI_str, AdrLO_str As String
            Dim W7, W8, W9, W10, W11, W12, W13, W14, W15, W16 As String
            Dim CRC_Hstr, CRC_Lstr As String


            ' The old socket is closed first so the same local port can be bound again; the local
            ' port and the remote port are both taken from txtPort.
            Zmienne_publiczne.Client.Close()
            Zmienne_publiczne.Client = New System.Net.Sockets.UdpClient(CInt(txtPort.Text))

            ' The reply fields are cleared on every attempt so that an attempt with no reply
            ' cannot pass the CRC check or the card check on values from an earlier one.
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

            Dim Start, Ktora, LAN As String
            Dim W0, Ta, W1, W2, W3, W4, W5, W6 As String

            Dim LAN_CRC As String

            Dim MyData As Byte()

            Start = "EB"
            LAN = "BB"
            Ta = "57"

            W0 = "00"
            W1 = "00"
            W2 = "00"
            W3 = "00"
            W4 = "00"
            W5 = "00"

            W6 = "00"

            ' The controller number typed by the user becomes the fourth byte of the frame.
            Ktora = Dec_Hex(txtKtora.Text)

            AdrHI_str = Dec_Hex(AdrHI)
            AdrLO_str = Dec_Hex(AdrLO)

            W7 = "00"
            W8 = "00"
            W9 = "00"
            W10 = "00"
            W11 = "00"
            W12 = "00"
            W13 = "00"
            W14 = "00"
            W15 = "00"
            W16 = "00"

            CRC_Hstr = "00"
            CRC_Lstr = "00"

            ' The CRC is computed over the hex text of the whole frame with its two CRC bytes set
            ' to 00. LICZENIE_CCITT_ELARM reads LiczbaCCITTdoPoliczenia and leaves the result in
            ' CRC_H and CRC_L.
            LiczbaCCITTdoPoliczenia = Start & LAN & Ta & Ktora & AdrHI_str & AdrLO_str & W0 & W1 & W2 & W3 & W4 & W5 & W6 & W7 & W8 & W9 & W10 & W11 & W12 & W13 & W14 & W15 & W16 & CRC_Hstr & CRC_Lstr


            LICZENIE_CCITT_ELARM()

            CRC_Hstr = Dec_Hex(CRC_H)
            CRC_Lstr = Dec_Hex(CRC_L)

            Me.Refresh()

            ' Each two-digit hex field becomes one character through Chr. This relies on Chr and
            ' Encoding.Default sharing a single-byte code page, so that each field turns back into
            ' exactly one byte.
            LAN_CRC = Chr(Hex_Dec(Start)) & Chr(Hex_Dec(LAN)) & Chr(Hex_Dec(Ta)) & Chr(Hex_Dec(Ktora)) & Chr(Hex_Dec(AdrHI_str)) & Chr(Hex_Dec(AdrLO_str)) & Chr(Hex_Dec(W0)) & Chr(Hex_Dec(W1)) & Chr(Hex_Dec(W2)) & Chr(Hex_Dec(W3)) & Chr(Hex_Dec(W4)) & Chr(Hex_Dec(W5)) & Chr(Hex_Dec(W6)) & Chr(Hex_Dec(W7)) & Chr(Hex_Dec(W8)) & Chr(Hex_Dec(W9)) & Chr(Hex_Dec(W10)) & Chr(Hex_Dec(W11)) & Chr(Hex_Dec(W12)) & Chr(Hex_Dec(W13)) & Chr(Hex_Dec(W14)) & Chr(Hex_Dec(W15)) & Chr(Hex_Dec(W16)) & Chr(Hex_Dec(CRC_Hstr)) & Chr(Hex_Dec(CRC_Lstr))

            ' The receive buffer is emptied before the listener starts, so a reply left over from
            ' an earlier attempt is not read again.
            Przyszlo_LAN = ""

            Dim RemoteIpEndPoint1 As New IPEndPoint(IPAddress.Parse(txtIP.Text), CInt(txtPort.Text))
            ' The listener thread is started before Send so that a fast reply is not missed.
            Dim thread1 As New System.Threading.Thread(AddressOf Receivedata)
            thread1.IsBackground = True
            thread1.Start()

            MyData = System.Text.Encoding.Default.GetBytes(LAN_CRC)
            Zmienne_publiczne.Client.Send(MyData, MyData.Length, RemoteIpEndPoint1)
            ' Under Resume Next, Err.Number here also holds an error from an earlier statement in
            ' this iteration, such as a bad IP or port, and not only one from Send.
            If Err.Number <> 0 Then Blad_Odczytu_Danych = "tak" : Exit While

            ' Timer counts seconds since midnight. Storing it in an Integer rounds it, so the wait
            ' lasts roughly 1.5 to 2.5 seconds; it ends early when Timer wraps to 0.
            CzasStart = DateAndTime.Timer

            While CzasStart + 2 > DateAndTime.Timer And DateAndTime.Timer > CzasStart - 1

                ' DoEvents keeps the form responsive while this loop spins on the shared reply
                ' string.
                Application.DoEvents()

                ' The reply is read only once more than 24 characters have arrived and the first
                ' one is 0xEB; Hex returns uppercase, so it compares equal to "EB".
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

                        ' The CRC of the reply is recomputed over its first 23 bytes with 0000 in
                        ' place of its own CRC, and the result overwrites CRC_H and CRC_L.
                        LiczbaCCITTdoPoliczenia = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A & Od21A & Od22A & Od23A & "0000"

                        LICZENIE_CCITT_ELARM()

                        Exit While

                    End If
                End If

            End While

            ' The attempt succeeds when the reply's own CRC bytes 24–25 equal that recomputed
            ' value. If no EB reply came, CRC_H and CRC_L still hold the request's CRC and are
            ' compared with the empty reply fields.
            If Od24A & Od25A = Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then
                Exit While
            End If


            ' This is reached only after the retry has also failed.
            If Powtorzenia = 0 Then
                Blad_Odczytu_Danych = "tak"
                Exit While
            End If

            Tasma.Value = Tasma.Value + 1

            Powtorzenia = Powtorzenia - 1

            ' The loop pauses before the retry sends the request again.
            Sleep(300)

        End While

        Tasma.Value = 0
        ' No valid reply (or no send) gives no verdict on the card.
        If Blad_Odczytu_Danych = "tak" Then MsgBox("Polecenie nie zostało wykonane", vbCritical, "Zalvanix") : Exit Sub

        Dim BIT_DANE As String

        BIT_DANE = ""

        ' Byte 13 of the reply is expanded into a bit string. Each passage 00–07 tests one
        ' character in it, and the position is 8 minus the passage number.
        BIT_DANE = Przeksztalcenie_Hex_na_Bity(Od13A)

        ' Passage "00" tests the last character (position 8), and "03" tests position 5. The card
        ' number typed in must also equal reply bytes 6–9 joined as hex.
        If txtGS.Text = "00" Then
            If Mid(BIT_DANE, 8, 1) = "1" And txtKarta.Text = Od6A & Od7A & Od8A & Od9A Then
                MsgBox("Karta otwiera to przejście", vbInformation, "Zalvanix")
            Else
                MsgBox("Karta nie otwiera tego przejścia", vbCritical, "Zalvanix")
            End If
        Else
            If txtGS.Text = "01" Then
                If Mid(BIT_DANE, 7, 1) = "1" And txtKarta.Text = Od6A & Od7A & Od8A & Od9A Then
                    MsgBox("Karta otwiera to przejście", vbInformation, "Zalvanix")
                Else
                    MsgBox("Karta nie otwiera tego przejścia", vbCritical, "Zalvanix")
                End If
            Else
                If txtGS.Text = "02" Then
                    If Mid(BIT_DANE, 6, 1) = "1" And txtKarta.Text = Od6A & Od7A & Od8A & Od9A Then
                        MsgBox("Karta otwiera to przejście", vbInformation, "Zalvanix")
                    Else
                        MsgBox("Karta nie otwiera tego przejścia", vbCritical, "Zalvanix")
                    End If
                Else
                    If txtGS.Text = "03" Then
                        If Mid(BIT_DANE, 5, 1) = "1" And txtKarta.Text = Od6A & Od7A & Od8A & Od9A Then
                            MsgBox("Karta otwiera to przejście", vbInformation, "Zalvanix")
                        Else
                            MsgBox("Karta nie otwiera tego przejścia", vbCritical, "Zalvanix")
                        End If
                    Else
                        If txtGS.Text = "04" Then
                            If Mid(BIT_DANE, 4, 1) = "1" And txtKarta.Text = Od6A & Od7A & Od8A & Od9A Then
                                MsgBox("Karta otwiera to przejście", vbInformation, "Zalvanix")
                            Else
                                MsgBox("Karta nie otwiera tego przejścia", vbCritical, "Zalvanix")
                            End If
                        Else
                            If txtGS.Text = "05" Then
                                If Mid(BIT_DANE, 3, 1) = "1" And txtKarta.Text = Od6A & Od7A & Od8A & Od9A Then
                                    MsgBox("Karta otwiera to przejście", vbInformation, "Zalvanix")
                                Else
                                    MsgBox("Karta nie otwiera tego przejścia", vbCritical, "Zalvanix")
                                End If
                            Else
                                If txtGS.Text = "06" Then
                                    If Mid(BIT_DANE, 2, 1) = "1" And txtKarta.Text = Od6A & Od7A & Od8A & Od9A Then
                                        MsgBox("Karta otwiera to przejście", vbInformation, "Zalvanix")
                                    Else
                                        MsgBox("Karta nie otwiera tego przejścia", vbCritical, "Zalvanix")
                                    End If
                                Else
                                    ' A passage text other than "00" to "07" falls through every
                                    ' branch and shows no verdict.
                                    If txtGS.Text = "07" Then
                                        If Mid(BIT_DANE, 1, 1) = "1" And txtKarta.Text = Od6A & Od7A & Od8A & Od9A Then
                                            MsgBox("Karta otwiera to przejście", vbInformation, "Zalvanix")
                                        Else
                                            MsgBox("Karta nie otwiera tego przejścia", vbCritical, "Zalvanix")
                                        End If
                                    End If
                                End If
                            End If
                        End If

                    End If
                End If
            End If
        End If

        ' The form is repainted after the message box closes.
        Me.Refresh()

    End Sub

End Class
