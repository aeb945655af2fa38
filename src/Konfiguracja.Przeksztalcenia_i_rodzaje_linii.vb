Partial Public Class Konfiguracja
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Turns a two-digit hex string into eight "0"/"1" characters, high nibble first, so "3C" gives
    ''' "00111100". Only the first two characters are read, and the only digits listed are 0-9 and
    ''' uppercase A-F.
    ''' </summary>
    Function Przeksztalcenie_Hex_na_Bity(ByVal Bajt)
        ' Any runtime error skips to the next statement, so the function still returns the bits
        ' built up to that point.
        On Error Resume Next

        ' The first character's lookup replaces this value outright, and the second character's
        ' lookup appends to whatever is left, so the eight zeros only set the starting state.
        Dim tempByte As String
        tempByte = "00000000"

        ' Short input is left-padded, so an empty value becomes "00" and "7" becomes "07" before
        ' the nibble lookup.
        If Len(Bajt) = 0 Then
            ' Because of this padding, an empty input takes the "0" path in both lookups and
            ' yields "00000000".
            Bajt = "00"
        ElseIf Len(Bajt) = 1 Then
            Bajt = "0" & Bajt
        End If

        ' The first character is the high nibble, and each branch replaces tempByte with its four
        ' bits; "3" gives "0011".
        If Mid(Bajt, 1, 1) = "0" Then
            tempByte = "0000"
        ElseIf Mid(Bajt, 1, 1) = "1" Then
            tempByte = "0001"
        ElseIf Mid(Bajt, 1, 1) = "2" Then
            tempByte = "0010"
        ElseIf Mid(Bajt, 1, 1) = "3" Then
            tempByte = "0011"
        ElseIf Mid(Bajt, 1, 1) = "4" Then
            tempByte = "0100"
        ElseIf Mid(Bajt, 1, 1) = "5" Then
            tempByte = "0101"
        ElseIf Mid(Bajt, 1, 1) = "6" Then
            tempByte = "0110"
        ElseIf Mid(Bajt, 1, 1) = "7" Then
            tempByte = "0111"
        ElseIf Mid(Bajt, 1, 1) = "8" Then
            tempByte = "1000"
        ElseIf Mid(Bajt, 1, 1) = "9" Then
            tempByte = "1001"
        ElseIf Mid(Bajt, 1, 1) = "A" Then
            tempByte = "1010"
        ElseIf Mid(Bajt, 1, 1) = "B" Then
            tempByte = "1011"
        ElseIf Mid(Bajt, 1, 1) = "C" Then
            tempByte = "1100"
        ElseIf Mid(Bajt, 1, 1) = "D" Then
            tempByte = "1101"
        ElseIf Mid(Bajt, 1, 1) = "E" Then
            tempByte = "1110"
        ElseIf Mid(Bajt, 1, 1) = "F" Then
            tempByte = "1111"
        End If

        ' The second character is the low nibble, and its four bits are appended, so "3C" ends as
        ' "0011" & "1100". Characters after the second are never read, so "3C7" gives the same
        ' result as "3C".
        If Mid(Bajt, 2, 1) = "0" Then
            tempByte = tempByte + "0000"
        ElseIf Mid(Bajt, 2, 1) = "1" Then
            tempByte = tempByte + "0001"
        ElseIf Mid(Bajt, 2, 1) = "2" Then
            tempByte = tempByte + "0010"
        ElseIf Mid(Bajt, 2, 1) = "3" Then
            tempByte = tempByte + "0011"
        ElseIf Mid(Bajt, 2, 1) = "4" Then
            tempByte = tempByte + "0100"
        ElseIf Mid(Bajt, 2, 1) = "5" Then
            tempByte = tempByte + "0101"
        ElseIf Mid(Bajt, 2, 1) = "6" Then
            tempByte = tempByte + "0110"
        ElseIf Mid(Bajt, 2, 1) = "7" Then
            tempByte = tempByte + "0111"
        ElseIf Mid(Bajt, 2, 1) = "8" Then
            tempByte = tempByte + "1000"
        ElseIf Mid(Bajt, 2, 1) = "9" Then
            tempByte = tempByte + "1001"
        ElseIf Mid(Bajt, 2, 1) = "A" Then
            tempByte = tempByte + "1010"
        ElseIf Mid(Bajt, 2, 1) = "B" Then
            tempByte = tempByte + "1011"
        ElseIf Mid(Bajt, 2, 1) = "C" Then
            tempByte = tempByte + "1100"
        ElseIf Mid(Bajt, 2, 1) = "D" Then
            tempByte = tempByte + "1101"
        ElseIf Mid(Bajt, 2, 1) = "E" Then
            tempByte = tempByte + "1110"
        ElseIf Mid(Bajt, 2, 1) = "F" Then
            tempByte = tempByte + "1111"
        End If
        ' Assigning to the function name sets the return value, and the function still returns it
        ' if an error was skipped above.
        Przeksztalcenie_Hex_na_Bity = tempByte

    End Function

    ''' <summary>
    ''' Inverse of Przeksztalcenie_Hex_na_Bity. Character 1 is the highest bit (128) and character 8
    ''' the lowest (1), so "00111100" gives 60, returned as "3C". Any character other than "1", and
    ''' any position past the end of a shorter string, counts as 0, so the sum always stays between
    ''' 0 and 255.
    ''' </summary>
    Function Przeksztalcenie_Bity_na_Hex(ByVal Bity)
        Dim tempByte As String
        ' tempword holds the running sum of bit weights. It is an Integer, so the string "0" below
        ' is converted to the number 0 when it is assigned.
        Dim tempword As Integer
        tempByte = "00"
        tempword = "0"


        ' Each check reads one position and adds its weight. The checks go from the lowest bit to
        ' the highest, but order does not matter for a sum. Tracing "00111100": positions 3 to 6
        ' are "1", which adds 32+16+8+4 = 60.
        If Mid(Bity, 8, 1) = "1" Then
            tempword = tempword + 1
        End If
        If Mid(Bity, 7, 1) = "1" Then
            tempword = tempword + 2
        End If
        If Mid(Bity, 6, 1) = "1" Then
            tempword = tempword + 4
        End If
        If Mid(Bity, 5, 1) = "1" Then
            tempword = tempword + 8
        End If
        If Mid(Bity, 4, 1) = "1" Then
            tempword = tempword + 16
        End If
        If Mid(Bity, 3, 1) = "1" Then
            tempword = tempword + 32
        End If
        If Mid(Bity, 2, 1) = "1" Then
            tempword = tempword + 64
        End If
        ' With all eight positions set to "1", the sum is 255 and Hex gives "FF", so the result
        ' never needs more than two digits.
        If Mid(Bity, 1, 1) = "1" Then
            tempword = tempword + 128
        End If

        ' Hex gives uppercase digits with no leading zero. The padding keeps the result at exactly
        ' two characters, the form the reverse conversion looks up.
        tempByte = Hex(tempword)
        ' For example, "00001010" sums to 10, Hex gives "A", and the padding turns it into "0A".
        If Len(tempByte) < 2 Then tempByte = "0" + tempByte
        Przeksztalcenie_Bity_na_Hex = tempByte


    End Function

    ''' <summary>
    ''' The comparison is on the combo's Text, not its index, so only the exact text "0" hides
    ''' DS2400HTem0 and DS2400HAla0. Any other text, including an empty one, shows both.
    ''' </summary>
    Private Sub DS2400HLn0_rodzaj_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DS2400HLn0_rodzaj.SelectedIndexChanged
        ' Errors are ignored, so a failed visibility change does not interrupt the form.
        On Error Resume Next
        If DS2400HLn0_rodzaj.Text = "0" Then
            DS2400HTem0.Visible = False
            DS2400HAla0.Visible = False
        Else
            DS2400HTem0.Visible = True
            DS2400HAla0.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Same rule for the controls with suffix 1. Each handler touches only its own pair, so the
    ''' visibility of one line never depends on another line's selection.
    ''' </summary>
    Private Sub DS2400HLn1_rodzaj_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DS2400HLn1_rodzaj.SelectedIndexChanged
        On Error Resume Next
        If DS2400HLn1_rodzaj.Text = "0" Then
            DS2400HTem1.Visible = False
            DS2400HAla1.Visible = False
        Else
            DS2400HTem1.Visible = True
            DS2400HAla1.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Suffix 2 follows the same pattern. Because the result depends only on the current Text, the
    ''' handler can be called again with no side effects beyond setting the same visibility.
    ''' </summary>
    Private Sub DS2400HLn2_rodzaj_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DS2400HLn2_rodzaj.SelectedIndexChanged
        On Error Resume Next
        If DS2400HLn2_rodzaj.Text = "0" Then
            DS2400HTem2.Visible = False
            DS2400HAla2.Visible = False
        Else
            DS2400HTem2.Visible = True
            DS2400HAla2.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Suffix 3 uses the same pattern. Both controls are always set together, so they cannot end up
    ''' with different visibility from this handler.
    ''' </summary>
    Private Sub DS2400HLn3_rodzaj_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DS2400HLn3_rodzaj.SelectedIndexChanged
        On Error Resume Next
        If DS2400HLn3_rodzaj.Text = "0" Then
            DS2400HTem3.Visible = False
            DS2400HAla3.Visible = False
        Else
            DS2400HTem3.Visible = True
            DS2400HAla3.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Suffix 4 follows the same pattern. The handler fires only on SelectedIndexChanged, so until
    ''' the selection changes, the pair keeps its designer visibility.
    ''' </summary>
    Private Sub DS2400HLn4_rodzaj_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DS2400HLn4_rodzaj.SelectedIndexChanged
        On Error Resume Next
        If DS2400HLn4_rodzaj.Text = "0" Then
            DS2400HTem4.Visible = False
            DS2400HAla4.Visible = False
        Else
            DS2400HTem4.Visible = True
            DS2400HAla4.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Suffix 5 uses the same pattern. With On Error Resume Next, if the first assignment fails,
    ''' the second is still attempted.
    ''' </summary>
    Private Sub DS2400HLn5_rodzaj_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DS2400HLn5_rodzaj.SelectedIndexChanged
        On Error Resume Next
        If DS2400HLn5_rodzaj.Text = "0" Then
            DS2400HTem5.Visible = False
            DS2400HAla5.Visible = False
        Else
            DS2400HTem5.Visible = True
            DS2400HAla5.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Suffix 6 follows the same pattern. Its combo, DS2400HLn6_rodzaj, must keep "0" as the exact
    ''' text of its hiding choice for this check to match.
    ''' </summary>
    Private Sub DS2400HLn6_rodzaj_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DS2400HLn6_rodzaj.SelectedIndexChanged
        On Error Resume Next
        If DS2400HLn6_rodzaj.Text = "0" Then
            DS2400HTem6.Visible = False
            DS2400HAla6.Visible = False
        Else
            DS2400HTem6.Visible = True
            DS2400HAla6.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' This is the last of the eight handlers, for suffixes 0 to 7. A new line needs its own combo,
    ''' its own pair of controls and a handler written in the same shape.
    ''' </summary>
    Private Sub DS2400HLn7_rodzaj_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DS2400HLn7_rodzaj.SelectedIndexChanged
        On Error Resume Next
        If DS2400HLn7_rodzaj.Text = "0" Then
            DS2400HTem7.Visible = False
            DS2400HAla7.Visible = False
        Else
            DS2400HTem7.Visible = True
            DS2400HAla7.Visible = True
        End If


    End Sub

End Class
