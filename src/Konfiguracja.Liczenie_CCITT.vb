' Computes a 16-bit checksum over a 16-byte control block and keeps it in the class fields CRC_H
' and CRC_L. Two variants exist: one builds hex text from the numeric fields S1–S16, the other
' takes ready hex text from Od1A–Od16A, and both then run the same bit-by-bit loop. A timer steps
' a progress bar and reports completion when it fills. Another routine adds a nullable text column
' to the hotel table, named after the last controller row.
Imports System.Threading
Imports System.Runtime.InteropServices.Marshal
Imports ADODB
Partial Public Class Konfiguracja
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds a hex string from S1–S16, appends two zero bytes and shifts every bit through
    ''' CRC_H:CRC_L; On Error Resume Next skips any failing line and continues.
    ''' </summary>
    Private Sub LICZENIE_CCITT()
        On Error Resume Next
        Dim i As Int16
        Dim j As Int16
        Dim Dlugosc As Integer
        Dim Sterujaca As String
        Dim Bajt As String
        Dim Petla As String

        ' Each value is padded to at least two hex digits, e.g. 10 gives "A" and then "0A", so
        ' each value below 256 fills exactly one byte pair.
        Dim D1 As String = Hex(S1)
        If Len(D1) < 2 Then D1 = "0" & D1
        Dim D2 As String = Hex(S2)
        If Len(D2) < 2 Then D2 = "0" & D2
        Dim D3 As String = Hex(S3)
        If Len(D3) < 2 Then D3 = "0" & D3
        Dim D4 As String = Hex(S4)
        If Len(D4) < 2 Then D4 = "0" & D4
        Dim D5 As String = Hex(S5)
        If Len(D5) < 2 Then D5 = "0" & D5
        Dim D6 As String = Hex(S6)
        If Len(D6) < 2 Then D6 = "0" & D6
        Dim D7 As String = Hex(S7)
        If Len(D7) < 2 Then D7 = "0" & D7
        Dim D8 As String = Hex(S8)
        If Len(D8) < 2 Then D8 = "0" & D8
        Dim D9 As String = Hex(S9)
        If Len(D9) < 2 Then D9 = "0" & D9
        Dim D10 As String = Hex(S10)
        If Len(D10) < 2 Then D10 = "0" & D10
        Dim D11 As String = Hex(S11)
        If Len(D11) < 2 Then D11 = "0" & D11
        Dim D12 As String = Hex(S12)
        If Len(D12) < 2 Then D12 = "0" & D12
        Dim D13 As String = Hex(S13)
        If Len(D13) < 2 Then D13 = "0" & D13
        Dim D14 As String = Hex(S14)
        If Len(D14) < 2 Then D14 = "0" & D14
        Dim D15 As String = Hex(S15)
        If Len(D15) < 2 Then D15 = "0" & D15
        Dim D16 As String = Hex(S16)
        If Len(D16) < 2 Then D16 = "0" & D16
        Sterujaca = D1 & D2 & D3 & D4 & D5 & D6 & D7 & D8 & D9 & D10 & D11 & D12 & D13 & D14 & D15 & D16
        ' Both register halves start at 255, so the register starts with all 16 bits set.
        CRC_H = 255
        CRC_L = 255
        ' The appended "0000" is two zero bytes, which push the message's last bits through the
        ' 16-bit register.
        Sterujaca = Sterujaca & "0000"
        Dlugosc = Len(Sterujaca)
        i = 1
        ' With 32 data digits plus 4, the length is 36, i takes 1, 3, … 35, and 18 bytes are
        ' processed.
        Do
            Bajt = Mid(Sterujaca, i, 2)
            Bajt = Hex_Dec(Bajt)
            j = 8
            Do While j > 0
                ' When the register's top bit is set, both halves are XORed with fixed values
                ' before the shift; the bit leaving CRC_L's top becomes CRC_H's low bit.
                If CRC_H > 127 Then
                    CRC_H = CRC_H Xor 136
                    CRC_L = CRC_L Xor 16
                    If CRC_L > 127 Then
                        CRC_H = (CRC_H * 2) Mod 256
                        CRC_H = CRC_H + 1
                    Else
                        CRC_H = (CRC_H * 2) Mod 256
                    End If
                    ' In this branch the incoming data bit enters CRC_L inverted: a set top bit
                    ' adds nothing, a clear one adds 1.
                    If Bajt > 127 Then
                        CRC_L = (CRC_L * 2) Mod 256
                    Else
                        CRC_L = (CRC_L * 2) Mod 256
                        CRC_L = CRC_L + 1
                    End If
                Else
                    CRC_H = CRC_H Xor 0
                    CRC_L = CRC_L Xor 0
                    If CRC_L > 127 Then
                        CRC_H = (CRC_H * 2) Mod 256
                        CRC_H = CRC_H + 1
                    Else
                        CRC_H = (CRC_H * 2) Mod 256
                    End If
                    If Bajt > 127 Then
                        CRC_L = (CRC_L * 2) Mod 256
                        CRC_L = CRC_L + 1
                    Else
                        CRC_L = (CRC_L * 2) Mod 256
                    End If
                End If
                ' Shifting Bajt left brings its next bit to the top for the following pass.
                Bajt = (Bajt * 2) Mod 256
                j = j - 1
            Loop
            i = i + 2
        Loop Until i >= Dlugosc
    End Sub
    ''' <summary>
    ''' The same loop as LICZENIE_CCITT, but the input is the Od1A–Od16A strings joined as they are.
    ''' </summary>
    Private Sub LICZENIE_CCITT_HEX()
        On Error Resume Next
        Dim i As Int16
        Dim j As Int16
        Dim Dlugosc As Integer
        Dim sterujaca As String
        Dim Bajt As String
        Dim Petla As String
        ' Mid reads two characters per step, so the joined text needs an even number of
        ' characters.
        sterujaca = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A
        CRC_H = 255
        CRC_L = 255
        sterujaca = sterujaca & "0000"
        Dlugosc = Len(sterujaca)
        i = 1
        Do
            Bajt = Mid(sterujaca, i, 2)
            Bajt = Hex_Dec(Bajt)
            j = 8
            Do While j > 0
                If CRC_H > 127 Then
                    CRC_H = CRC_H Xor 136
                    CRC_L = CRC_L Xor 16
                    If CRC_L > 127 Then
                        CRC_H = (CRC_H * 2) Mod 256
                        CRC_H = CRC_H + 1
                    Else
                        CRC_H = (CRC_H * 2) Mod 256
                    End If
                    If Bajt > 127 Then
                        CRC_L = (CRC_L * 2) Mod 256
                    Else
                        CRC_L = (CRC_L * 2) Mod 256
                        CRC_L = CRC_L + 1
                    End If
                Else
                    CRC_H = CRC_H Xor 0
                    CRC_L = CRC_L Xor 0
                    If CRC_L > 127 Then
                        CRC_H = (CRC_H * 2) Mod 256
                        CRC_H = CRC_H + 1
                    Else
                        CRC_H = (CRC_H * 2) Mod 256
                    End If
                    If Bajt > 127 Then
                        CRC_L = (CRC_L * 2) Mod 256
                        CRC_L = CRC_L + 1
                    Else
                        CRC_L = (CRC_L * 2) Mod 256
                    End If
                End If
                Bajt = (Bajt * 2) Mod 256
                j = j - 1
            Loop
            i = i + 2
        Loop Until i >= Dlugosc
    End Sub

    ''' <summary>
    ''' Each tick moves the progress bar one step. When it reaches Maximum, the timer stops, the bar
    ''' resets to zero and a completion message is shown.
    ''' </summary>
    Private Sub Timer_kasowanie_kart_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer_kasowanie_kart.Tick
        On Error Resume Next
        Application.DoEvents()
        Tasma.Value = Tasma.Value + 1
        If Tasma.Value = Tasma.Maximum Then
            Timer_kasowanie_kart.Enabled = False
            Tasma.Value = 0
            MsgBox("Polecenie wykonane", MsgBoxStyle.Information, "Zalvanix")
        End If
    End Sub
    ''' <summary>
    ''' Adds one column to the hotel table, opening and closing its own connection.
    ''' </summary>
    Private Sub Dodawanie_linii_do_pliku_hotel()
        On Error Resume Next
        Dim Cn As ADODB.Connection
        Dim Kolumna As String = "0"
        ' The name is "L" plus the first cell of the grid's last row, e.g. 5 gives "L5".
        Kolumna = "L" & Kontrolery.Rows(Kontrolery.RowCount - 1).Cells(0).Value
        Cn = New ADODB.Connection
        Cn.Open(string_bazy)
        ' Doubling any "]" keeps the name inside the bracketed identifier.
        Dim s3 As String = "ALTER TABLE hotel ADD [" & Replace(Kolumna, "]", "]]") & "] NVarChar(8) NULL"
        Cn.Execute(s3)
        ' Close still runs if Execute fails, because errors are skipped.
        Cn.Close()

    End Sub
End Class
