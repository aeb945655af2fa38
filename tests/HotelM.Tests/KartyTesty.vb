Imports Xunit

Public Class KartyTesty
    Private Function Otworz() As Hotel_M.Karty
        Dim okno As New Hotel_M.Karty()
        okno.Show()
        Czekaj(300)
        Return okno
    End Function

    Private Function Karty(ByVal okno As Hotel_M.Karty) As List(Of String)
        Return okno.Tabela_Karty.Rows.Cast(Of DataGridViewRow)().Select(Function(w) CStr(w.Cells("NumKarty").Value & " " & w.Cells("Nazwisko").Value)).ToList()
    End Function

    <Fact>
    Public Sub K2_ZapisanaKartaJestNaLiscie()
        NowyKatalog()
        PierwszeUruchomienie()
        Dim okno As Hotel_M.Karty = Otworz()
        okno.Klawisz_Nowa_pozycja.PerformClick()
        okno.edycjaNumerKarty.Text = "12AB56CD"
        okno.edycjaNazwisko.Text = "Nowak"
        okno.Klawisz_Zapisz.PerformClick()
        okno.Close()
        Assert.Equal({"12AB56CD Nowak"}, Karty(Otworz()))
    End Sub
End Class
