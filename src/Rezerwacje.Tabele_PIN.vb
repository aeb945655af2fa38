' Fills two grids from the hotelgate table, turning each record's up to eight line slots (Ln0 to
' Ln7, each with its Lpin) into one grid row per filled slot. Each such row is tagged with its
' two-digit slot number and repeats the record's shared Num, Adres and Port values.
' Wpisywanie_tabeli_PIN fills Tabela_PIN and also adds the slot kind, Typ and the Doba_OD and
' Doba_DO range. Wpisanie_stalych_kodow_PIN fills Tabela_PIN_staly and resets its panel, and the
' CellClick handler then copies the clicked row into the staly text boxes. Each loader opens its
' own connection from Zmienne_publiczne.string_bazy and closes it after reading.
Partial Public Class Rezerwacje
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds Tabela_PIN from scratch on every call; rows are added by position with ten values,
    ''' so the grid's columns must stay in this exact order.
    ''' </summary>
    Private Sub Wpisywanie_tabeli_PIN()
        '' Odczyt tabeli kodów PIN

        Tabela_PIN.Rows.Clear()

        ' Any error skips only the failing statement, so a missing field can leave the grid partly
        ' filled with no message; a failed connection is reported.
        On Error Resume Next
        Dim rs As ADODB.Recordset
        Dim cn As ADODB.Connection
        Dim sSQL As String

        cn = New ADODB.Connection()
        cn.Open(Zmienne_publiczne.string_bazy)

        sSQL = "SELECT * FROM hotelgate ORDER BY Lp"
        rs = New ADODB.Recordset()
        rs.ActiveConnection = cn
        rs.Open(sSQL, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        ' Err is not reset after cn.Open, so this single check catches a failed connection as well
        ' as a failed query.
        If Err.Number <> 0 Then MsgBox("Brak dostępu do bazy danych", MsgBoxStyle.Critical, "Zalvanix") : Exit Sub

        ' Records arrive in Lp order and slots 0 to 7 are added in turn within each record, so the
        ' grid is ordered by Lp, then by slot.
        Do Until rs.EOF
            ' Prefixing "a" makes a null or empty Ln field compare equal to "a", so that slot is
            ' skipped; a record with only Ln0 and Ln3 set yields two rows, tagged "00" and "03".
            If "a" & rs.Fields("Ln0").Value <> "a" Then Tabela_PIN.Rows.Add(rs.Fields("Ln0").Value, rs.Fields("Ln0_rodzaj").Value, rs.Fields("Lpin0").Value, rs.Fields("Num").Value, "00", rs.Fields("Adres").Value, rs.Fields("Port").Value, rs.Fields("Typ").Value, rs.Fields("Doba_OD").Value, rs.Fields("Doba_DO").Value)
            If "a" & rs.Fields("Ln1").Value <> "a" Then Tabela_PIN.Rows.Add(rs.Fields("Ln1").Value, rs.Fields("Ln1_rodzaj").Value, rs.Fields("Lpin1").Value, rs.Fields("Num").Value, "01", rs.Fields("Adres").Value, rs.Fields("Port").Value, rs.Fields("Typ").Value, rs.Fields("Doba_OD").Value, rs.Fields("Doba_DO").Value)
            If "a" & rs.Fields("Ln2").Value <> "a" Then Tabela_PIN.Rows.Add(rs.Fields("Ln2").Value, rs.Fields("Ln2_rodzaj").Value, rs.Fields("Lpin2").Value, rs.Fields("Num").Value, "02", rs.Fields("Adres").Value, rs.Fields("Port").Value, rs.Fields("Typ").Value, rs.Fields("Doba_OD").Value, rs.Fields("Doba_DO").Value)
            If "a" & rs.Fields("Ln3").Value <> "a" Then Tabela_PIN.Rows.Add(rs.Fields("Ln3").Value, rs.Fields("Ln3_rodzaj").Value, rs.Fields("Lpin3").Value, rs.Fields("Num").Value, "03", rs.Fields("Adres").Value, rs.Fields("Port").Value, rs.Fields("Typ").Value, rs.Fields("Doba_OD").Value, rs.Fields("Doba_DO").Value)
            If "a" & rs.Fields("Ln4").Value <> "a" Then Tabela_PIN.Rows.Add(rs.Fields("Ln4").Value, rs.Fields("Ln4_rodzaj").Value, rs.Fields("Lpin4").Value, rs.Fields("Num").Value, "04", rs.Fields("Adres").Value, rs.Fields("Port").Value, rs.Fields("Typ").Value, rs.Fields("Doba_OD").Value, rs.Fields("Doba_DO").Value)
            If "a" & rs.Fields("Ln5").Value <> "a" Then Tabela_PIN.Rows.Add(rs.Fields("Ln5").Value, rs.Fields("Ln5_rodzaj").Value, rs.Fields("Lpin5").Value, rs.Fields("Num").Value, "05", rs.Fields("Adres").Value, rs.Fields("Port").Value, rs.Fields("Typ").Value, rs.Fields("Doba_OD").Value, rs.Fields("Doba_DO").Value)
            If "a" & rs.Fields("Ln6").Value <> "a" Then Tabela_PIN.Rows.Add(rs.Fields("Ln6").Value, rs.Fields("Ln6_rodzaj").Value, rs.Fields("Lpin6").Value, rs.Fields("Num").Value, "06", rs.Fields("Adres").Value, rs.Fields("Port").Value, rs.Fields("Typ").Value, rs.Fields("Doba_OD").Value, rs.Fields("Doba_DO").Value)
            If "a" & rs.Fields("Ln7").Value <> "a" Then Tabela_PIN.Rows.Add(rs.Fields("Ln7").Value, rs.Fields("Ln7_rodzaj").Value, rs.Fields("Lpin7").Value, rs.Fields("Num").Value, "07", rs.Fields("Adres").Value, rs.Fields("Port").Value, rs.Fields("Typ").Value, rs.Fields("Doba_OD").Value, rs.Fields("Doba_DO").Value)
            rs.MoveNext()
        Loop

        rs.Close()
        cn.Close()
    End Sub

    ''' <summary>
    ''' Works like Wpisywanie_tabeli_PIN but adds only six values per row (no kind, Typ or dates),
    ''' and first resets the fixed-PIN panel.
    ''' </summary>
    Private Sub Wpisanie_stalych_kodow_PIN()
        ' Wpisywanie stałych kodów PIN do tabeli

        On Error Resume Next

        Tabela_PIN_staly.Rows.Clear()

        Tabela_PIN_staly.Visible = True
        Ramka_PIN_staly.Visible = True

        ' A white selection colour hides which row is selected after a reload;
        ' Tabela_PIN_staly_CellClick turns it yellow once the user picks a row.
        Tabela_PIN_staly.RowsDefaultCellStyle.SelectionBackColor = Color.White

        ' Empties the entry box on every reload, and Refresh repaints it at once.
        Me.txtPIN_do_wpisania.Text = ""
        Me.txtPIN_do_wpisania.Refresh()

        Dim rs As ADODB.Recordset
        Dim cn As ADODB.Connection
        Dim sSQL As String

        cn = New ADODB.Connection()
        cn.Open(Zmienne_publiczne.string_bazy)

        sSQL = "SELECT * FROM hotelgate ORDER BY Lp"
        rs = New ADODB.Recordset()
        rs.ActiveConnection = cn
        rs.Open(sSQL, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        ' As in Wpisywanie_tabeli_PIN, this check also covers a failed cn.Open, because Err is not
        ' cleared between the two calls.
        If Err.Number <> 0 Then MsgBox("Brak dostępu do bazy danych", MsgBoxStyle.Critical, "Zalvanix") : Exit Sub

        Do Until rs.EOF
            ' Here the slot number is the fourth value, not the fifth as in Tabela_PIN, which
            ' matches this grid's shorter column list.
            If "a" & rs.Fields("Ln0").Value <> "a" Then Tabela_PIN_staly.Rows.Add(rs.Fields("Ln0").Value, rs.Fields("Lpin0").Value, rs.Fields("Num").Value, "00", rs.Fields("Adres").Value, rs.Fields("Port").Value)
            If "a" & rs.Fields("Ln1").Value <> "a" Then Tabela_PIN_staly.Rows.Add(rs.Fields("Ln1").Value, rs.Fields("Lpin1").Value, rs.Fields("Num").Value, "01", rs.Fields("Adres").Value, rs.Fields("Port").Value)
            If "a" & rs.Fields("Ln2").Value <> "a" Then Tabela_PIN_staly.Rows.Add(rs.Fields("Ln2").Value, rs.Fields("Lpin2").Value, rs.Fields("Num").Value, "02", rs.Fields("Adres").Value, rs.Fields("Port").Value)
            If "a" & rs.Fields("Ln3").Value <> "a" Then Tabela_PIN_staly.Rows.Add(rs.Fields("Ln3").Value, rs.Fields("Lpin3").Value, rs.Fields("Num").Value, "03", rs.Fields("Adres").Value, rs.Fields("Port").Value)
            If "a" & rs.Fields("Ln4").Value <> "a" Then Tabela_PIN_staly.Rows.Add(rs.Fields("Ln4").Value, rs.Fields("Lpin4").Value, rs.Fields("Num").Value, "04", rs.Fields("Adres").Value, rs.Fields("Port").Value)
            If "a" & rs.Fields("Ln5").Value <> "a" Then Tabela_PIN_staly.Rows.Add(rs.Fields("Ln5").Value, rs.Fields("Lpin5").Value, rs.Fields("Num").Value, "05", rs.Fields("Adres").Value, rs.Fields("Port").Value)
            If "a" & rs.Fields("Ln6").Value <> "a" Then Tabela_PIN_staly.Rows.Add(rs.Fields("Ln6").Value, rs.Fields("Lpin6").Value, rs.Fields("Num").Value, "06", rs.Fields("Adres").Value, rs.Fields("Port").Value)
            If "a" & rs.Fields("Ln7").Value <> "a" Then Tabela_PIN_staly.Rows.Add(rs.Fields("Ln7").Value, rs.Fields("Lpin7").Value, rs.Fields("Num").Value, "07", rs.Fields("Adres").Value, rs.Fields("Port").Value)
            rs.MoveNext()
        Loop

        rs.Close()
        cn.Close()
    End Sub


    ''' <summary>
    ''' Reads the clicked row's cells by column name, so the grid must have columns named PIN,
    ''' Linia, GS, IP and Port.
    ''' </summary>
    Private Sub Tabela_PIN_staly_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Tabela_PIN_staly.CellClick
        ' Po kliknięciu na wiersz stałych kodów PIN, tabelę gotowych pinów należy rozjaśnić

        On Error Resume Next

        Tabela_PIN_staly.RowsDefaultCellStyle.SelectionBackColor = Color.Yellow

        ' The boxes are blanked first, so if a later cell read fails and On Error Resume Next
        ' skips it, that box shows empty instead of the previous row's value.
        Me.stalyPIN.Text = ""
        Me.stalyKtora.Text = ""
        Me.stalyGS.Text = ""
        Me.stalyIP.Text = ""
        Me.stalyPort.Text = ""

        ' Repaints the form so the cleared boxes and the yellow highlight show before the new
        ' values are filled in.
        Me.Refresh()

        Me.stalyPIN.Text = Tabela_PIN_staly.CurrentRow.Cells("PIN").Value
        Me.stalyKtora.Text = Tabela_PIN_staly.CurrentRow.Cells("Linia").Value
        Me.stalyGS.Text = Tabela_PIN_staly.CurrentRow.Cells("GS").Value
        Me.stalyIP.Text = Tabela_PIN_staly.CurrentRow.Cells("IP").Value
        Me.stalyPort.Text = Tabela_PIN_staly.CurrentRow.Cells("Port").Value

    End Sub


End Class
