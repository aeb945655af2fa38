' Handles clicks in two grids on the reservation form. A click in Tabela_PIN copies the current
' row's xRodzaj, xLinia, xGS, xIP and xPort cells into text boxes. It then uses the numeric
' xRodzaj value to choose which columns of Tabela_rezerwacje are shown and how wide the grid is,
' clears the reservation inputs, disables the three PIN buttons, and finally calls
' Wpisanie_rezerwacji. A click in Tabela_wolny only copies its current row into the temp text
' boxes. Both handlers read the grid's CurrentRow instead of the row index in the event arguments,
' and both ignore every runtime error.
Partial Public Class Rezerwacje
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Values come from CurrentRow, so they belong to the grid's current row, which is not
    ''' necessarily the row given by e.RowIndex.
    ''' </summary>
    Private Sub Tabela_PIN_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Tabela_PIN.CellClick
        ' Any runtime error, such as an unknown column name or CurrentRow being Nothing, is
        ' ignored and execution goes on with the next statement. The handler therefore never
        ' raises, but it can finish with only some boxes updated.
        On Error Resume Next
        ' This runs on every click and sets the highlight colour for selected rows through the
        ' grid's default row style, so every row uses the same selection colour.
        Tabela_PIN.RowsDefaultCellStyle.SelectionBackColor = Color.Yellow

        ' CStr fails on a DBNull cell. The error is swallowed and that box keeps its previous
        ' text, so after a click the five boxes can hold values from different rows.
        texRodzaj.Text = CStr(Tabela_PIN.CurrentRow.Cells.Item("xRodzaj").Value)
        texKtora.Text = CStr(Tabela_PIN.CurrentRow.Cells.Item("xLinia").Value)
        texGS.Text = CStr(Tabela_PIN.CurrentRow.Cells.Item("xGS").Value)
        texIP.Text = CStr(Tabela_PIN.CurrentRow.Cells.Item("xIP").Value)
        texPort.Text = CStr(Tabela_PIN.CurrentRow.Cells.Item("xPort").Value)

        ' The branches follow one rule. Type N from 1 to 8 shows column 0 and columns 2 to N+1,
        ' and hides the rest up to 9. The width is 90 + 50*N and the height is always 367. For
        ' example, type 3 shows columns 0, 2, 3 and 4, and the width is 90 + 150 = 240. A type
        ' outside 0 to 8, or not a number, matches no branch and leaves the grid and inputs as they
        ' were. Column 1 is never changed here, so it keeps whatever visibility it already had.
        If Not IsNumeric(Tabela_PIN.CurrentRow.Cells.Item("xRodzaj").Value) Then Wpisanie_rezerwacji() : Exit Sub
        ' A non-numeric type has already left through the line above, after calling
        ' Wpisanie_rezerwacji, so from here the value compares as a number. Type 0 hides the whole
        ' grid but, unlike types 1 to 8, it does not clear the inputs or disable the PIN buttons.
        If Tabela_PIN.CurrentRow.Cells.Item("xRodzaj").Value = 0 Then
            Tabela_rezerwacje.Columns.Item(0).Visible = False
            Tabela_rezerwacje.Columns.Item(2).Visible = False
            Tabela_rezerwacje.Columns.Item(3).Visible = False
            Tabela_rezerwacje.Columns.Item(4).Visible = False
            Tabela_rezerwacje.Columns.Item(5).Visible = False
            Tabela_rezerwacje.Columns.Item(6).Visible = False
            Tabela_rezerwacje.Columns.Item(7).Visible = False
            Tabela_rezerwacje.Columns.Item(8).Visible = False
            Tabela_rezerwacje.Columns.Item(9).Visible = False
            ' Width 90 is the formula with N = 0, so only the base width remains. The grid is
            ' hidden right after, so this size is never seen until another branch sets its own.
            Tabela_rezerwacje.Size = New Point(90, 367)
            Tabela_rezerwacje.Visible = False


        ElseIf Tabela_PIN.CurrentRow.Cells.Item("xRodzaj").Value = 1 Then
            ' Type 1 gives 90 + 50*1 = 140 wide, showing only columns 0 and 2.
            Tabela_rezerwacje.Columns.Item(0).Visible = True
            Tabela_rezerwacje.Columns.Item(2).Visible = True
            Tabela_rezerwacje.Columns.Item(3).Visible = False
            Tabela_rezerwacje.Columns.Item(4).Visible = False
            Tabela_rezerwacje.Columns.Item(5).Visible = False
            Tabela_rezerwacje.Columns.Item(6).Visible = False
            Tabela_rezerwacje.Columns.Item(7).Visible = False
            Tabela_rezerwacje.Columns.Item(8).Visible = False
            Tabela_rezerwacje.Columns.Item(9).Visible = False
            Tabela_rezerwacje.Size = New Point(140, 367)
            Tabela_rezerwacje.Visible = True
            ' Clearing the PIN, day count, both dates and both doba boxes removes any reservation
            ' input typed for the previously chosen line. Each branch for types 1 to 8 repeats
            ' this same block.
            Rezerwacja_Kod_PIN.Text = ""
            Rezerwacja_ilosc_dni.Text = ""
            Rezerwacja_OD.Text = ""
            txtDobaOD.Text = ""
            Rezerwacja_DO.Text = ""
            txtDobaDO.Text = ""
            ' The three PIN buttons start disabled after every line change. Nothing in this
            ' handler enables them again, so that depends on Wpisanie_rezerwacji or other code.
            Klawisz_wpisz_PIN.Enabled = False
            Klawisz_sprawdz_PIN.Enabled = False
            Klawisz_usun_PIN.Enabled = False


        ElseIf Tabela_PIN.CurrentRow.Cells.Item("xRodzaj").Value = 2 Then
            Tabela_rezerwacje.Columns.Item(0).Visible = True
            Tabela_rezerwacje.Columns.Item(2).Visible = True
            Tabela_rezerwacje.Columns.Item(3).Visible = True
            Tabela_rezerwacje.Columns.Item(4).Visible = False
            Tabela_rezerwacje.Columns.Item(5).Visible = False
            Tabela_rezerwacje.Columns.Item(6).Visible = False
            Tabela_rezerwacje.Columns.Item(7).Visible = False
            Tabela_rezerwacje.Columns.Item(8).Visible = False
            Tabela_rezerwacje.Columns.Item(9).Visible = False
            ' Type 2 adds column 3, and the width grows by one 50-pixel step to 190.
            Tabela_rezerwacje.Size = New Point(190, 367)
            Tabela_rezerwacje.Visible = True
            Rezerwacja_Kod_PIN.Text = ""
            Rezerwacja_ilosc_dni.Text = ""
            Rezerwacja_OD.Text = ""
            txtDobaOD.Text = ""
            Rezerwacja_DO.Text = ""
            txtDobaDO.Text = ""
            Klawisz_wpisz_PIN.Enabled = False
            Klawisz_sprawdz_PIN.Enabled = False
            Klawisz_usun_PIN.Enabled = False


        ElseIf Tabela_PIN.CurrentRow.Cells.Item("xRodzaj").Value = 3 Then
            Tabela_rezerwacje.Columns.Item(0).Visible = True
            Tabela_rezerwacje.Columns.Item(2).Visible = True
            Tabela_rezerwacje.Columns.Item(3).Visible = True
            Tabela_rezerwacje.Columns.Item(4).Visible = True
            Tabela_rezerwacje.Columns.Item(5).Visible = False
            Tabela_rezerwacje.Columns.Item(6).Visible = False
            Tabela_rezerwacje.Columns.Item(7).Visible = False
            Tabela_rezerwacje.Columns.Item(8).Visible = False
            Tabela_rezerwacje.Columns.Item(9).Visible = False
            Tabela_rezerwacje.Size = New Point(240, 367)
            Tabela_rezerwacje.Visible = True
            Rezerwacja_Kod_PIN.Text = ""
            Rezerwacja_ilosc_dni.Text = ""
            Rezerwacja_OD.Text = ""
            txtDobaOD.Text = ""
            Rezerwacja_DO.Text = ""
            txtDobaDO.Text = ""
            Klawisz_wpisz_PIN.Enabled = False
            Klawisz_sprawdz_PIN.Enabled = False
            Klawisz_usun_PIN.Enabled = False


        ElseIf Tabela_PIN.CurrentRow.Cells.Item("xRodzaj").Value = 4 Then
            Tabela_rezerwacje.Columns.Item(0).Visible = True
            Tabela_rezerwacje.Columns.Item(2).Visible = True
            Tabela_rezerwacje.Columns.Item(3).Visible = True
            Tabela_rezerwacje.Columns.Item(4).Visible = True
            Tabela_rezerwacje.Columns.Item(5).Visible = True
            Tabela_rezerwacje.Columns.Item(6).Visible = False
            Tabela_rezerwacje.Columns.Item(7).Visible = False
            Tabela_rezerwacje.Columns.Item(8).Visible = False
            Tabela_rezerwacje.Columns.Item(9).Visible = False
            ' Type 4 shows columns 0 and 2 to 5, and the width is 90 + 200 = 290.
            Tabela_rezerwacje.Size = New Point(290, 367)
            Tabela_rezerwacje.Visible = True
            Rezerwacja_Kod_PIN.Text = ""
            Rezerwacja_ilosc_dni.Text = ""
            Rezerwacja_OD.Text = ""
            txtDobaOD.Text = ""
            Rezerwacja_DO.Text = ""
            txtDobaDO.Text = ""
            Klawisz_wpisz_PIN.Enabled = False
            Klawisz_sprawdz_PIN.Enabled = False
            Klawisz_usun_PIN.Enabled = False


        ElseIf Tabela_PIN.CurrentRow.Cells.Item("xRodzaj").Value = 5 Then
            Tabela_rezerwacje.Columns.Item(0).Visible = True
            Tabela_rezerwacje.Columns.Item(2).Visible = True
            Tabela_rezerwacje.Columns.Item(3).Visible = True
            Tabela_rezerwacje.Columns.Item(4).Visible = True
            Tabela_rezerwacje.Columns.Item(5).Visible = True
            Tabela_rezerwacje.Columns.Item(6).Visible = True
            Tabela_rezerwacje.Columns.Item(7).Visible = False
            Tabela_rezerwacje.Columns.Item(8).Visible = False
            Tabela_rezerwacje.Columns.Item(9).Visible = False
            Tabela_rezerwacje.Size = New Point(340, 367)
            Tabela_rezerwacje.Visible = True
            Rezerwacja_Kod_PIN.Text = ""
            Rezerwacja_ilosc_dni.Text = ""
            Rezerwacja_OD.Text = ""
            txtDobaOD.Text = ""
            Rezerwacja_DO.Text = ""
            txtDobaDO.Text = ""
            Klawisz_wpisz_PIN.Enabled = False
            Klawisz_sprawdz_PIN.Enabled = False
            Klawisz_usun_PIN.Enabled = False


        ElseIf Tabela_PIN.CurrentRow.Cells.Item("xRodzaj").Value = 6 Then
            Tabela_rezerwacje.Columns.Item(0).Visible = True
            Tabela_rezerwacje.Columns.Item(2).Visible = True
            Tabela_rezerwacje.Columns.Item(3).Visible = True
            Tabela_rezerwacje.Columns.Item(4).Visible = True
            Tabela_rezerwacje.Columns.Item(5).Visible = True
            Tabela_rezerwacje.Columns.Item(6).Visible = True
            Tabela_rezerwacje.Columns.Item(7).Visible = True
            Tabela_rezerwacje.Columns.Item(8).Visible = False
            Tabela_rezerwacje.Columns.Item(9).Visible = False
            ' Type 6 shows columns 0 and 2 to 7, and the width is 90 + 300 = 390.
            Tabela_rezerwacje.Size = New Point(390, 367)
            Tabela_rezerwacje.Visible = True
            Rezerwacja_Kod_PIN.Text = ""
            Rezerwacja_ilosc_dni.Text = ""
            Rezerwacja_OD.Text = ""
            txtDobaOD.Text = ""
            Rezerwacja_DO.Text = ""
            txtDobaDO.Text = ""
            Klawisz_wpisz_PIN.Enabled = False
            Klawisz_sprawdz_PIN.Enabled = False
            Klawisz_usun_PIN.Enabled = False


        ElseIf Tabela_PIN.CurrentRow.Cells.Item("xRodzaj").Value = 7 Then
            Tabela_rezerwacje.Columns.Item(0).Visible = True
            Tabela_rezerwacje.Columns.Item(2).Visible = True
            Tabela_rezerwacje.Columns.Item(3).Visible = True
            Tabela_rezerwacje.Columns.Item(4).Visible = True
            Tabela_rezerwacje.Columns.Item(5).Visible = True
            Tabela_rezerwacje.Columns.Item(6).Visible = True
            Tabela_rezerwacje.Columns.Item(7).Visible = True
            Tabela_rezerwacje.Columns.Item(8).Visible = True
            Tabela_rezerwacje.Columns.Item(9).Visible = False
            Tabela_rezerwacje.Size = New Point(440, 367)
            Tabela_rezerwacje.Visible = True
            Rezerwacja_Kod_PIN.Text = ""
            Rezerwacja_ilosc_dni.Text = ""
            Rezerwacja_OD.Text = ""
            txtDobaOD.Text = ""
            Rezerwacja_DO.Text = ""
            txtDobaDO.Text = ""
            Klawisz_wpisz_PIN.Enabled = False
            Klawisz_sprawdz_PIN.Enabled = False
            Klawisz_usun_PIN.Enabled = False


        ElseIf Tabela_PIN.CurrentRow.Cells.Item("xRodzaj").Value = 8 Then
            Tabela_rezerwacje.Columns.Item(0).Visible = True
            Tabela_rezerwacje.Columns.Item(2).Visible = True
            Tabela_rezerwacje.Columns.Item(3).Visible = True
            Tabela_rezerwacje.Columns.Item(4).Visible = True
            Tabela_rezerwacje.Columns.Item(5).Visible = True
            Tabela_rezerwacje.Columns.Item(6).Visible = True
            Tabela_rezerwacje.Columns.Item(7).Visible = True
            Tabela_rezerwacje.Columns.Item(8).Visible = True
            Tabela_rezerwacje.Columns.Item(9).Visible = True
            ' Type 8 is the widest case. The width is 90 + 50*8 = 490, and every column from 2 to
            ' 9 is shown.
            Tabela_rezerwacje.Size = New Point(490, 367)
            Tabela_rezerwacje.Visible = True
            Rezerwacja_Kod_PIN.Text = ""
            Rezerwacja_ilosc_dni.Text = ""
            Rezerwacja_OD.Text = ""
            txtDobaOD.Text = ""
            Rezerwacja_DO.Text = ""
            txtDobaDO.Text = ""
            Klawisz_wpisz_PIN.Enabled = False
            Klawisz_sprawdz_PIN.Enabled = False
            Klawisz_usun_PIN.Enabled = False

        End If


        ' This line is reached for every numeric type, including 0 and values outside 0 to 8 that
        ' matched no branch. Wpisanie_rezerwacji therefore runs after each numeric click, once the
        ' layout and inputs are set.
        Wpisanie_rezerwacji()
    End Sub

    ''' <summary>
    ''' Unlike the Tabela_PIN handler, this one changes no layout, clears no inputs and calls
    ''' nothing further. It only mirrors the current row, including the temNazwa cell that the other
    ''' grid has no counterpart for, into the temp text boxes.
    ''' </summary>
    Private Sub Tabela_wolny_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Tabela_wolny.CellClick
        ' Errors are skipped the same way as in the Tabela_PIN handler, so a missing column or a
        ' DBNull cell leaves that box with its old text.
        On Error Resume Next
        ' This is set again on every click, so the yellow selection colour holds even if other
        ' code changes the grid's default row style.
        Tabela_wolny.RowsDefaultCellStyle.SelectionBackColor = Color.Yellow

        ' The boxes are filled one by one in this order. If one cell fails, the later cells are
        ' still copied, so the temp boxes may mix old and new values.
        tempNazwa.Text = CStr(Tabela_wolny.CurrentRow.Cells.Item("temNazwa").Value)
        tempRodzaj.Text = CStr(Tabela_wolny.CurrentRow.Cells.Item("temRodzaj").Value)
        tempKtora.Text = CStr(Tabela_wolny.CurrentRow.Cells.Item("temLinia").Value)
        tempGS.Text = CStr(Tabela_wolny.CurrentRow.Cells.Item("temGS").Value)
        tempIP.Text = CStr(Tabela_wolny.CurrentRow.Cells.Item("temIP").Value)
        tempPort.Text = CStr(Tabela_wolny.CurrentRow.Cells.Item("temPort").Value)
    End Sub

End Class
