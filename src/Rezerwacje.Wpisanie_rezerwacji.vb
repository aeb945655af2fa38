' Fills the reservations grid from the ADODB database for a 20-day window starting at the date
' picker value, after the form's load sequence. Load hides and sizes the grid, then starts a
' timer. The timer's first tick switches the timer off and runs three setup routines in a fixed
' order. Wpisanie_rezerwacji reads rows from the rezerwacje table and adds only the slot columns
' that texRodzaj, texKtora and texGS select.
Imports ADODB
Partial Public Class Rezerwacje
    Inherits System.Windows.Forms.Form

    Private Sub Rezerwacje_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        Me.Tabela_rezerwacje.Size = New Point(90, 367)
        Me.Tabela_rezerwacje.Visible = False
        ' The three routines run from the timer tick, which fires only after Load has returned.
        Me.Timer_otwieranie_formy.Enabled = True
    End Sub
    Private Sub Timer_otwieranie_formy_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_otwieranie_formy.Tick
        On Error Resume Next
        ' The timer is switched off before the calls, so one form opening runs the routines only
        ' once.
        Me.Timer_otwieranie_formy.Enabled = False

        Wpisanie_stalych_kodow_PIN()
        Wpisywanie_tabeli_PIN()
        Wpisywanie_tabeli_wolny()

    End Sub
    Private Sub Wpisanie_rezerwacji()
        On Error Resume Next
        ' Rows are cleared first so that i_wier, counted from 0, matches the index of each row
        ' added below.
        Tabela_rezerwacje.Rows.Clear()

        Dim cn As ADODB.Connection
        cn = New ADODB.Connection
        cn.Open(string_bazy)

        Dim rs As ADODB.Recordset
        Dim strSQL As String

        Tabela_rezerwacje.RowsDefaultCellStyle.SelectionBackColor = Color.White
        Dim data_pocz, data_koniec As Date
        Dim data_pocz1, data_koniec0 As String

        data_pocz = Rezerwacje_data_tabeli_start.Value
        ' The end date is compared with <, so the window is the start day plus the next 19 days.
        data_koniec = data_pocz.AddDays(20)

        ' Adding 100 and taking two characters pads to two digits: month 3 gives 103, then "03".
        ' The fixed-width yyyy-MM-dd text is compared as a string in the SQL.
        data_pocz1 = data_pocz.Year & "-" & Mid((data_pocz.Month + 100), 2, 2) & "-" & Mid((data_pocz.Day + 100), 2, 2)
        data_koniec0 = data_koniec.Year & "-" & Mid((data_koniec.Month + 100), 2, 2) & "-" & Mid((data_koniec.Day + 100), 2, 2)
        strSQL = "SELECT * FROM rezerwacje  WHERE [Data] >= '" & data_pocz1 & "' AND [Data] < '" & data_koniec0 & "' ORDER BY Lp"

        rs = New ADODB.Recordset
        rs.ActiveConnection = cn
        rs.Open(strSQL, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        ' Errors are suppressed, so Err.Number here also reports a failure from any earlier line
        ' in this sub, including cn.Open.
        If Err.Number <> 0 Then MsgBox("Brak dostępu do bazy danych", MsgBoxStyle.Critical, "Zalvanix") : Exit Sub


        Dim i_wier As Integer = 0
        Dim prefix As String
        While rs.EOF = False
            ' Column names are "G", the Dec_Hex result for texKtora, the texGS text, then a slot
            ' number from 1 up to texRodzaj.
            prefix = "G" & Dec_Hex(Me.texKtora.Text) & Me.texGS.Text
            ' Values "1" to "8" add the date, the day column and that many slot fields. Any other
            ' value adds no row.
            If Me.texRodzaj.Text = "1" Then
                Me.Tabela_rezerwacje.Rows.Add(rs.Fields("Data").Value, rs.Fields("Dz_tyg").Value, rs.Fields(prefix & "1").Value)
            ElseIf Me.texRodzaj.Text = "2" Then
                Me.Tabela_rezerwacje.Rows.Add(rs.Fields("Data").Value, rs.Fields("Dz_tyg").Value, rs.Fields(prefix & "1").Value, rs.Fields(prefix & "2").Value)
            ElseIf Me.texRodzaj.Text = "3" Then
                Me.Tabela_rezerwacje.Rows.Add(rs.Fields("Data").Value, rs.Fields("Dz_tyg").Value, rs.Fields(prefix & "1").Value, rs.Fields(prefix & "2").Value, rs.Fields(prefix & "3").Value)
            ElseIf Me.texRodzaj.Text = "4" Then
                Me.Tabela_rezerwacje.Rows.Add(rs.Fields("Data").Value, rs.Fields("Dz_tyg").Value, rs.Fields(prefix & "1").Value, rs.Fields(prefix & "2").Value, rs.Fields(prefix & "3").Value, rs.Fields(prefix & "4").Value)
            ElseIf Me.texRodzaj.Text = "5" Then
                Me.Tabela_rezerwacje.Rows.Add(rs.Fields("Data").Value, rs.Fields("Dz_tyg").Value, rs.Fields(prefix & "1").Value, rs.Fields(prefix & "2").Value, rs.Fields(prefix & "3").Value, rs.Fields(prefix & "4").Value, rs.Fields(prefix & "5").Value)
            ElseIf Me.texRodzaj.Text = "6" Then
                Me.Tabela_rezerwacje.Rows.Add(rs.Fields("Data").Value, rs.Fields("Dz_tyg").Value, rs.Fields(prefix & "1").Value, rs.Fields(prefix & "2").Value, rs.Fields(prefix & "3").Value, rs.Fields(prefix & "4").Value, rs.Fields(prefix & "5").Value, rs.Fields(prefix & "6").Value)
            ElseIf Me.texRodzaj.Text = "7" Then
                Me.Tabela_rezerwacje.Rows.Add(rs.Fields("Data").Value, rs.Fields("Dz_tyg").Value, rs.Fields(prefix & "1").Value, rs.Fields(prefix & "2").Value, rs.Fields(prefix & "3").Value, rs.Fields(prefix & "4").Value, rs.Fields(prefix & "5").Value, rs.Fields(prefix & "6").Value, rs.Fields(prefix & "7").Value)
            ElseIf Me.texRodzaj.Text = "8" Then
                Me.Tabela_rezerwacje.Rows.Add(rs.Fields("Data").Value, rs.Fields("Dz_tyg").Value, rs.Fields(prefix & "1").Value, rs.Fields(prefix & "2").Value, rs.Fields(prefix & "3").Value, rs.Fields(prefix & "4").Value, rs.Fields(prefix & "5").Value, rs.Fields(prefix & "6").Value, rs.Fields(prefix & "7").Value, rs.Fields(prefix & "8").Value)
            End If
            ' Rows with Dz_tyg 6 are shaded light gray and rows with 0 light green. Other rows
            ' keep the default colour.
            If rs.Fields("Dz_tyg").Value = "6" Then
                Me.Tabela_rezerwacje.Rows(i_wier).DefaultCellStyle.BackColor = Color.LightGray
            ElseIf rs.Fields("Dz_tyg").Value = 0 Then
                Me.Tabela_rezerwacje.Rows(i_wier).DefaultCellStyle.BackColor = Color.LightGreen
            End If
            i_wier = i_wier + 1

            rs.MoveNext()
        End While
        rs.Close()
        cn.Close()
        ' With cell selection, a click selects single cells rather than whole rows.
        Me.Tabela_rezerwacje.SelectionMode = DataGridViewSelectionMode.CellSelect
    End Sub
End Class
