' Clears two grids on load and starts a timer whose first tick fills them by calling
' Wpisz_nazwy_przejsc, then Wpisz_wszystkie_karty. Clicking a grid row turns that grid's selection
' highlight from white to yellow and copies the row's cells into edit boxes. Every handler runs
' under On Error Resume Next, so a failing statement is skipped and the next one still runs.
Partial Public Class Karty
    Inherits System.Windows.Forms.Form

    Private Sub Karty_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        Tabela_Karty.Rows.Clear()
        Tabela_Przejscia.Rows.Clear()
        Tabela_Karty.RowsDefaultCellStyle.SelectionBackColor = Color.White
        Tabela_Przejscia.RowsDefaultCellStyle.SelectionBackColor = Color.White

        Timer_otwieranie_formy.Enabled = True
    End Sub

    Private Sub Timer_otwieranie_formy_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_otwieranie_formy.Tick
        On Error Resume Next
        ' Turning the timer off first makes the fill run once; if left on, it would repeat at each
        ' interval.
        Timer_otwieranie_formy.Enabled = False

        Call Wpisz_nazwy_przejsc()


        Call Wpisz_wszystkie_karty()
    End Sub

    Private Sub Tabela_Karty_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tabela_Karty.Click
        On Error Resume Next
        Tabela_Karty.RowsDefaultCellStyle.SelectionBackColor = Color.Yellow

        ' With no current row, CurrentRow is Nothing, so each copy fails and is skipped, leaving
        ' the boxes unchanged.
        txtAutonumer.Text() = Tabela_Karty.CurrentRow.Cells("Lp").Value
        txtKarta.Text() = Tabela_Karty.CurrentRow.Cells("NumKarty").Value
        edycjaNazwisko.Text() = Tabela_Karty.CurrentRow.Cells("Nazwisko").Value
        edycjaNumerKarty.Text() = Tabela_Karty.CurrentRow.Cells("NumKarty").Value
    End Sub

    Private Sub Tabela_Przejscia_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tabela_Przejscia.Click
        On Error Resume Next
        Tabela_Przejscia.RowsDefaultCellStyle.SelectionBackColor = Color.Yellow

        txtKtora.Text() = Tabela_Przejscia.CurrentRow.Cells("Linia").Value
        txtGS.Text() = Tabela_Przejscia.CurrentRow.Cells("Gs").Value
        txtIP.Text() = Tabela_Przejscia.CurrentRow.Cells("Adres").Value
        txtPort.Text() = Tabela_Przejscia.CurrentRow.Cells("Port").Value
    End Sub


End Class
