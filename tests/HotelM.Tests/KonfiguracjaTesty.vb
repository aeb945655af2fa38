Imports System.IO
Imports Xunit

Public Class KonfiguracjaTesty
    Public Shared Function Otworz() As Hotel_M.Konfiguracja
        Dim okno As New Hotel_M.Konfiguracja()
        okno.Show()
        Czekaj(200)
        Return okno
    End Function

    ' "Dodaj linię", the controller's name, address and port, then "Zapisz".
    Public Shared Sub Dodaj(ByVal okno As Hotel_M.Konfiguracja, ByVal nazwa As String, ByVal adres As String, ByVal port As String)
        okno.Klawisz_Dodaj_linie.PerformClick()
        okno.Nazwa_urzadzenia.Text = nazwa
        okno.KodIP.Text = adres
        okno.cboPort.Text = port
        okno.Klawisz_Zapisz.PerformClick()
    End Sub

    Public Shared Sub Wybierz(ByVal okno As Hotel_M.Konfiguracja, ByVal wiersz As Integer)
        okno.Kontrolery.CurrentCell = okno.Kontrolery.Rows(wiersz).Cells(0)
        Wywolaj(okno, "Kontrolery_Click", Nothing, EventArgs.Empty)
    End Sub

    Public Shared Function Pole(ByVal tabela As String, ByVal nazwa As String, Optional ByVal wiersz As Integer = 0) As Object
        Dim baza As New ADODB.Connection
        baza.Open(Hotel_M.Zmienne_publiczne.string_bazy)
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT * FROM " & tabela & " ORDER BY Lp", baza, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        For i As Integer = 1 To wiersz
            rs.MoveNext()
        Next
        Pole = rs.Fields(nazwa).Value
        baza.Close()
    End Function

    Private Function Nazwy(ByVal okno As Hotel_M.Konfiguracja) As String()
        Return okno.Kontrolery.Rows.Cast(Of DataGridViewRow)().Select(Function(w) CStr(w.Cells(0).Value & " " & w.Cells(1).Value)).ToArray()
    End Function

    Private Uruchomiony As Process

    ' A controller at a stand-in of the given model, added and selected in a new form.
    Private Function Wybrany(ByVal model As String) As Hotel_M.Konfiguracja
        NowyKatalog()
        PierwszeUruchomienie()
        Uruchomiony = Sterownik("127.0.0.2", "1007", model)
        Dim okno = Otworz()
        Dodaj(okno, "Parter", "127.0.0.2", "1007")
        Wybierz(okno, 0)
        Return okno
    End Function

    <Fact>
    Public Sub DodaneSterownikiSaNaLiscie()
        NowyKatalog()
        PierwszeUruchomienie()
        Dim okno = Otworz()
        Dodaj(okno, "Parter", "127.0.0.2", "1007")
        Dodaj(okno, "Pietro", "127.0.0.3", "1008")
        Assert.False(okno.Informacja.Visible)
        Assert.Equal({"0 Parter", "1 Pietro"}, Nazwy(Otworz()))
        Assert.Equal("127.0.0.3", Pole("hotelgate", "Adres", 1))
    End Sub

    <Fact>
    Public Sub WybranySterownikPokazujePanelIZapisujeTyp()
        Dim okno = Wybrany("E4")
        Assert.True(okno.Frame2440.Visible)
        Assert.Equal("DS-2440", okno.Kontrolery.Rows(0).Cells("Urzadzenie").Value)
        Assert.Equal(Format(Date.Now, "yyyy-MM-dd"), okno.Kontrolery.Rows(0).Cells("Data").Value)
        Assert.Equal("E4", Pole("hotelgate", "Typ"))
        ' Line 1 is loaded as itself, not as line 10 that comes first in the table.
        Dim baza As New ADODB.Connection
        baza.Open(Hotel_M.Zmienne_publiczne.string_bazy)
        baza.Execute("INSERT INTO hotelgate (Num, Nazwa, Adres, Port) VALUES ('10', 'Dziesiaty', '127.0.0.2', '1007')")
        baza.Execute("INSERT INTO hotelgate (Num, Nazwa, Adres, Port) VALUES ('1', 'Pierwszy', '127.0.0.2', '1007')")
        baza.Close()
        Wywolaj(okno, "Wpisz_nazwy_kontrolerow")
        Wybierz(okno, 2)
        Assert.Equal("Pierwszy", okno.Nazwa_urzadzenia.Text)
        ' A controller that does not answer: the event memory is not reported cleared.
        Wstrzymaj(Uruchomiony)
        okno.DS2440_kasowanie_zdarzen.PerformClick()
        Assert.Equal("Polecenie nie zostało wykonane", Komunikaty.Last())
    End Sub

    <Fact>
    Public Sub ZapisPaneluWracaPrzyWyborzeIDodajeKalendarz()
        Dim okno = Wybrany("E1")
        okno.DS2400HLn1.Text = "Pokoj 12"
        okno.DS2400HLn1_rodzaj.Text = "2"
        okno.DS2400H_czas_zwarcia.Text = "5"
        okno.DS2400H_OD.Text = "14"
        okno.DS2400H_DO.Text = "11"
        okno.DS2400HTem1.Checked = True
        okno.Klawisz_Zapisz.PerformClick()
        Assert.Equal("Polecenie zostało wykonane", Komunikaty.Last())
        Wybierz(okno, 0)
        Assert.Equal({"Pokoj 12", "2", "5", "14", "11"}, {okno.DS2400HLn1.Text, okno.DS2400HLn1_rodzaj.Text, okno.DS2400H_czas_zwarcia.Text, okno.DS2400H_OD.Text, okno.DS2400H_DO.Text})
        Assert.True(okno.DS2400HTem1.Checked)
        Assert.False(okno.DS2400HTem0.Checked)
        Assert.Equal({"Pokoj 12", "65", "14"}, {Pole("hotelgate", "Ln1"), Pole("hotelgate", "Rodzaj"), Pole("hotelgate", "Doba_OD")})
        Assert.Equal(DBNull.Value, Pole("rezerwacje", "G00012"))
        ' The same parameters again to a controller that no longer answers: the last reply does
        ' not count.
        okno.Klawisz_Zapisz.PerformClick()
        Assert.Equal("Polecenie zostało wykonane", Komunikaty.Last())
        Wstrzymaj(Uruchomiony)
        okno.Klawisz_Zapisz.PerformClick()
        Assert.Equal("Parametry nie zostały wpisane do sterownika", Komunikaty.Last())
    End Sub

    <Fact>
    Public Sub UsuniecieOstatniejLinii()
        NowyKatalog()
        PierwszeUruchomienie()
        Dim okno = Otworz()
        Dodaj(okno, "Parter", "127.0.0.2", "1007")
        Dodaj(okno, "Pietro", "127.0.0.3", "1008")
        okno.Klawisz_usun_linie.PerformClick()
        Assert.Equal({"0 Parter"}, Nazwy(okno))
    End Sub

    <Fact>
    Public Sub UstawienieCzasu()
        Dim okno = Wybrany("E1")
        okno.Kontrolery.Rows(0).Cells("Status").Value = ""
        okno.Klawisz_Ustaw_czas.PerformClick()
        Assert.Equal("OK", okno.Kontrolery.Rows(0).Cells("Status").Value)
        Assert.Equal(Format(Date.Now, "HH:mm"), okno.Kontrolery.Rows(0).Cells("Godzina").Value)
        Assert.False(okno.Frame2400H.Visible)
    End Sub

    <Fact>
    Public Sub ZmianaAdresuIP()
        NowyKatalog()
        PierwszeUruchomienie()
        Sterownik("127.0.0.3", "1007", "E1")
        Hotel_M.My.MySettings.Default("AdresProgramowania") = "127.0.0.3"
        Dim okno = Otworz()
        okno.KodIP.Text = ""
        okno.Klawisz_Zmien_IP.PerformClick()
        Assert.Equal("proszę wpisać Adres IP", Komunikaty.Last())
        okno.KodIP.Text = "127.0.0.4"
        okno.cboPort.Text = "1007"
        okno.Klawisz_Zmien_IP.PerformClick()
        Assert.Equal("Polecenie zostało wykonane", Komunikaty.Last())
        Dodaj(okno, "Nowy", "127.0.0.4", "1007")
        Wybierz(okno, 0)
        Assert.True(okno.Frame2400H.Visible)
        ' The new address goes to the selected controller's row, and only when the controller
        ' confirms it (at 127.0.0.6 it no longer answers at 127.0.0.4).
        Dodaj(okno, "Drugi", "127.0.0.4", "1007")
        Wybierz(okno, 1)
        Hotel_M.My.MySettings.Default("AdresProgramowania") = "127.0.0.4"
        okno.KodIP.Text = "127.0.0.6"
        okno.Klawisz_Zmien_IP.PerformClick()
        Assert.Equal({"127.0.0.4", "127.0.0.6"}, {Pole("hotelgate", "Adres", 0), Pole("hotelgate", "Adres", 1)})
        okno.KodIP.Text = "127.0.0.7"
        okno.Klawisz_Zmien_IP.PerformClick()
        Assert.Equal("Adres IP nie został wpisany do sterownika", Komunikaty.Last())
        Assert.Equal("127.0.0.6", Pole("hotelgate", "Adres", 1))
    End Sub

    <Fact>
    Public Sub KasowaniePamieci()
        Dim okno = Wybrany("E1")
        okno.DS2400H_kasowanie_zdarzen.PerformClick()
        Assert.Equal("Pamięć zdarzeń została skasowana", Komunikaty.Last())
        okno.DS2400H_kasowanie_PIN.PerformClick()
        Assert.Equal("Polecenie wykonane", Komunikaty.Last())
        Dim baza As New ADODB.Connection
        baza.Open(Hotel_M.Zmienne_publiczne.string_bazy)
        baza.Execute("INSERT INTO hotel (NumKarty, L0) VALUES ('12AB56CD', '03')")
        baza.Close()
        okno.DS2400H_kasowanie_kart.PerformClick()
        Assert.Equal("Pamięć kart została skasowana", Komunikaty.Last())
        Assert.Equal("00000000", Pole("hotel", "L0"))
        ' With a controller that does not answer both clears fail, and the cards keep their rights.
        baza.Open(Hotel_M.Zmienne_publiczne.string_bazy)
        baza.Execute("UPDATE hotel SET L0 = '03'")
        baza.Close()
        Wstrzymaj(Uruchomiony)
        okno.DS2400H_kasowanie_kart.PerformClick()
        Assert.Equal("Polecenie nie zostało wykonane", Komunikaty.Last())
        Assert.Equal("03", Pole("hotel", "L0"))
        okno.DS2400H_kasowanie_zdarzen.PerformClick()
        Assert.Equal("Polecenie nie zostało wykonane", Komunikaty.Last())
    End Sub

    <Fact>
    Public Sub RodzajLiniiUkrywaCzujniki()
        Dim okno = Wybrany("E1")
        okno.DS2400HLn3_rodzaj.SelectedItem = "0"
        Assert.False(okno.DS2400HTem3.Visible)
        okno.DS2400HLn3_rodzaj.SelectedItem = "4"
        Assert.True(okno.DS2400HAla3.Visible)
    End Sub

    <Fact>
    Public Sub KopiaBazy()
        NowyKatalog()
        PierwszeUruchomienie()
        Dim kopia As String = Path.GetFullPath("kopia.mdb")
        Plik = kopia
        Dim okno = Otworz()
        okno.Klawisz_Kopia_bazy.PerformClick()
        Assert.Equal("Dane zostały skopiowane", Komunikaty.Last())
        Assert.Equal(File.ReadAllBytes("C:/Zalvanix/hotelm.mdb"), File.ReadAllBytes(kopia))
        ' Without the database file nothing is copied, and the user is told so.
        Baza(False)
        Plik = Path.GetFullPath("kopia2.mdb")
        okno.Klawisz_Kopia_bazy.PerformClick()
        Assert.Equal("Dane nie zostały skopiowane", Komunikaty.Last())
    End Sub

    <Fact>
    Public Sub UsuniecieStarychZdarzen()
        NowyKatalog()
        PierwszeUruchomienie()
        Dim baza As New ADODB.Connection
        baza.Open(Hotel_M.Zmienne_publiczne.string_bazy)
        baza.Execute("INSERT INTO hotelraport (Data) VALUES ('20260105')")
        baza.Execute("INSERT INTO hotelraport (Data) VALUES ('20260110')")
        baza.Close()
        Dim okno = Otworz()
        okno.Do_dnia.Value = New Date(2026, 1, 10)
        Odpowiedz = DialogResult.Cancel
        okno.Klawisz_Usun_dane.PerformClick()
        Assert.Equal("20260105", Pole("hotelraport", "Data"))
        Odpowiedz = DialogResult.OK
        okno.Klawisz_Usun_dane.PerformClick()
        Assert.Equal("20260110", Pole("hotelraport", "Data"))
    End Sub
End Class
