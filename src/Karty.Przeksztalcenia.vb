' Part of the Karty form: string helpers that turn one- or two-character hex text into numbers or
' eight-character bit strings and back, a 16-bit checksum routine, a handler that clears the card
' entry fields, and a handler that walks the hotelgate table. The checksum routine reads its input
' from LiczbaCCITTdoPoliczenia and leaves its result in CRC_H and CRC_L, using Hex_Dec to turn
' each pair of hex characters into a byte. The table walk fills Ktora, AdresBR and PortBR for each
' row before it calls Ustawianie_czasu.
Imports ADODB 'Dla starej wersji bazy!!!!!!
Imports System.IO.Ports
Partial Public Class Karty
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Turns one or two uppercase hex characters into 0-255, and a longer string uses only its
    ''' first two. Letters are replaced by their values as text and digits stay text, and the
    ''' multiply converts both, so "1F" gives 1*16+15 = 31. A lowercase or other non-hex character
    ''' makes the arithmetic or assignment fail, and under On Error Resume Next the result then
    ''' stays 0.
    ''' </summary>
    Function Hex_Dec(ByVal Znak)
        Dim pom0 As Int16
        Dim pom1, pom2 As String
        On Error Resume Next
        pom0 = 0
        If Len(Znak) > 1 Then
            'znak dwucyfrowy
            pom1 = Mid(Znak, 1, 1)
            If pom1 = "A" Then
                pom1 = 10
            ElseIf pom1 = "B" Then
                pom1 = 11
            ElseIf pom1 = "C" Then
                pom1 = 12
            ElseIf pom1 = "D" Then
                pom1 = 13
            ElseIf pom1 = "E" Then
                pom1 = 14
            ElseIf pom1 = "F" Then
                pom1 = 15
            End If

            pom2 = Mid(Znak, 2, 1)
            If pom2 = "A" Then
                pom2 = 10
            ElseIf pom2 = "B" Then
                pom2 = 11
            ElseIf pom2 = "C" Then
                pom2 = 12
            ElseIf pom2 = "D" Then
                pom2 = 13
            ElseIf pom2 = "E" Then
                pom2 = 14
            ElseIf pom2 = "F" Then
                pom2 = 15
            End If
            pom0 = pom1 * 16 + pom2
        ElseIf Len(Znak) = 1 Then
            pom2 = Znak
            If pom2 = "A" Then
                pom2 = 10
            ElseIf pom2 = "B" Then
                pom2 = 11
            ElseIf pom2 = "C" Then
                pom2 = 12
            ElseIf pom2 = "D" Then
                pom2 = 13
            ElseIf pom2 = "E" Then
                pom2 = 14
            ElseIf pom2 = "F" Then
                pom2 = 15
            End If
            pom0 = pom2
        ElseIf Len(Znak) = 0 Then
            pom0 = 0
        End If
        Hex_Dec = pom0
    End Function

''' <summary>
''' Returns the form to its blank state: both buttons are enabled again and every card and gate text
''' box is emptied before Wpisz_nazwy_przejsc is called.
''' </summary>
Private Sub Klawisz_Wyczysc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Wyczysc.Click
    Klawisz_Sprawdz_karte.Enabled = True
    Klawisz_Nowa_pozycja.Enabled = True
    edycjaNazwisko.Text = ""
    edycjaNumerKarty.Text = ""
    txtAutonumer.Text = ""
    txtKarta.Text = ""
    txtKtora.Text = ""
    txtGS.Text = ""
    txtIP.Text = ""
    txtPort.Text = ""
    Call Wpisz_nazwy_przejsc()

    ' A white selection colour hides the highlighted row in both grids, and single-row selection
    ' is then enforced.
    Tabela_Karty.RowsDefaultCellStyle.SelectionBackColor = Color.White
    txtAutonumer.Text = ""
    Tabela_Przejscia.RowsDefaultCellStyle.SelectionBackColor = Color.White
    Me.Refresh()
    Tabela_Karty.MultiSelect = False
    Tabela_Przejscia.MultiSelect = False
End Sub

''' <summary>
''' Computes a 16-bit checksum over LiczbaCCITTdoPoliczenia, read as hex pairs, starting from CRC_H
''' = CRC_L = 255. Each byte is fed most significant bit first. For each bit the pair is shifted
''' left as one 16-bit value, with the top bit of CRC_L carried into CRC_H.
''' </summary>
Private Sub LICZENIE_CCITT_ELARM()
    Dim pom5 As String
    Dim dl_LiczbaCCITTdoPoliczenia As Integer
    Dim x, k As Int16
    On Error Resume Next
    CRC_H = 255
    CRC_L = 255

    pom5 = ""
    dl_LiczbaCCITTdoPoliczenia = Len(LiczbaCCITTdoPoliczenia)
    x = 1
    Do
        pom5 = Mid(LiczbaCCITTdoPoliczenia, x, 2)
        pom5 = Hex_Dec(pom5)
        k = 8
        While k > 0
            ' When the top bit of CRC_H is set, both halves are XORed with fixed values before the
            ' shift and the incoming data bit is inverted: a data bit of 1 shifts in 0, and a data
            ' bit of 0 shifts in 1.
            If (CRC_H > 127) Then
                CRC_H = CRC_H Xor 136
                CRC_L = CRC_L Xor 16
                If (CRC_L > 127) Then
                    ' Multiply binds before Mod, so this is (CRC_H*2) Mod 256, a left shift that
                    ' drops bit 7.
                    CRC_H = CRC_H * 2 Mod 256
                    CRC_H = CRC_H + 1
                Else
                    CRC_H = CRC_H * 2 Mod 256
                End If
                If (pom5 > 127) Then
                    CRC_L = CRC_L * 2 Mod 256
                Else
                    CRC_L = CRC_L * 2 Mod 256
                    CRC_L = CRC_L + 1
                End If
            Else
                CRC_H = CRC_H Xor 0
                CRC_L = CRC_L Xor 0
                If (CRC_L > 127) Then
                    CRC_H = CRC_H * 2 Mod 256
                    CRC_H = CRC_H + 1
                Else
                    CRC_H = CRC_H * 2 Mod 256
                End If
                ' Otherwise the data bit is shifted into CRC_L unchanged.
                If (pom5 > 127) Then
                    CRC_L = CRC_L * 2 Mod 256
                    CRC_L = CRC_L + 1
                Else
                    CRC_L = CRC_L * 2 Mod 256
                End If
            End If
            ' Moves the next data bit into bit 7 for the following pass, and after 8 passes pom5
            ' is 0.
            pom5 = pom5 * 2 Mod 256
            k = k - 1
        End While
        ' Steps two characters per byte. The test comes after the body, so an empty string still
        ' runs once. A 4-character string processes x = 1 and 3 and stops at 5, and a trailing odd
        ' character is read as a single hex digit.
        x = x + 2
    Loop While x < dl_LiczbaCCITTdoPoliczenia
End Sub

''' <summary>
''' Turns a hex byte into eight '0'/'1' characters, most significant first, so "A5" gives
''' "10100101". Input is padded on the left to two characters, so "" and "7" become "00" and "07".
''' Only digits and uppercase A-F are recognised.
''' </summary>
Function Przeksztalcenie_Hex_na_Bity(ByVal Bajt)
    Dim Bity As String
    On Error Resume Next
    Bity = "00000000"
    If Len(Bajt) = 0 Then
        Bajt = "00"
    ElseIf Len(Bajt) = 1 Then
        Bajt = "0" & Bajt
    End If
    If Mid(Bajt, 1, 1) = "0" Then
        Bity = "0000"
    ElseIf Mid(Bajt, 1, 1) = "1" Then
        Bity = "0001"
    ElseIf Mid(Bajt, 1, 1) = "2" Then
        Bity = "0010"
    ElseIf Mid(Bajt, 1, 1) = "3" Then
        Bity = "0011"
    ElseIf Mid(Bajt, 1, 1) = "4" Then
        Bity = "0100"
    ElseIf Mid(Bajt, 1, 1) = "5" Then
        Bity = "0101"
    ElseIf Mid(Bajt, 1, 1) = "6" Then
        Bity = "0110"
    ElseIf Mid(Bajt, 1, 1) = "7" Then
        Bity = "0111"
    ElseIf Mid(Bajt, 1, 1) = "8" Then
        Bity = "1000"
    ElseIf Mid(Bajt, 1, 1) = "9" Then
        Bity = "1001"
    ElseIf Mid(Bajt, 1, 1) = "A" Then
        Bity = "1010"
    ElseIf Mid(Bajt, 1, 1) = "B" Then
        Bity = "1011"
    ElseIf Mid(Bajt, 1, 1) = "C" Then
        Bity = "1100"
    ElseIf Mid(Bajt, 1, 1) = "D" Then
        Bity = "1101"
    ElseIf Mid(Bajt, 1, 1) = "E" Then
        Bity = "1110"
    ElseIf Mid(Bajt, 1, 1) = "F" Then
        Bity = "1111"
    End If

    If Mid(Bajt, 2, 1) = "0" Then
        Bity = Bity & "0000"
    ElseIf Mid(Bajt, 2, 1) = "1" Then
        Bity = Bity & "0001"
    ElseIf Mid(Bajt, 2, 1) = "2" Then
        Bity = Bity & "0010"
    ElseIf Mid(Bajt, 2, 1) = "3" Then
        Bity = Bity & "0011"
    ElseIf Mid(Bajt, 2, 1) = "4" Then
        Bity = Bity & "0100"
    ElseIf Mid(Bajt, 2, 1) = "5" Then
        Bity = Bity & "0101"
    ElseIf Mid(Bajt, 2, 1) = "6" Then
        Bity = Bity & "0110"
    ElseIf Mid(Bajt, 2, 1) = "7" Then
        Bity = Bity & "0111"
    ElseIf Mid(Bajt, 2, 1) = "8" Then
        Bity = Bity & "1000"
    ElseIf Mid(Bajt, 2, 1) = "9" Then
        Bity = Bity & "1001"
    ElseIf Mid(Bajt, 2, 1) = "A" Then
        Bity = Bity & "1010"
    ElseIf Mid(Bajt, 2, 1) = "B" Then
        Bity = Bity & "1011"
    ElseIf Mid(Bajt, 2, 1) = "C" Then
        Bity = Bity & "1100"
    ElseIf Mid(Bajt, 2, 1) = "D" Then
        Bity = Bity & "1101"
    ElseIf Mid(Bajt, 2, 1) = "E" Then
        Bity = Bity & "1110"
    ElseIf Mid(Bajt, 2, 1) = "F" Then
        Bity = Bity & "1111"
    End If
    Przeksztalcenie_Hex_na_Bity = Bity
End Function

''' <summary>
''' Reverses Przeksztalcenie_Hex_na_Bity: position 1 weighs 128 and position 8 weighs 1, so
''' "10100101" sums to 128+32+4+1 = 165 and returns "A5". Any character other than "1", and any
''' missing position of a short string, counts as 0.
''' </summary>
Function Przeksztalcenie_Bity_na_Hex(ByVal Bity)
    Dim Bajt As String
    Dim dziesietnie As Integer
    Bajt = "00"
    dziesietnie = 0
    ' odczyt bitow zwykly
    If Mid(Bity, 8, 1) = "1" Then dziesietnie = dziesietnie + 1
    If Mid(Bity, 7, 1) = "1" Then dziesietnie = dziesietnie + 2
    If Mid(Bity, 6, 1) = "1" Then dziesietnie = dziesietnie + 4
    If Mid(Bity, 5, 1) = "1" Then dziesietnie = dziesietnie + 8
    If Mid(Bity, 4, 1) = "1" Then dziesietnie = dziesietnie + 16
    If Mid(Bity, 3, 1) = "1" Then dziesietnie = dziesietnie + 32
    If Mid(Bity, 2, 1) = "1" Then dziesietnie = dziesietnie + 64
    If Mid(Bity, 1, 1) = "1" Then dziesietnie = dziesietnie + 128
    Bajt = Hex(dziesietnie)
    ' Hex gives a single digit below 16, so it is padded to return two characters, for example 5
    ' gives "05".
    If Len(Bajt) < 2 Then Bajt = "0" & Bajt
    Przeksztalcenie_Bity_na_Hex = Bajt
End Function

''' <summary>
''' Walks hotelgate rows by Num = 0, 1, 2, ... and calls Ustawianie_czasu once per row, with that
''' row's address and port in AdresBR and PortBR. It stops at the first Num that does not match
''' exactly one row, or on a database error after showing a message.
''' </summary>
Private Sub Klawisz_testowanie_polaczenia_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Klawisz_testowanie_polaczenia.Click

    On Error Resume Next
    txt_Test_Polaczenia.BackColor = Color.White
    txt_Test_Polaczenia.Text = "proszę czekać"
    Me.Refresh()

    Ktora = 0
    Dim czyKoniecPrzejsc As String
    czyKoniecPrzejsc = "NIE"
Start:
    Sleep(500)
    AdresBR = ""
    PortBR = ""
    Dim sql As String
    ' LIKE with no wildcard in the value acts as an equality test on Num.
    sql = "SELECT * FROM hotelgate WHERE [Num] LIKE '" & Ktora & "' "
    Dim MyConnection As ADODB.Connection
    Dim Myrecordset As ADODB.Recordset
    MyConnection = New ADODB.Connection
    ' Only this lookup's own errors count below, not those of the previous clock setting.
    Err.Clear()
    MyConnection.Open(string_bazy)
    Myrecordset = New ADODB.Recordset
    Myrecordset.ActiveConnection = MyConnection
    ' A static cursor is opened so RecordCount gives the actual row count for the check below.
    Myrecordset.Open(sql, MyConnection, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
    If Err.Number <> 0 Then MsgBox("Brak dostępu do bazy danych", MsgBoxStyle.Critical, "Zalvanix") : Exit Sub
    If Myrecordset.RecordCount = 1 Then
        AdresBR = Myrecordset.Fields("Adres").Value
        PortBR = Myrecordset.Fields("Port").Value
    Else
        czyKoniecPrzejsc = "TAK"
    End If
    ' Recordset and connection are closed before Ustawianie_czasu runs, so each pass opens its own
    ' connection.
    Myrecordset.Close()
    MyConnection.Close()
    If czyKoniecPrzejsc = "TAK" Then Exit Sub
    Sleep(500)

    Call Ustawianie_czasu()

    ' Advances to the next gate number, and because Ktora is a form field, its last value remains
    ' after the walk ends.
    Ktora = Ktora + 1
    GoTo Start

End Sub '! Test polaczenia z przejsciem
End Class
