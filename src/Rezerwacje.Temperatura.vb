' Asks a room's controller over UDP for its temperature, window state and temperature-regulation
' state, and shows the answer in a message box and in txtTemperatura. The click handler builds a
' 25-byte request as hex-pair strings, adds a CRC from LICZENIE_CCITT_ZALVANIX, starts a
' background Receivedata thread, sends the frame, then polls the shared Przyszlo_LAN text for up
' to two seconds. A reply beginning with EB is split into the shared Od*A hex strings and Od*
' numbers, and its CRC is recomputed the same way and compared. When there is no match, the whole
' try repeats, up to five sends in all, with the progress bar Tasma counting the retries.
Imports Hotel_M.Zmienne_publiczne
Imports System.IO.Ports
Imports System.Runtime.InteropServices
Imports ADODB
Imports System.Math
Imports System.Security.Cryptography
Imports System.Text
Partial Public Class Rezerwacje
    Inherits System.Windows.Forms.Form

''' <summary>
''' The room field tempKtora must not be empty. tempIP and tempPort give the address, and tempGS
''' supplies byte 5 as ready hex text.
''' </summary>
Private Sub Klawisz_temperatura_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_temperatura.Click
        ' Any runtime error is skipped and the next statement runs. Non-numeric port text, an
        ' unparsable IP or a failed socket or send is caught after the send and shown as an error.
        On Error Resume Next
    If Len(tempKtora.Text) = 0 Then
        MsgBox("proszę wskazać pokój", MsgBoxStyle.Critical, "Zalvanix")
    Else
        txtTemperatura.Text = ""
        Dim NowyWatek As System.Threading.Thread
        Dim Adr As System.Net.IPEndPoint
        Dim Liczba As Integer
        Dim Dane As Byte()
        ' Closing the earlier client frees the local port, so the new UdpClient below can bind it
        ' again.
        Client.Close()
        Err.Clear() ' Close fails when no client was made yet; that is no failure of this send.
        ' The client is bound locally to the same port number that the request is sent to.
        Client = New System.Net.Sockets.UdpClient(CInt(tempPort.Text))
        Dim I_temper As String
        ' Liczba counts the retries left. It starts at 4, and the first try does not use one, so
        ' at most five requests go out. Tasma.Maximum matches it, so the bar is full on the last
        ' try.
        Liczba = 4
        Tasma.Maximum = 4
        Tasma.Value = 0
' Each retry jumps back here. The client and the progress bar maximum are kept, but the frame, the
' reply fields and the receive thread are built again.
T1_temper:

        ' Every Od field is cleared on each try, so values from an earlier try's reply are not
        ' checked again when no new reply arrives.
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
        Dim Z1, Z2, Z3, Z4, Z5, Z6, Z7, Z8, Z9, Z10, Z11, Z12, Z13, Z14, Z15, Z16, Z17, Z18, Z19, Z20, Z21, Z22, Z23, Z24, Z25 As String
        '*********************  dane wysyłane **************************************
        Z1 = "EB"
        ' Bytes 1 to 3 are the fixed header EB BB 67. A reply is recognised only by its first byte
        ' being EB.
        Z2 = "BB"
        Z3 = "67"
        ' Dec_Hex turns the decimal room number into hex-pair text, which Hex_Dec later turns back
        ' into one byte for sending.
        Z4 = Zmienne_publiczne.Dec_Hex(tempKtora.Text)               ' numer pokoju do którego się odwołujemy
        Z5 = tempGS.Text                  ' RC
        Z6 = "00"
        Z7 = "00"
        Z8 = "00"
        Z9 = "00"
        Z10 = "00"
        Z11 = "00"
        Z12 = "00"
        Z13 = "00"
        Z14 = "00"
        Z15 = "00"
        Z16 = "00"                 'puste
        Z17 = "00"
        Z18 = "00"
        Z19 = "00"
        Z20 = "00"
        Z21 = "00"                 'puste
        Z22 = "00"                 'puste
        Z23 = "00"                 'puste
        Z24 = "00"                 'puste
        Z25 = "00"                 'puste

        ' The CRC is computed over all 25 bytes while bytes 24 and 25 are still "00", and the
        ' result then replaces them. The reply check below follows the same rule.
        LiczbaCCITTdoPoliczenia = Z1 & Z2 & Z3 & Z4 & Z5 & Z6 & Z7 & Z8 & Z9 & Z10 & Z11 & Z12 & Z13 & Z14 & Z15 & Z16 & Z17 & Z18 & Z19 & Z20 & Z21 & Z22 & Z23 & Z24 & Z25

        LICZENIE_CCITT_ZALVANIX()
        ' CRC_H and CRC_L are shared results that LICZENIE_CCITT_ZALVANIX sets from
        ' LiczbaCCITTdoPoliczenia, so the call must come right after that string is built.
        Z24 = Zmienne_publiczne.Dec_Hex(CRC_H)
        Z25 = Zmienne_publiczne.Dec_Hex(CRC_L)
        'REFRESH REQUEST

        Me.Refresh()
        ' Each hex pair becomes one character. Bytes above 7F go through the ANSI code page in Chr
        ' and again in Encoding.Default below, so they only reach the wire unchanged when both
        ' use the same code page.
        I_temper = Chr(Zmienne_publiczne.Hex_Dec(Z1)) & Chr(Zmienne_publiczne.Hex_Dec(Z2)) & Chr(Zmienne_publiczne.Hex_Dec(Z3)) & Chr(Zmienne_publiczne.Hex_Dec(Z4)) & Chr(Zmienne_publiczne.Hex_Dec(Z5)) & Chr(Zmienne_publiczne.Hex_Dec(Z6)) & Chr(Zmienne_publiczne.Hex_Dec(Z7)) & Chr(Zmienne_publiczne.Hex_Dec(Z8)) & Chr(Zmienne_publiczne.Hex_Dec(Z9)) & Chr(Zmienne_publiczne.Hex_Dec(Z10)) & Chr(Zmienne_publiczne.Hex_Dec(Z11)) & Chr(Zmienne_publiczne.Hex_Dec(Z12)) & Chr(Zmienne_publiczne.Hex_Dec(Z13)) & Chr(Zmienne_publiczne.Hex_Dec(Z14)) & Chr(Zmienne_publiczne.Hex_Dec(Z15)) & Chr(Zmienne_publiczne.Hex_Dec(Z16)) & Chr(Zmienne_publiczne.Hex_Dec(Z17)) & Chr(Zmienne_publiczne.Hex_Dec(Z18)) & Chr(Zmienne_publiczne.Hex_Dec(Z19)) & Chr(Zmienne_publiczne.Hex_Dec(Z20)) & Chr(Zmienne_publiczne.Hex_Dec(Z21)) & Chr(Zmienne_publiczne.Hex_Dec(Z22)) & Chr(Zmienne_publiczne.Hex_Dec(Z23)) & Chr(Zmienne_publiczne.Hex_Dec(Z24)) & Chr(Zmienne_publiczne.Hex_Dec(Z25))
        ' Przyszlo_LAN is emptied before the receive thread starts and before the send, so only
        ' text arriving after this point can end the wait.
        Przyszlo_LAN = ""
        Adr = New System.Net.IPEndPoint(System.Net.IPAddress.Parse(tempIP.Text), CInt(tempPort.Text))
        ' A new thread is started on every try. As a background thread, it does not keep the
        ' program running after the form closes.
        NowyWatek = New System.Threading.Thread(AddressOf Receivedata)
        NowyWatek.IsBackground = True
        NowyWatek.Start()
        Dane = System.Text.Encoding.Default.GetBytes(I_temper)
        Client.Send(Dane, Dane.Length, Adr)
        If Err.Number <> 0 Then MsgBox("błąd - proszę powtórzyć", MsgBoxStyle.Critical, "Zalvanix") : txtTemperatura.Text = "błąd - proszę powtórzyć" : Exit Sub
        CzasStart = DateAndTime.Timer
        ' DateAndTime.Timer counts seconds since midnight, so the wait ends after two seconds or
        ' when the timer jumps back by more than a second. For example, with a start of 86399.5
        ' and a next reading of 0.3, the first test 86401.5 <= 0.3 fails, but 0.3 <= 86398.5
        ' holds, so the loop ends. DoEvents keeps the form responsive while it waits.
        Do Until CzasStart + 2 <= DateAndTime.Timer Or DateAndTime.Timer <= CzasStart - 1
            Application.DoEvents()
            ' More than 24 characters means at least one full 25-byte reply. Only the first 25 are
            ' read. Text that does not start with EB keeps the loop waiting until the timeout.
            If Len(Przyszlo_LAN) > 24 Then
                If Hex(Asc(Mid(Przyszlo_LAN, 1, 1))) = "EB" Then
                    ' Each character code becomes hex text for the CRC string and the state
                    ' checks, and then a number again in Od1 to Od25. Asc goes through the ANSI
                    ' code page, just as the request was encoded.
                    Od1A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 1, 1)))
                    Od2A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 2, 1)))
                    Od3A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 3, 1)))
                    Od4A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 4, 1)))
                    Od5A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 5, 1)))
                    Od6A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 6, 1)))
                    Od7A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 7, 1)))
                    Od8A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 8, 1)))
                    Od9A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 9, 1)))
                    Od10A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 10, 1)))
                    Od11A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 11, 1)))
                    Od12A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 12, 1)))
                    Od13A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 13, 1)))
                    Od14A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 14, 1)))
                    Od15A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 15, 1)))
                    Od16A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 16, 1)))
                    Od17A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 17, 1)))
                    Od18A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 18, 1)))
                    Od19A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 19, 1)))
                    Od20A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 20, 1)))
                    Od21A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 21, 1)))
                    Od22A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 22, 1)))
                    Od23A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 23, 1)))
                    Od24A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 24, 1)))
                    Od25A = Zmienne_publiczne.Dec_Hex(Asc(Mid(Przyszlo_LAN, 25, 1)))

                    Od1 = Zmienne_publiczne.Hex_Dec(Od1A)
                    Od2 = Zmienne_publiczne.Hex_Dec(Od2A)
                    Od3 = Zmienne_publiczne.Hex_Dec(Od3A)
                    Od4 = Zmienne_publiczne.Hex_Dec(Od4A)
                    Od5 = Zmienne_publiczne.Hex_Dec(Od5A)
                    Od6 = Zmienne_publiczne.Hex_Dec(Od6A)
                    Od7 = Zmienne_publiczne.Hex_Dec(Od7A)
                    Od8 = Zmienne_publiczne.Hex_Dec(Od8A)
                    Od9 = Zmienne_publiczne.Hex_Dec(Od9A)
                    Od10 = Zmienne_publiczne.Hex_Dec(Od10A)
                    Od11 = Zmienne_publiczne.Hex_Dec(Od11A)
                    Od12 = Zmienne_publiczne.Hex_Dec(Od12A)
                    Od13 = Zmienne_publiczne.Hex_Dec(Od13A)
                    Od14 = Zmienne_publiczne.Hex_Dec(Od14A)
                    Od15 = Zmienne_publiczne.Hex_Dec(Od15A)
                    Od16 = Zmienne_publiczne.Hex_Dec(Od16A)
                    Od17 = Zmienne_publiczne.Hex_Dec(Od17A)
                    Od18 = Zmienne_publiczne.Hex_Dec(Od18A)
                    Od19 = Zmienne_publiczne.Hex_Dec(Od19A)
                    Od20 = Zmienne_publiczne.Hex_Dec(Od20A)
                    Od21 = Zmienne_publiczne.Hex_Dec(Od21A)
                    Od22 = Zmienne_publiczne.Hex_Dec(Od22A)
                    Od23 = Zmienne_publiczne.Hex_Dec(Od23A)
                    Od24 = Zmienne_publiczne.Hex_Dec(Od24A)
                    Od25 = Zmienne_publiczne.Hex_Dec(Od25A)

                    'C54D SUMA CRC , CO ODESLALA STACJA DOLACZAMY DO NIEGO "0000"
                    LiczbaCCITTdoPoliczenia = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A & Od21A & Od22A & Od23A & "0000"

                    LICZENIE_CCITT_ZALVANIX()
                    ' The wait ends at the first reply led by EB, even if its CRC then fails. In
                    ' that case the whole try is repeated.
                    Exit Do
                End If
            End If
        Loop
SPRAWDZENIE_CRC_temper:
        ' On a match the result is shown. Otherwise the frame is sent again, or after the last try
        ' the error is shown.
        If Od24A & Od25A = Zmienne_publiczne.Dec_Hex(CRC_H) & Zmienne_publiczne.Dec_Hex(CRC_L) Then
            'OK, CRC PODANE PRZEZ STACJĘ JEST OK
            GoTo WYNIK_temper
        Else

            ' Liczba reaches 0 only after four retries. Failed tries 1 to 4 set Liczba to 3, 2, 1
            ' and 0 and the bar to 1, 2, 3 and 4. A fifth failure shows the error.
            If Liczba = 0 Then
                'PRZEKROCZONO CZAS ZA KTÓRY STACJA MA ODESŁAĆ KOMPLET 25 BAJTÓW
                Tasma.Value = 0 : MsgBox("błąd - proszę powtórzyć", MsgBoxStyle.Critical, "Zalvanix") : txtTemperatura.Text = "błąd - proszę powtórzyć"
                GoTo KONIEC_temper
            Else
                Liczba = Liczba - 1
                Tasma.Value = Tasma.Maximum - Liczba
                ' This is the form's Sleep, taking milliseconds. It blocks the form for half a
                ' second between tries.
                Sleep(500)
                GoTo T1_temper
            End If
        End If


WYNIK_temper:

        ' This point is reached only after a good CRC; when the retries run out, the error is
        ' shown above instead.
        Tasma.Value = 0
        ' Byte 6 gives the window state (33 open, 00 closed) and byte 11 the regulation state (AA
        ' on, EE off). The temperature shown is Od5A, the hex text of byte 5, not the number Od5.
        If Od6A = "33" And Od11A = "AA" Then
            MsgBox("temperatura: " & Od5A & "   -   okno otwarte" & _
                   "   -   włączona regulacja temperatury", MsgBoxStyle.Information, "Zalvanix")
            txtTemperatura.Text = "temperatura: " & Od5A & "   -   okno otwarte" & _
                   "   -   włączona regulacja temperatury"
            GoTo KONIEC_temper
        End If

        If Od6A = "33" And Od11A = "EE" Then
            MsgBox("temperatura: " & Od5A & "   -   okno otwarte" & _
                   "   -   wyłączona regulacja temperatury", MsgBoxStyle.Information, "Zalvanix")
            txtTemperatura.Text = "temperatura: " & Od5A & "   -   okno otwarte" & _
                    "   -   wyłączona regulacja temperatury"
            GoTo KONIEC_temper
        End If

        If Od6A = "00" And Od11A = "AA" Then
            MsgBox("temperatura: " & Od5A & "   -   okno zamknięte" & _
                   "   -   włączona regulacja temperatury", MsgBoxStyle.Information, "Zalvanix")
            txtTemperatura.Text = "temperatura: " & Od5A & "   -   okno zamknięte" & _
                    "   -   włączona regulacja temperatury"
            GoTo KONIEC_temper
        End If

        If Od6A = "00" And Od11A = "EE" Then
            MsgBox("temperatura: " & Od5A & "   -   okno zamknięte" & _
                   "   -   wyłączona regulacja temperatury", MsgBoxStyle.Information, "Zalvanix")
            txtTemperatura.Text = "temperatura: " & Od5A & "   -   okno zamknięte" & _
                    "   -   wyłączona regulacja temperatury"
            GoTo KONIEC_temper
        End If
' Any other pair of values in bytes 6 and 11 matches none of the four cases. Then nothing is
' shown, and txtTemperatura stays empty as it was cleared at the start.
KONIEC_temper:
    End If
End Sub
End Class
