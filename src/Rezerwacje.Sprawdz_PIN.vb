' Asks a door controller over UDP whether a PIN is stored for one passage, and reports in message
' boxes whether that PIN opens the passage now. The click handler builds a 25-byte request from
' the form's dates, hours, PIN, passage number and group. It seals the request with a checksum
' from LICZENIE_CCITT_ZALVANIX, which is fed through the shared LiczbaCCITTdoPoliczenia field and
' read back from CRC_H and CRC_L. It sends the request from a freshly bound UdpClient after
' starting a background thread on Receivedata. It then polls the shared Przyszlo_LAN string for a
' reply, splits it into the Od and OdA fields and checks that reply's checksum the same way. After
' at most two attempts, a verified reply is compared against the typed PIN and the current hour.
Imports System.Data.OleDb
Imports System.Text
Imports System.Data.SqlClient
Imports System.IO.Ports
Imports ADODB
Imports System.Threading
Imports System.Net.Sockets
Imports System.Net
Imports System.Xml.XPath

Partial Public Class Rezerwacje
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checks whether the PIN typed on the form is stored in the door controller, and whether the
    ''' stored validity period covers the current hour. Only the dates and doba hours, port and IP
    ''' are checked before sending.
    ''' </summary>
    Private Sub Klawisz_sprawdz_PIN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_sprawdz_PIN.Click
        ' Runtime errors do not stop the handler; each failing statement is skipped, and only the
        ' check after Send reads Err.
        On Error Resume Next

        ' Only lengths are checked here. The date fields are later read by position as characters
        ' 3-4, 6-7 and 9-10, which suits text laid out as yyyy-MM-dd.
        If Len(Rezerwacja_OD.Text) < 5 Or Len(Rezerwacja_DO.Text) < 5 Or Len(txtDobaOD.Text) < 1 Or Len(txtDobaDO.Text) < 1 Then
            MsgBox("proszę wskazać pierwszy dzień rezerwacji", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If
        If Len(texPort.Text) < 1 Then
            MsgBox("nie został określony port", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If

        If Len(texIP.Text) < 1 Then
            MsgBox("nie został określony adres IP", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If

        Dim GrupaPrzejsc As String = ""

        ' Each group number 00 to 07 selects a pattern with just bit n set, counted from the
        ' right, so 00 gives 00000001 and 03 gives 00001000. Any other text leaves GrupaPrzejsc
        ' empty.
        If texGS.Text = "00" Then
            GrupaPrzejsc = Przeksztalcenie_Bity_na_Hex("00000001")
        Else
            If texGS.Text = "01" Then
                GrupaPrzejsc = Przeksztalcenie_Bity_na_Hex("00000010")
            Else
                If texGS.Text = "02" Then
                    GrupaPrzejsc = Przeksztalcenie_Bity_na_Hex("00000100")
                Else
                    If texGS.Text = "03" Then
                        GrupaPrzejsc = Przeksztalcenie_Bity_na_Hex("00001000")
                    Else
                        If texGS.Text = "04" Then
                            GrupaPrzejsc = Przeksztalcenie_Bity_na_Hex("00010000")
                        Else
                            If texGS.Text = "05" Then
                                GrupaPrzejsc = Przeksztalcenie_Bity_na_Hex("00100000")
                            Else
                                If texGS.Text = "06" Then
                                    GrupaPrzejsc = Przeksztalcenie_Bity_na_Hex("01000000")
                                Else
                                    If texGS.Text = "07" Then
                                        GrupaPrzejsc = Przeksztalcenie_Bity_na_Hex("10000000")
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

        Dim sendBytes As [Byte]()


        ' Closing the shared Client first releases any socket it held, so the new UdpClient can
        ' bind to the local port taken from texPort.
        Client.Close()

        Client = New UdpClient(CInt(texPort.Text))

        ' licznik starts at 1 and is tested before it is decremented, so the request is sent at
        ' most twice before the failure message.
        Dim licznik As Integer

        licznik = 1

        Do

            ' All reply fields are reset on every attempt, so values from an earlier attempt
            ' cannot be read as this attempt's reply.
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

            ' Request layout, one byte per variable in this order: three fixed header bytes,
            ' passage number, end year, month, day and hour, two PIN bytes, group mask, start
            ' year, month, day and hour, then ten reserve bytes whose last two carry the checksum.
            Dim Start1 As String = "EB"
            Dim Start2 As String = "BB"
            Dim DlugoscCalegoPakietu As String = "6A"
            ' Only the passage number is converted from decimal text by Dec_Hex, so it is sent as
            ' its numeric value rather than as typed digits.
            Dim NrKtory As String = Zmienne_publiczne.Dec_Hex(texKtora.Text)
            ' Date, hour and PIN text goes in unconverted and is later read by Hex_Dec as hex, so
            ' the digits travel as typed: PIN 1234 becomes bytes 0x12 and 0x34, and day 15 becomes
            ' 0x15.
            Dim DataDo_R As String = Mid(Rezerwacja_DO.Text, 3, 2)
            Dim DataDo_M As String = Mid(Rezerwacja_DO.Text, 6, 2)
            Dim DataDo_D As String = Mid(Rezerwacja_DO.Text, 9, 2)
            Dim DobaUprawnien_hh As String = txtDobaDO.Text
            Dim PIN_para1 As String = Mid(Rezerwacja_Kod_PIN.Text, 1, 2)
            Dim PIN_para2 As String = Mid(Rezerwacja_Kod_PIN.Text, 3, 2)
            Dim GrupaPrzejsc1 As String = GrupaPrzejsc
            Dim DataOd_R As String = Mid(Rezerwacja_OD.Text, 3, 2)
            Dim DataOd_M As String = Mid(Rezerwacja_OD.Text, 6, 2)
            Dim DataOd_D As String = Mid(Rezerwacja_OD.Text, 9, 2)
            Dim DobaUprawnien_OD_hh As String = txtDobaOD.Text
            Dim Rezerwa1 As String = "00"
            Dim Rezerwa2 As String = "00"
            Dim Rezerwa3 As String = "00"
            Dim Rezerwa4 As String = "00"
            Dim Rezerwa5 As String = "00"
            Dim Rezerwa6 As String = "00"
            Dim Rezerwa7 As String = "00"
            Dim Rezerwa8 As String = "00"
            Dim Rezerwa9 As String = "00"
            Dim Rezerwa10 As String = "00"

            ' The checksum is taken over the hex text of all 25 bytes while the last two are still
            ' 00. CRC_H and CRC_L, read back after the call, then replace those two bytes; the
            ' reply is checked the same way below.
            LiczbaCCITTdoPoliczenia = Start1 & Start2 & DlugoscCalegoPakietu & NrKtory & DataDo_R & DataDo_M & DataDo_D & DobaUprawnien_hh & PIN_para1 & PIN_para2 & GrupaPrzejsc1 & DataOd_R & DataOd_M & DataOd_D & DobaUprawnien_OD_hh & Rezerwa1 & Rezerwa2 & Rezerwa3 & Rezerwa4 & Rezerwa5 & Rezerwa6 & Rezerwa7 & Rezerwa8 & Rezerwa9 & Rezerwa10

            LICZENIE_CCITT_ZALVANIX()
            Rezerwa9 = Zmienne_publiczne.Dec_Hex(CRC_H)
            Rezerwa10 = Zmienne_publiczne.Dec_Hex(CRC_L)


            Refresh()

            ' Each Chr carries one packet value, and Encoding.Default turns the string into the
            ' byte array in the same field order used for the checksum.
            sendBytes = Encoding.Default.GetBytes(Chr(Zmienne_publiczne.Hex_Dec(Start1)) & Chr(Zmienne_publiczne.Hex_Dec(Start2)) & Chr(Zmienne_publiczne.Hex_Dec(DlugoscCalegoPakietu)) & Chr(Zmienne_publiczne.Hex_Dec(NrKtory)) & Chr(Zmienne_publiczne.Hex_Dec(DataDo_R)) & Chr(Zmienne_publiczne.Hex_Dec(DataDo_M)) & Chr(Zmienne_publiczne.Hex_Dec(DataDo_D)) & Chr(Zmienne_publiczne.Hex_Dec(DobaUprawnien_hh)) & Chr(Zmienne_publiczne.Hex_Dec(PIN_para1)) & Chr(Zmienne_publiczne.Hex_Dec(PIN_para2)) & Chr(Zmienne_publiczne.Hex_Dec(GrupaPrzejsc1)) & Chr(Zmienne_publiczne.Hex_Dec(DataOd_R)) & Chr(Zmienne_publiczne.Hex_Dec(DataOd_M)) & Chr(Zmienne_publiczne.Hex_Dec(DataOd_D)) & Chr(Zmienne_publiczne.Hex_Dec(DobaUprawnien_OD_hh)) & Chr(Zmienne_publiczne.Hex_Dec(Rezerwa1)) & Chr(Zmienne_publiczne.Hex_Dec(Rezerwa2)) & Chr(Zmienne_publiczne.Hex_Dec(Rezerwa3)) & Chr(Zmienne_publiczne.Hex_Dec(Rezerwa4)) & Chr(Zmienne_publiczne.Hex_Dec(Rezerwa5)) & Chr(Zmienne_publiczne.Hex_Dec(Rezerwa6)) & Chr(Zmienne_publiczne.Hex_Dec(Rezerwa7)) & Chr(Zmienne_publiczne.Hex_Dec(Rezerwa8)) & Chr(Zmienne_publiczne.Hex_Dec(Rezerwa9)) & Chr(Zmienne_publiczne.Hex_Dec(Rezerwa10)))

            ' Przyszlo_LAN is cleared before the receiving thread starts, so the wait loop sees
            ' only text that arrives after this point; this method never fills it itself.
            Przyszlo_LAN = ""

            ' Clearing Err here means the check after Send reports only errors from building the
            ' endpoint, starting the thread or sending, not errors skipped earlier.
            Err.Clear()
            Dim ipEndPoint As New IPEndPoint(IPAddress.Parse(texIP.Text), CInt(texPort.Text))

            ' A new background thread is started on every attempt, before Send, and it does not
            ' keep the application alive on exit.
            Dim myThread As New Thread(AddressOf Receivedata)
            myThread.IsBackground = True
            myThread.Start()

            Client.Send(sendBytes, sendBytes.Length, ipEndPoint)
            If Err.Number <> 0 Then MsgBox("polecenie nie zostało wykonane", MsgBoxStyle.Critical, "Zalvanix") : Exit Sub

            ' Timer counts seconds since midnight and CInt rounds, so the wait lasts 2.5 to 3.5 s.
            ' At 100.4, CzasStart is 100 and the loop runs until 103; at 100.6, it is 101 and the
            ' loop runs until 104. The second condition ends the wait if Timer wraps to 0 at
            ' midnight.
            CzasStart = CInt(DateAndTime.Timer)
            Do While (CzasStart + 3) > DateAndTime.Timer And DateAndTime.Timer > CzasStart - 1
                ' DoEvents keeps the form processing messages while this loop polls the shared
                ' reply string.
                Application.DoEvents()


                ' A reply needs at least 25 characters starting with 0xEB; Hex returns upper case,
                ' so the comparison with EB can match.
                If Len(Przyszlo_LAN) > 24 Then
                    If Hex(Asc(Mid(Przyszlo_LAN, 1, 1))) = "EB" Then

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


                        ' As on the sending side, bytes 24 and 25 are replaced by 0000 before the
                        ' checksum, and the result is compared with them after the wait ends.
                        LiczbaCCITTdoPoliczenia = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A & Od21A & Od22A & Od23A & "0000"

                        LICZENIE_CCITT_ZALVANIX()
                        Exit Do
                    End If
                End If
            Loop

            Refresh()

            ' A match with the reply's last two bytes is the only way out of the retry loop other
            ' than Exit Sub, so all code after the loop works on a verified reply. With no reply,
            ' Od24A and Od25A stay empty from the reset.
            If (Od24A & Od25A) = Zmienne_publiczne.Dec_Hex(CRC_H) & Zmienne_publiczne.Dec_Hex(CRC_L) Then
                Exit Do
            End If

            ' Trace: after a failed first attempt, licznik drops from 1 to 0 and a 500 ms pause
            ' follows; a second failure then finds licznik = 0 and reports failure.
            If licznik = 0 Then
                MsgBox("polecenie nie zostało wykonane", MsgBoxStyle.Critical, "Zalvanix") : Exit Sub
            End If

            licznik = licznik - 1

            Sleep(500)
        Loop

        ' The reply carries each field one byte later than the request: end date and hour in bytes
        ' 6-9, PIN in 10-11, start date and hour in 13-16. The PIN matches only if its two bytes
        ' print as the four digits typed.
        If (Od10A & Od11A) = Rezerwacja_Kod_PIN.Text Then


            ' Adding 100 and taking two digits zero-pads the value, so month 3 gives "03". This
            ' makes yyyyMMddHH strings of equal length compare in time order. "20" supplies the
            ' century the controller omits. The start hour counts as valid, the end hour does not.
            If (CStr(Now.Year) & Mid(CStr(Now.Month + 100), 2, 2) & Mid(CStr(Now.Day + 100), 2, 2) & Mid(CStr(Now.Hour + 100), 2, 2) >= "20" & Od13A & Od14A & Od15A & Od16A) And (CStr(Now.Year) & Mid(CStr(Now.Month + 100), 2, 2) & Mid(CStr(Now.Day + 100), 2, 2) & Mid(CStr(Now.Hour + 100), 2, 2) < "20" & Od6A & Od7A & Od8A & Od9A) Then
                MsgBox("PIN teraz otwiera przejście", MsgBoxStyle.Information, "Zalvanix")
            Else
                ' The stored range is shown with 20 prefixed to the two-digit years and with the
                ' hours as whole hours.
                MsgBox("PIN teraz nie otwiera przejścia" & vbCrLf & "otwiera:" & vbCrLf & vbCrLf & "od  20" & Od13A & "-" & Od14A & "-" & Od15A & " godz: " & Od16A & ":00" & vbCrLf & "do  20" & Od6A & "-" & Od7A & "-" & Od8A & " godz: " & Od9A & ":00", MsgBoxStyle.Critical, "Zalvanix")
            End If

        Else
            MsgBox("PIN nie jest wpisany do pamięci dla tego przejścia", MsgBoxStyle.Critical, "Zalvanix")

        End If


    End Sub
End Class
