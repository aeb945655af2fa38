' Validates a card number typed into the Karty form's edit panel and saves the card to the hotel
' table through ADODB. The click handler accepts 8 or 14 hexadecimal characters and rewrites
' lowercase a–f as capitals. It then queries the table for that number and refuses a duplicate. In
' new mode (Jaka_czynnosc = "nowa") it appends a blank row and fills in the row with the highest
' Lp; otherwise it updates the row whose Lp is in txtAutonumer. Each step opens and closes its own
' connection from string_bazy, and the handler finishes by returning the form to browse mode and
' clearing Jaka_czynnosc.
Imports ADODB
Partial Public Class Karty
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each early Exit Sub comes before the reset to browse mode, so a rejected number or a
    ''' duplicate leaves the panel open for correction.
    ''' </summary>
    Private Sub Klawisz_Zapisz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Zapisz.Click
        ' Any failing statement is skipped and the method carries on; a database error in the
        ' lookup or the save is reported and ends the save, leaving the edit panel as it is.
        On Error Resume Next
        ' Karta is uppercased below, and that is what gets queried and saved. The text box keeps the
        ' text as typed.
        Karta = edycjaNumerKarty.Text
        Dim Temp As String
        Dim Zn As ADODB.Connection
        Zn = New ADODB.Connection()
Static I As Integer
' Only lengths 8 and 14 pass; both cases run the same per-character check and differ only in the
' length used to rebuild Karta.
Select Case Len(Karta)
    Case Is = 8
        For I = 1 To 8
            Temp = Mid(Karta, I, 1)
            ' Digits and capital A–F are kept unchanged; anything else falls to the chain below,
            ' which either capitalises a–f or rejects the number.
            If Temp = "0" Or Temp = "1" Or Temp = "2" Or Temp = "3" Or Temp = "4" Or Temp = "5" Or Temp = "6" Or Temp = "7" Or Temp = "8" Or Temp = "9" Or Temp = "A" Or Temp = "B" Or Temp = "C" Or Temp = "D" Or Temp = "E" Or Temp = "F" Then
            Else
                If Temp = "a" Then
                    If I > 1 Then
                        Karta = Mid(Karta, 1, I - 1) & "A" & Mid(Karta, I + 1, 8 - I)
                    Else
                        ' At I = 1 there is no prefix, so the capital is joined to the 7
                        ' characters from position 2.
                        Karta = "A" & Mid(Karta, I + 1, 8 - I)
                    End If
                Else
                    If Temp = "b" Then
                        If I > 1 Then
                            Karta = Mid(Karta, 1, I - 1) & "B" & Mid(Karta, I + 1, 8 - I)
                        Else
                            Karta = "B" & Mid(Karta, I + 1, 8 - I)
                        End If
                    Else
                        If Temp = "c" Then
                            If I > 1 Then
                                Karta = Mid(Karta, 1, I - 1) & "C" & Mid(Karta, I + 1, 8 - I)
                            Else
                                Karta = "C" & Mid(Karta, I + 1, 8 - I)
                            End If
                        Else
                            If Temp = "d" Then
                                If I > 1 Then
                                    Karta = Mid(Karta, 1, I - 1) & "D" & Mid(Karta, I + 1, 8 - I)
                                Else
                                    Karta = "D" & Mid(Karta, I + 1, 8 - I)
                                End If
                            Else
                                If Temp = "e" Then
                                    If I > 1 Then
                                        Karta = Mid(Karta, 1, I - 1) & "E" & Mid(Karta, I + 1, 8 - I)
                                    Else
                                        Karta = "E" & Mid(Karta, I + 1, 8 - I)
                                    End If
                                Else
                                    If Temp = "f" Then
                                        If I > 1 Then
                                            Karta = Mid(Karta, 1, I - 1) & "F" & Mid(Karta, I + 1, 8 - I)
                                        Else
                                            Karta = "F" & Mid(Karta, I + 1, 8 - I)
                                        End If
                                    Else
                                        ' Any other character, such as "G", a space or "-", stops
                                        ' the save before the database is touched.
                                        MsgBox("Dopuszczalne znaki 0,1,2,3,4,5,6,7,8,9,A,B,C,D,E,F", MsgBoxStyle.Critical, "Zalvanix")
                                        Exit Sub
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Next
    Case Is = 14
        For I = 1 To 14
            Temp = Mid(Karta, I, 1)
            If Temp = "0" Or Temp = "1" Or Temp = "2" Or Temp = "3" Or Temp = "4" Or Temp = "5" Or Temp = "6" Or Temp = "7" Or Temp = "8" Or Temp = "9" Or Temp = "A" Or Temp = "B" Or Temp = "C" Or Temp = "D" Or Temp = "E" Or Temp = "F" Then
            Else
                If Temp = "a" Then
                    If I > 1 Then
                        Karta = Mid(Karta, 1, I - 1) & "A" & Mid(Karta, I + 1, 14 - I)
                    Else
                        Karta = "A" & Mid(Karta, I + 1, 14 - I)
                    End If
                Else
                    If Temp = "b" Then
                        If I > 1 Then
                            Karta = Mid(Karta, 1, I - 1) & "B" & Mid(Karta, I + 1, 14 - I)
                        Else
                            Karta = "B" & Mid(Karta, I + 1, 14 - I)
                        End If
                    Else
                        If Temp = "c" Then
                            If I > 1 Then
                                Karta = Mid(Karta, 1, I - 1) & "C" & Mid(Karta, I + 1, 14 - I)
                            Else
                                Karta = "C" & Mid(Karta, I + 1, 14 - I)
                            End If
                        Else
                            If Temp = "d" Then
                                If I > 1 Then
                                    Karta = Mid(Karta, 1, I - 1) & "D" & Mid(Karta, I + 1, 14 - I)
                                Else
                                    Karta = "D" & Mid(Karta, I + 1, 14 - I)
                                End If
                            Else
                                If Temp = "e" Then
                                    If I > 1 Then
                                        Karta = Mid(Karta, 1, I - 1) & "E" & Mid(Karta, I + 1, 14 - I)
                                    Else
                                        Karta = "E" & Mid(Karta, I + 1, 14 - I)
                                    End If
                                Else
                                    If Temp = "f" Then
                                        If I > 1 Then
                                            Karta = Mid(Karta, 1, I - 1) & "F" & Mid(Karta, I + 1, 14 - I)
                                        Else
                                            Karta = "F" & Mid(Karta, I + 1, 14 - I)
                                        End If
                                    Else
                                        MsgBox("Dopuszczalne znaki 0,1,2,3,4,5,6,7,8,9,A,B,C,D,E,F", MsgBoxStyle.Critical, "Zalvanix")
                                        Exit Sub
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Next
    ' Any other length, including an empty box, ends here.
    Case Else
        MsgBox("Numer karty musi się składać z 8 znaków", MsgBoxStyle.Critical, "Zalvanix")
        Exit Sub
End Select
        Dim Czy_powiela As String
        ' Czy_powiela holds the strings "tak" or "nie" rather than a Boolean; only "tak" blocks
        ' the save.
        Czy_powiela = "nie"
        Dim Zapya, Zapis, Zap As String
        Dim Rs, Rst, Num As ADODB.Recordset
        ' Karta now holds only 0–9 and A–F, none of which are LIKE wildcards, so the pattern
        ' matches the number exactly; doubled quotes keep the literal closed.
        Zapya = "SELECT * FROM hotel WHERE [NumKarty] LIKE '" & Replace(Karta, "'", "''") & "' ORDER BY Lp"
        Zn = New ADODB.Connection()
        Zn.Open(string_bazy)
        Num = New ADODB.Recordset()
        Num.ActiveConnection = Zn
        ' A static cursor makes RecordCount report the real number of matches, which the duplicate
        ' test compares with 0 and 1.
        Num.Open(Zapya, Zn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        If Err.Number <> 0 Then MsgBox("Brak dostępu do bazy danych", MsgBoxStyle.Critical, "Zalvanix") : Exit Sub
        ' A first match whose Lp equals txtAutonumer is the record being edited, and only a second
        ' match makes a duplicate. Any other first match is another card, so a new or an edited
        ' card with it is a duplicate.
        If txtAutonumer.Text = CStr(Num.Fields("Lp").Value) Then
            If Num.RecordCount > 1 Then Czy_powiela = "tak"
        Else
            If Jaka_czynnosc = "nowa" Then
                Czy_powiela = "tak"
            Else
                If Num.RecordCount > 0 Then
                    Czy_powiela = "tak"
                End If
            End If
        End If
        ' The lookup connection is closed before any write, so the save below runs on connections
        ' of its own.
        Num.Close()
        Zn.Close()
        Num = Nothing
        Zn = Nothing
        If Czy_powiela = "tak" Then
            MsgBox("W wykazie jest już karta - brelok o takim numerze", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If
        ' The lookup above errs when no card has this number; only the save's own errors count.
        Err.Clear()
        ' New mode first appends an empty row on a separate connection and commits it with Update,
        ' so the row exists before its fields are filled in.
        If Jaka_czynnosc = "nowa" Then
            Dim Zap1 As String
            Dim Zn2 As ADODB.Connection
            Dim Rst2 As ADODB.Recordset
            Zap1 = "SELECT * FROM hotel ORDER BY Lp"
            Zn2 = New ADODB.Connection()
            Zn2.Open(string_bazy)
            Rst2 = New ADODB.Recordset()
            Rst2.ActiveConnection = Zn2
            Rst2.Open(Zap1, Zn2, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
            Rst2.AddNew()
            Rst2.Update()
            Rst2.Close()
            Zn2.Close()
        End If
        ' In edit mode the row to change is chosen by the Lp held in txtAutonumer.
        Zapis = "SELECT * FROM hotel WHERE [Lp] LIKE '" & Replace(txtAutonumer.Text, "'", "''") & "' ORDER BY Lp"
        If Jaka_czynnosc = "nowa" Then
            Zapis = "SELECT * FROM hotel ORDER BY Lp"
        End If
        Zn = New ADODB.Connection()
        Zn.Open(string_bazy)
        Rs = New ADODB.Recordset()
        Rs.ActiveConnection = Zn
        Rs.Open(Zapis, Zn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        ' With all rows ordered by Lp, MoveLast lands on the highest Lp, which is taken to be the
        ' blank row just appended.
        If Jaka_czynnosc = "nowa" Then
            Rs.MoveLast()
        End If
        Rs.Fields("Nazwisko").Value = edycjaNazwisko.Text 'Przypisanie wartości do pól rekordu
        Rs.Fields("NumKarty").Value = Karta
        ' Wazna is written as an empty string on every save, for new and edited cards alike.
        Rs.Fields("Wazna").Value = ""
        Rs.Update()
        If Err.Number <> 0 Then MsgBox("Brak dostępu do bazy danych", MsgBoxStyle.Critical, "Zalvanix") : Exit Sub
        ' Reads back the saved row's Lp; for a new card this is where its Lp first reaches the
        ' form.
        txtAutonumer.Text = Rs.Fields("Lp").Value

        Rs.Close() : Zn.Close()
        ' From here the form returns to browse mode: the edit and delete buttons, the grids and
        ' the search frame are enabled, the edit fields are locked, and save and cancel are
        ' disabled.
        Klawisz_Edycja.Enabled = True
        Klawisz_Usun_karte.Enabled = True
        txtAutonumer.Visible = True
        Ramka_edycja.BackColor = System.Drawing.SystemColors.Control
        edycjaNazwisko.ReadOnly = True
        Klawisz_Zrezygnuj.Enabled = False
        Klawisz_Zapisz.Enabled = False
        edycjaNumerKarty.Enabled = False
        edycjaNumerKarty.ReadOnly = True
        Tabela_Karty.Enabled = True
        Ramka_szukaj.Enabled = True
        Fr_klawisze.Enabled = True
        Tabela_Przejscia.Enabled = True
        ' Clearing Jaka_czynnosc ends new mode, so a later save that does not start a new card
        ' takes the edit path.
        Jaka_czynnosc = ""
        Czyszczenie_ramki_edycja()
        Tabela_Karty.Rows.Clear()
        Tabela_Karty.Refresh()
        Zap = "SELECT * FROM hotel WHERE [Lp] LIKE '" & Replace(txtAutonumer.Text, "'", "''") & "' ORDER BY Lp"

        Rst = New ADODB.Recordset()
        Zn = New ADODB.Connection()
        Zn.Open(string_bazy)
        Rst.ActiveConnection = Zn
        Rst.Open(Zap, Zn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        Rst.Close() : Zn.Close()

        Tabela_Karty.RowsDefaultCellStyle.SelectionBackColor = Color.White
        ' txtAutonumer and txtPort are blanked, so no record stays selected after the save.
        txtAutonumer.Text = ""
        Tabela_Przejscia.RowsDefaultCellStyle.SelectionBackColor = Color.White
        txtPort.Text = ""
        Wpisz_wszystkie_karty()

    End Sub
End Class
