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

    Private Sub Zapisz(ByVal okno As Hotel_M.Karty, ByVal numer As String)
        okno.Klawisz_Nowa_pozycja.PerformClick()
        okno.edycjaNumerKarty.Text = numer
        okno.edycjaNazwisko.Text = "Nowak"
        okno.Klawisz_Zapisz.PerformClick()
    End Sub

    ' A controller at the stand-in with two named doors, through Konfiguracja's own Zapisz.
    Private Function DwaPrzejscia() As Process
        DwaPrzejscia = Sterownik("127.0.0.2", "1007", "E1")
        Dim konf = KonfiguracjaTesty.Otworz()
        KonfiguracjaTesty.Dodaj(konf, "Parter", "127.0.0.2", "1007")
        KonfiguracjaTesty.Wybierz(konf, 0)
        konf.DS2400HLn0.Text = "Pokoj 1"
        konf.DS2400HLn1.Text = "Pokoj 2"
        konf.Klawisz_Zapisz.PerformClick()
        konf.Close()
    End Function

    Private Sub Wybierz(ByVal okno As Hotel_M.Karty, ByVal karta As Integer, ByVal przejscie As Integer)
        okno.Tabela_Karty.CurrentCell = okno.Tabela_Karty.Rows(karta).Cells(0)
        Wywolaj(okno, "Tabela_Karty_Click", Nothing, EventArgs.Empty)
        okno.Tabela_Przejscia.CurrentCell = okno.Tabela_Przejscia.Rows(przejscie).Cells(0)
        Wywolaj(okno, "Tabela_Przejscia_Click", Nothing, EventArgs.Empty)
    End Sub

    Private Function Sprawdz(ByVal okno As Hotel_M.Karty, ByVal przejscie As Integer, Optional ByVal karta As Integer = 0) As String
        Wybierz(okno, karta, przejscie)
        okno.Klawisz_Sprawdz_karte.PerformClick()
        Return Komunikaty.Last()
    End Function

    <Fact>
    Public Sub ZapisanaKartaJestNaLiscie()
        NowyKatalog()
        PierwszeUruchomienie()
        Dim okno As Hotel_M.Karty = Otworz()
        Zapisz(okno, "12AB56CD")
        okno.Close()
        Assert.Equal({"12AB56CD Nowak"}, Karty(Otworz()))
    End Sub

    <Fact>
    Public Sub BledneNumeryKartNieSaZapisywane()
        NowyKatalog()
        PierwszeUruchomienie()
        Dim okno As Hotel_M.Karty = Otworz()
        Zapisz(okno, "12AB56C")
        Assert.Equal("Numer karty musi się składać z 8 znaków", Komunikaty.Last())
        Zapisz(okno, "12AB56CG")
        Assert.Equal("Dopuszczalne znaki 0,1,2,3,4,5,6,7,8,9,A,B,C,D,E,F", Komunikaty.Last())
        Zapisz(okno, "12ab56cd")
        Zapisz(okno, "12AB56CD")
        Assert.Equal("W wykazie jest już karta - brelok o takim numerze", Komunikaty.Last())
        ' A second card edited to the first one's number is a duplicate; saved with the database out
        ' of reach, the edit stays in the panel.
        Zapisz(okno, "A1B2C3D4")
        okno.Tabela_Karty.CurrentCell = okno.Tabela_Karty.Rows(1).Cells(0)
        Wywolaj(okno, "Tabela_Karty_Click", Nothing, EventArgs.Empty)
        okno.Klawisz_Edycja.PerformClick()
        Komunikaty.Clear()
        okno.edycjaNumerKarty.Text = "12AB56CD"
        okno.Klawisz_Zapisz.PerformClick()
        Baza(False)
        okno.edycjaNumerKarty.Text = "55AA55AA"
        okno.Klawisz_Zapisz.PerformClick()
        Baza(True)
        Assert.Equal({"W wykazie jest już karta - brelok o takim numerze", "Brak dostępu do bazy danych"}, Komunikaty)
        Assert.Equal("55AA55AA", okno.edycjaNumerKarty.Text)
        Assert.Equal({"12AB56CD Nowak", "A1B2C3D4 Nowak"}, Karty(Otworz()))
    End Sub

    <Fact>
    Public Sub KartaOtwieraWybranePrzejscia()
        NowyKatalog()
        PierwszeUruchomienie()
        Dim proces As Process = DwaPrzejscia()
        Dim okno As Hotel_M.Karty = Otworz()
        Assert.Equal(2, okno.Tabela_Przejscia.Rows.Count)
        Zapisz(okno, "12AB56CD")
        For przejscie As Integer = 0 To 1
            Wybierz(okno, 0, przejscie)
            okno.Klawisz_Wpisz_karte.PerformClick()
        Next
        Assert.Equal("03", KonfiguracjaTesty.Pole("hotel", "L0"))
        Assert.Equal("Karta otwiera to przejście", Sprawdz(okno, 0))
        Assert.Equal("Karta otwiera to przejście", Sprawdz(okno, 1))
        Wybierz(okno, 0, 1)
        okno.Klawisz_Usun_karte.PerformClick()
        Assert.Equal("Polecenie wykonane", Komunikaty.Last())
        Assert.Equal("01", KonfiguracjaTesty.Pole("hotel", "L0"))
        Assert.Equal("Karta nie otwiera tego przejścia", Sprawdz(okno, 1))
        Assert.Equal("Karta otwiera to przejście", Sprawdz(okno, 0))
        ' A second card, typed in lower case, with no right on this controller: taking a door away
        ' from it gives it none (not the first card's), and the door written for it opens.
        Zapisz(okno, "a1b2c3d4")
        Wybierz(okno, 1, 1)
        okno.Klawisz_Usun_karte.PerformClick()
        Assert.Equal({"01", "00"}, {KonfiguracjaTesty.Pole("hotel", "L0"), KonfiguracjaTesty.Pole("hotel", "L0", 1)})
        Assert.Equal("Karta nie otwiera tego przejścia", Sprawdz(okno, 0, 1))
        Wybierz(okno, 1, 1)
        okno.Klawisz_Wpisz_karte.PerformClick()
        Assert.Equal({"A1B2C3D4", "02"}, {KonfiguracjaTesty.Pole("hotel", "NumKarty", 1), KonfiguracjaTesty.Pole("hotel", "L0", 1)})
        Assert.Equal("Karta otwiera to przejście", Sprawdz(okno, 1, 1))
        ' With the database out of reach no card is written or taken away (none left from before).
        Baza(False)
        okno.Klawisz_Wpisz_karte.PerformClick()
        Assert.Equal("Polecenie nie zostało wykonane", Komunikaty.Last())
        okno.Klawisz_Usun_karte.PerformClick()
        Assert.Equal("Polecenie nie zostało wykonane", Komunikaty.Last())
        Baza(True)
        ' With the controller stopped, or an address that is none, the check gives no verdict.
        Wstrzymaj(proces)
        Assert.Equal("Polecenie nie zostało wykonane", Sprawdz(okno, 0))
        Komunikaty.Clear()
        okno.txtIP.Text = "adres"
        okno.Klawisz_Sprawdz_karte.PerformClick()
        Assert.Equal({"Polecenie nie zostało wykonane"}, Komunikaty)
    End Sub

    <Fact>
    Public Sub WyczyscIUstawianieCzasu()
        NowyKatalog()
        PierwszeUruchomienie()
        DwaPrzejscia()
        Dim okno As Hotel_M.Karty = Otworz()
        Zapisz(okno, "12AB56CD")
        Wybierz(okno, 0, 0)
        okno.Klawisz_Wyczysc.PerformClick()
        Czekaj(300)
        Assert.Equal("", okno.txtAutonumer.Text)
        Assert.Equal({"12AB56CD Nowak"}, Karty(okno))
        okno.Klawisz_testowanie_polaczenia.PerformClick()
        Assert.Equal("czas ustawiony", okno.txt_Test_Polaczenia.Text)
    End Sub
End Class
