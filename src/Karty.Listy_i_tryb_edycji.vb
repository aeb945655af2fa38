' Loads the form's two grids from the database and switches the card editing panel between
' browsing and editing. Each hotelgate record adds up to eight passage rows, one per non-empty
' Ln0–Ln7 field, while hotel records fill the card grid in Lp order with a progress bar counting
' them. The new and edit buttons set Jaka_czynnosc, unlock the name and card-number fields and
' lock the grids, search panel and button frame. The cancel button undoes that and clears the
' panel through Czyszczenie_ramki_edycja.
Partial Public Class Karty
    Inherits System.Windows.Forms.Form


    Private Sub Wpisz_nazwy_przejsc()
        ' An unreachable database or a failed query is reported and ends the fill; any later failure
        ' is skipped silently, which can leave the passage grid partly filled.
        On Error Resume Next
        Tabela_Przejscia.Rows.Clear()

        Dim SqlString As String
        Dim Db As ADODB.Connection
        Dim rs As ADODB.Recordset

        SqlString = "SELECT * FROM hotelgate order by Num"

        Db = New ADODB.Connection
        Db.Open(string_bazy)

        rs = New ADODB.Recordset
        rs.ActiveConnection = Db
        rs.Open(SqlString, Db, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        If Err.Number <> 0 Then MsgBox("Brak dostępu do bazy danych", MsgBoxStyle.Critical, "Zalvanix") : Exit Sub

        '####################################
        While Not rs.EOF
            ' Prefixing "a" turns a Null or empty field into exactly "a", so only lines that have
            ' a name get a row. For example, a record with only Ln0 and Ln3 set yields two rows,
            ' coded "00" and "03", and both carry that record's Num, Adres and Port.
            If ("a" & rs.Fields("Ln0").Value) <> "a" Then
                Tabela_Przejscia.Rows.Add(rs.Fields("Ln0").Value, rs.Fields("Ln0_rodzaj").Value, rs.Fields("Num").Value, "00", rs.Fields("Adres").Value, rs.Fields("Port").Value)
            End If

            If ("a" & rs.Fields("Ln1").Value) <> "a" Then
                Tabela_Przejscia.Rows.Add(rs.Fields("Ln1").Value, rs.Fields("Ln1_rodzaj").Value, rs.Fields("Num").Value, "01", rs.Fields("Adres").Value, rs.Fields("Port").Value)
            End If

            If ("a" & rs.Fields("Ln2").Value) <> "a" Then
                Tabela_Przejscia.Rows.Add(rs.Fields("Ln2").Value, rs.Fields("Ln2_rodzaj").Value, rs.Fields("Num").Value, "02", rs.Fields("Adres").Value, rs.Fields("Port").Value)
            End If

            If ("a" & rs.Fields("Ln3").Value) <> "a" Then
                Tabela_Przejscia.Rows.Add(rs.Fields("Ln3").Value, rs.Fields("Ln3_rodzaj").Value, rs.Fields("Num").Value, "03", rs.Fields("Adres").Value, rs.Fields("Port").Value)
            End If

            If ("a" & rs.Fields("Ln4").Value) <> "a" Then
                Tabela_Przejscia.Rows.Add(rs.Fields("Ln4").Value, rs.Fields("Ln4_rodzaj").Value, rs.Fields("Num").Value, "04", rs.Fields("Adres").Value, rs.Fields("Port").Value)
            End If

            If ("a" & rs.Fields("Ln5").Value) <> "a" Then
                Tabela_Przejscia.Rows.Add(rs.Fields("Ln5").Value, rs.Fields("Ln5_rodzaj").Value, rs.Fields("Num").Value, "05", rs.Fields("Adres").Value, rs.Fields("Port").Value)
            End If

            If ("a" & rs.Fields("Ln6").Value) <> "a" Then
                Tabela_Przejscia.Rows.Add(rs.Fields("Ln6").Value, rs.Fields("Ln6_rodzaj").Value, rs.Fields("Num").Value, "06", rs.Fields("Adres").Value, rs.Fields("Port").Value)
            End If

            If ("a" & rs.Fields("Ln7").Value) <> "a" Then
                Tabela_Przejscia.Rows.Add(rs.Fields("Ln7").Value, rs.Fields("Ln7_rodzaj").Value, rs.Fields("Num").Value, "07", rs.Fields("Adres").Value, rs.Fields("Port").Value)
            End If
            rs.MoveNext()
        End While
        rs.Close()
        Db.Close()
    End Sub


    ''' <summary>
    ''' Rebuilds the card list and puts the form back into browsing: the check and new buttons are
    ''' re-enabled and the edit panel is cleared before the reload starts.
    ''' </summary>
    Private Sub Wpisz_wszystkie_karty()
        On Error Resume Next
        Dim SqlString As String
        Dim Db As ADODB.Connection
        Dim rs As ADODB.Recordset
        Klawisz_Sprawdz_karte.Enabled = True
        Klawisz_Nowa_pozycja.Enabled = True
        ' A white selection colour makes the current row look unselected after the reload.
        Tabela_Karty.RowsDefaultCellStyle.SelectionBackColor = Color.White
        Czyszczenie_ramki_edycja()

        Tabela_Karty.Rows.Clear()
        Tabela_Karty.Refresh()
        SqlString = "SELECT * FROM hotel ORDER BY Lp"

        Db = New ADODB.Connection
        Db.Open(string_bazy)

        rs = New ADODB.Recordset
        rs.ActiveConnection = Db
        rs.Open(SqlString, Db, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        ' The card grid has already been cleared at this point, so after a failure the list stays
        ' empty.
        If Err.Number <> 0 Then MsgBox("Brak dostępu do bazy danych", MsgBoxStyle.Critical, "Zalvanix") : Exit Sub
        ' Dropping Maximum to 0 first pulls any leftover Value down to 0 before the new range is
        ' applied.
        Tasma.Maximum = 0
        ' RecordCount gives a real count here because the cursor is static. For example, with 40
        ' cards the bar fills to 40 during the loop and is then reset to 0.
        Tasma.Maximum = rs.RecordCount
        Tasma.Value = 0
        If rs.RecordCount > 0 Then
            While Not rs.EOF
                Tabela_Karty.Rows.Add(rs.Fields("Lp").Value, rs.Fields("NumKarty").Value, rs.Fields("Nazwisko").Value)
                Tasma.Value = Tasma.Value + 1
                rs.MoveNext()
            End While
        End If
        Tasma.Value = 0
        rs.Close()
        Db.Close()
    End Sub

    ''' <summary>
    ''' Puts the panel into "nowa" mode with empty fields. Only the edit panel, Zapisz and Zrezygnuj
    ''' stay usable until one of those buttons is pressed.
    ''' </summary>
    Private Sub Klawisz_Nowa_pozycja_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Nowa_pozycja.Click
        On Error Resume Next
        Jaka_czynnosc = "nowa"
        Czyszczenie_ramki_edycja()
        Tabela_Karty.RowsDefaultCellStyle.SelectionBackColor = Color.White
        Ramka_edycja.BackColor = Color.LightGreen
        edycjaNazwisko.Enabled = True
        edycjaNazwisko.ReadOnly = False
        edycjaNumerKarty.Enabled = True
        edycjaNumerKarty.ReadOnly = False
        Klawisz_Zrezygnuj.Enabled = True
        Klawisz_Zapisz.Enabled = True
        ' Locking the grids and search panel keeps the selection from changing while the panel is
        ' being edited.
        Tabela_Karty.Enabled = False
        Ramka_szukaj.Enabled = False
        Fr_klawisze.Enabled = False
        Tabela_Przejscia.Enabled = False
    End Sub

    ''' <summary>
    ''' Unlike the new-card handler, this keeps the loaded field values so they can be changed in
    ''' place. An empty txtAutonumer means no card is selected, and the handler stops there.
    ''' </summary>
    Private Sub Klawisz_Edycja_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Edycja.Click
        On Error Resume Next
        If Len(txtAutonumer.Text) < 1 Then
            MsgBox("Proszę wskazać kartę - brelok", MsgBoxStyle.Critical, "Zalvanix")
            Exit Sub
        End If

        Jaka_czynnosc = "edycja"
        Ramka_edycja.BackColor = Color.LightGreen
        edycjaNazwisko.Enabled = True
        edycjaNazwisko.ReadOnly = False
        edycjaNumerKarty.Enabled = True
        edycjaNumerKarty.ReadOnly = False
        Klawisz_Zrezygnuj.Enabled = True
        Klawisz_Zapisz.Enabled = True
        Tabela_Karty.Enabled = False
        Ramka_szukaj.Enabled = False
        Fr_klawisze.Enabled = False
        Tabela_Przejscia.Enabled = False
    End Sub

    ''' <summary>
    ''' Koniec is set before Close so that it already holds "tak" when the closing events run.
    ''' </summary>
    Private Sub Klawisz_Koniec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Koniec.Click
        On Error Resume Next
        Koniec = "tak"
        Me.Close()
    End Sub

    ''' <summary>
    ''' Restores browsing by unlocking the grids, search panel and buttons. Clearing the panel last
    ''' discards whatever was typed.
    ''' </summary>
    Private Sub Klawisz_Zrezygnuj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Zrezygnuj.Click
        On Error Resume Next
        Ramka_edycja.BackColor = SystemColors.Control
        edycjaNazwisko.ReadOnly = True
        Klawisz_Zrezygnuj.Enabled = False
        Klawisz_Zapisz.Enabled = False
        edycjaNumerKarty.Enabled = False
        edycjaNumerKarty.ReadOnly = True
        Tabela_Karty.Enabled = True
        Ramka_szukaj.Enabled = True
        Fr_klawisze.Enabled = True
        Tabela_Przejscia.Enabled = True
        Czyszczenie_ramki_edycja()
    End Sub

End Class
