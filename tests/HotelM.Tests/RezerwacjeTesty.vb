Imports Xunit

' Rezerwacje through its own handlers, against stand-in controllers at 127.0.0.5:1008 (and
' 127.0.0.6:1008) configured through Konfiguracja's own Zapisz. The calendar is that of a database
' in use since last year, so that the stays that begin before today have their days on any date.
Public Class RezerwacjeTesty
    Private Shared Parter As Process

    ' Controller 0: line 0 "Pokoj 1" with two beds, line 3 "Pokoj 4" with one, stay hours 12 to 12.
    ' With drugi also controller 1: line 1 "Pokoj 12" with two beds, stay hours 14 to 10.
    Private Shared Function Otworz(Optional ByVal drugi As Boolean = False) As Hotel_M.Rezerwacje
        NowyKatalog()
        OdZeszlegoRoku(PierwszeUruchomienie())
        Parter = Sterownik("127.0.0.5", "1008", "E1")
        Dim k = KonfiguracjaTesty.Otworz()
        KonfiguracjaTesty.Dodaj(k, "Parter", "127.0.0.5", "1008")
        KonfiguracjaTesty.Wybierz(k, 0)
        k.DS2400HLn0.Text = "Pokoj 1" : k.DS2400HLn0_rodzaj.Text = "2"
        k.DS2400HLn3.Text = "Pokoj 4" : k.DS2400HLn3_rodzaj.Text = "1"
        k.Klawisz_Zapisz.PerformClick()
        If drugi Then
            Sterownik("127.0.0.6", "1008", "E1")
            KonfiguracjaTesty.Dodaj(k, "Pietro", "127.0.0.6", "1008")
            KonfiguracjaTesty.Wybierz(k, 1)
            k.DS2400HLn1.Text = "Pokoj 12" : k.DS2400HLn1_rodzaj.Text = "2"
            k.DS2400H_OD.Text = "14" : k.DS2400H_DO.Text = "10"
            k.Klawisz_Zapisz.PerformClick()
        End If
        k.Close()
        Dim okno As New Hotel_M.Rezerwacje()
        okno.Show()
        Czekaj(300)
        Odpowiedz = DialogResult.Yes
        Return okno
    End Function

    ' Last year's last days, then this year's and next year's as the program's own next start adds them.
    Private Shared Sub OdZeszlegoRoku(ByVal start As Hotel_M.Start)
        Dim baza As New ADODB.Connection
        baza.Open(Hotel_M.Zmienne_publiczne.string_bazy)
        baza.Execute("DELETE FROM rezerwacje")
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT * FROM rezerwacje", baza, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        For dzien As Integer = 25 To 31
            rs.AddNew()
            rs.Fields("Data").Value = (Date.Today.Year - 1) & "-12-" & dzien
            rs.Fields("Dz_tyg").Value = New Date(Date.Today.Year - 1, 12, dzien).DayOfWeek
            rs.Update()
        Next
        baza.Close()
        Wywolaj(start, "Timer_otwieranie_formy_Tick", Nothing, EventArgs.Empty)
    End Sub

    ' A click on a cell, through the grid's own CellClick handler.
    Private Shared Sub Klik(ByVal okno As Hotel_M.Rezerwacje, ByVal siatka As DataGridView, ByVal wiersz As Integer, Optional ByVal kolumna As Integer = 0)
        siatka.CurrentCell = siatka.Rows(wiersz).Cells(kolumna)
        Wywolaj(okno, siatka.Name & "_CellClick", Nothing, Nothing)
    End Sub

    ' The calendar of line linia from od; a free day (row dzien, bed column kolumna) booked for dni
    ' days and saved, then opened again from its first day.
    Private Shared Sub Rezerwuj(ByVal okno As Hotel_M.Rezerwacje, ByVal linia As Integer, ByVal od As Date, ByVal dzien As Integer, ByVal kolumna As Integer, ByVal dni As String)
        okno.Rezerwacje_data_tabeli_start.Value = od
        Klik(okno, okno.Tabela_PIN, linia)
        Klik(okno, okno.Tabela_rezerwacje, dzien, kolumna)
        okno.Rezerwacja_ilosc_dni.Text = dni
        okno.Klawisz_rezerwacje_zapisz.PerformClick()
        Klik(okno, okno.Tabela_rezerwacje, dzien, kolumna)
    End Sub

    Private Shared Function Dzien(ByVal dni As Integer) As String
        Return Format(Date.Today.AddDays(dni), "yyyy-MM-dd")
    End Function

    Private Shared Function Kolumna(ByVal siatka As DataGridView, ByVal nr As Integer) As String()
        Return Enumerable.Range(0, siatka.Rows.Count).Select(Function(w) CStr("" & siatka.Rows(w).Cells(nr).Value)).ToArray()
    End Function

    Private Shared Function Wiersze(ByVal tabela As String) As Integer
        Dim baza As New ADODB.Connection
        baza.Open(Hotel_M.Zmienne_publiczne.string_bazy)
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT * FROM " & tabela, baza, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        Wiersze = rs.RecordCount
        baza.Close()
    End Function

    <Fact>
    Public Sub LinieIKalendarz()
        Dim okno = Otworz()
        Assert.Equal({"Pokoj 1", "Pokoj 4"}, Kolumna(okno.Tabela_PIN, 0))
        Assert.Equal({"Pokoj 1", "Pokoj 4"}, Kolumna(okno.Tabela_PIN_staly, 0))
        Assert.Equal({"Pokoj 1", "Pokoj 4"}, Kolumna(okno.Tabela_wolny, 0))
        Klik(okno, okno.Tabela_PIN, 0)
        Assert.Equal(Enumerable.Range(0, 20).Select(Function(n) Dzien(n)), Kolumna(okno.Tabela_rezerwacje, 0))
        Assert.True(okno.Tabela_rezerwacje.Columns(3).Visible)
        Assert.False(okno.Tabela_rezerwacje.Columns(4).Visible)
        ' A new start date drops the line; picked again, it shows the calendar from that date.
        okno.Rezerwacje_data_tabeli_start.Value = Date.Today.AddDays(30)
        Klik(okno, okno.Tabela_PIN, 0)
        Assert.Equal(Enumerable.Range(30, 20).Select(Function(n) Dzien(n)), Kolumna(okno.Tabela_rezerwacje, 0))
        ' Without the database the calendar and the three grids say so, instead of staying empty.
        Baza(False)
        Komunikaty.Clear()
        Klik(okno, okno.Tabela_PIN, 0)
        Wywolaj(okno, "Timer_otwieranie_formy_Tick", Nothing, EventArgs.Empty)
        Assert.Equal(Enumerable.Repeat("Brak dostępu do bazy danych", 4), Komunikaty)
    End Sub

    ' On controller 1, whose stay hours (14 to 10) differ from controller 0's.
    <Fact>
    Public Sub RezerwacjaGoscia()
        Dim okno = Otworz(True)
        Klik(okno, okno.Tabela_PIN, 2)
        ' Without the database a free day says so, instead of offering an unchecked PIN.
        Baza(False)
        Komunikaty.Clear()
        Klik(okno, okno.Tabela_rezerwacje, 2, 3)
        Assert.Equal({"Brak dostępu do bazy danych"}, Komunikaty)
        Baza(True)
        ' Clicks within the same second give different PINs: the PIN does not come from the clock.
        Dim piny As New List(Of String)
        For n As Integer = 1 To 3
            Klik(okno, okno.Tabela_rezerwacje, 2, 3)
            piny.Add(okno.Rezerwacja_Kod_PIN.Text)
        Next
        Assert.True(piny.Distinct().Count() > 1)
        Dim pin As String = piny.Last()
        Assert.Matches("^[0-9]{4}$", pin)
        okno.Rezerwacja_ilosc_dni.Text = "2"
        okno.R_nazwisko.Text = "Nowak"
        okno.Klawisz_rezerwacje_zapisz.PerformClick()
        Assert.Equal({"", pin & "2", "1", ""}, Kolumna(okno.Tabela_rezerwacje, 3).Skip(1).Take(4))
        Klik(okno, okno.Tabela_rezerwacje, 3, 3)
        Assert.Equal("proszę wskazać pierwszy dzień rezerwacji", Komunikaty.Last())
        Klik(okno, okno.Tabela_PIN, 2)
        Klik(okno, okno.Tabela_rezerwacje, 2, 3)
        Assert.Equal({pin, "Nowak", Dzien(4), "14", "10"}, {okno.Rezerwacja_Kod_PIN.Text, okno.R_nazwisko.Text, okno.Rezerwacja_DO.Text, okno.txtDobaOD.Text, okno.txtDobaDO.Text})
        ' Without the database the booking is neither deleted nor cleared from the form, nor opened.
        Baza(False)
        okno.Klawisz_rezerwacje_usun.PerformClick()
        Assert.Equal({"Brak dostępu do bazy danych", pin}, {Komunikaty.Last(), okno.Rezerwacja_Kod_PIN.Text})
        Komunikaty.Clear()
        Klik(okno, okno.Tabela_rezerwacje, 2, 3)
        Assert.Equal({"Brak dostępu do bazy danych"}, Komunikaty)
        Baza(True)
        Klik(okno, okno.Tabela_rezerwacje, 2, 3)
        okno.Klawisz_rezerwacje_usun.PerformClick()
        Assert.Equal({"", "", ""}, Kolumna(okno.Tabela_rezerwacje, 3).Skip(1).Take(3))
        Assert.Equal(0, Wiersze("goscie"))
        ' No first day is chosen now: a day count alone saves nothing.
        okno.Rezerwacja_ilosc_dni.Text = "2"
        okno.Klawisz_rezerwacje_zapisz.PerformClick()
        Assert.Equal({"proszę wskazać pierwszy dzień rezerwacji", "0"}, {Komunikaty.Last(), CStr(Wiersze("goscie"))})
        ' A stay past the calendar's last day is reported.
        Rezerwuj(okno, 2, New Date(Date.Today.Year + 1, 12, 31), 0, 3, "3")
        Assert.Contains("rezerwacja nie została zapisana w całości", Komunikaty)
    End Sub

    <Fact>
    Public Sub PINRezerwacjiWSterowniku()
        Dim okno = Otworz()
        Rezerwuj(okno, 0, Date.Today.AddDays(-1), 3, 2, "2")
        okno.Klawisz_wpisz_PIN.PerformClick()
        Assert.Equal("PIN został wpisany", Komunikaty.Last())
        okno.Klawisz_sprawdz_PIN.PerformClick()
        Assert.Equal("PIN teraz nie otwiera przejścia" & vbCrLf & "otwiera:" & vbCrLf & vbCrLf & "od  " & Dzien(2) & " godz: 12:00" & vbCrLf & "do  " & Dzien(4) & " godz: 12:00", Komunikaty.Last())
        Rezerwuj(okno, 0, Date.Today.AddDays(-1), 0, 3, "2")
        okno.Klawisz_wpisz_PIN.PerformClick()
        okno.Klawisz_sprawdz_PIN.PerformClick()
        Assert.Equal("PIN teraz otwiera przejście", Komunikaty.Last())
        okno.Klawisz_usun_PIN.PerformClick()
        Assert.Equal("polecenie wykonane", Komunikaty.Last())
        okno.Klawisz_sprawdz_PIN.PerformClick()
        Assert.Equal("PIN nie jest wpisany do pamięci dla tego przejścia", Komunikaty.Last())
        ' A wrong address, or a controller that does not answer, is a failure, not a PIN not stored.
        okno.texIP.Text = "127.0.0.x"
        okno.Klawisz_sprawdz_PIN.PerformClick()
        Assert.Equal("polecenie nie zostało wykonane", Komunikaty.Last())
        okno.texIP.Text = "127.0.0.5"
        Wstrzymaj(Parter)
        Komunikaty.Clear()
        okno.Klawisz_sprawdz_PIN.PerformClick()
        Assert.Equal({"polecenie nie zostało wykonane"}, Komunikaty)
    End Sub

    <Fact>
    Public Sub StalyPIN()
        Dim okno = Otworz()
        okno.Ksiega_rezerwacje.SelectedTab = okno.zakladka_stale_kody_PIN
        okno.txtPIN_do_wpisania.Text = "1234"
        okno.Klawisz_PIN_staly_wpisz.PerformClick()
        Assert.Equal("prosze zaznaczyć przejście", Komunikaty.Last())
        Klik(okno, okno.Tabela_PIN_staly, 1)
        okno.txtPIN_do_wpisania.Text = "123"
        okno.Klawisz_PIN_staly_wpisz.PerformClick()
        Assert.Equal("prosze wpisać PIN", Komunikaty.Last())
        okno.txtPIN_do_wpisania.Text = "12a4"
        okno.Klawisz_PIN_staly_wpisz.PerformClick()
        Assert.Equal("nieprawidłowy znak w kodzie PIN", Komunikaty.Last())
        ' Stored in the controller but not in the database: said so, and the list is not reloaded.
        okno.txtPIN_do_wpisania.Text = "1234"
        Baza(False)
        okno.Klawisz_PIN_staly_wpisz.PerformClick()
        Baza(True)
        Assert.Equal({"PIN został wpisany", "Brak dostępu do bazy danych", "1234"}, {Komunikaty(Komunikaty.Count - 2), Komunikaty.Last(), okno.txtPIN_do_wpisania.Text})
        okno.Klawisz_PIN_staly_wpisz.PerformClick()
        Assert.Equal({"PIN został wpisany", "1234"}, {Komunikaty.Last(), KonfiguracjaTesty.Pole("hotelgate", "Lpin3")})
        Klik(okno, okno.Tabela_PIN_staly, 1)
        okno.Klawisz_PIN_staly_sprawdz.PerformClick()
        Assert.Equal("PIN otwiera przejście", Komunikaty.Last())
        ' A wrong address is a failure, not a PIN that does not open.
        okno.stalyIP.Text = "127.0.0.x"
        okno.Klawisz_PIN_staly_sprawdz.PerformClick()
        Assert.Equal("polecenie nie zostało wykonane", Komunikaty.Last())
        okno.stalyIP.Text = "127.0.0.5"
        okno.Klawisz_PIN_staly_usun.PerformClick()
        Assert.Equal({"polecenie wykonane", ""}, {Komunikaty.Last(), KonfiguracjaTesty.Pole("hotelgate", "Lpin3")})
    End Sub

    <Fact>
    Public Sub TemperaturaIWolnyDo()
        Dim okno = Otworz()
        Parter.StandardInput.WriteLine("temperatura 3 23")
        Parter.StandardInput.WriteLine("okno 3 1")
        Czekaj(300)
        okno.Ksiega_rezerwacje.SelectedTab = okno.zakladka_temperatura
        Klik(okno, okno.Tabela_wolny, 1)
        okno.Klawisz_temperatura.PerformClick()
        Assert.Equal("temperatura: 23   -   okno otwarte   -   włączona regulacja temperatury", Komunikaty.Last())
        okno.Wolny_Do.Value = Date.Today.AddDays(5)
        okno.Klawisz_wpisz_wolny.PerformClick()
        Assert.Equal("polecenie wykonane", Komunikaty.Last())
        okno.Klawisz_sprawdz_wolny.PerformClick()
        Assert.Equal("pokój wolny do:  " & Dzien(5), Komunikaty.Last())
        okno.Klawisz_usun_wolny.PerformClick()
        Assert.Equal("polecenie wykonane", Komunikaty.Last())
        okno.Klawisz_sprawdz_wolny.PerformClick()
        Assert.Equal("funkcja nie jest włączona dla tego pokoju", Komunikaty.Last())
        ' A wrong address, or a controller that does not answer, is an error, not a room state.
        okno.tempIP.Text = "127.0.0.x"
        okno.Klawisz_sprawdz_wolny.PerformClick()
        Assert.Equal("błąd - proszę powtórzyć", Komunikaty.Last())
        okno.tempIP.Text = "127.0.0.5"
        Wstrzymaj(Parter)
        Komunikaty.Clear()
        okno.Klawisz_temperatura.PerformClick()
        Assert.Equal({"błąd - proszę powtórzyć"}, Komunikaty)
    End Sub

    <Fact>
    Public Sub UstawianieCzasuWszystkichSterownikow()
        Dim okno = Otworz(True)
        okno.Klawisz_testowanie_polaczenia.PerformClick()
        Assert.Equal("czas ustawiony", okno.txt_Test_Polaczenia.Text)
    End Sub

    ' A current PIN takes address 0 and a stay that ended yesterday address 1: the search finds 1.
    <Fact>
    Public Sub StaryPINWRamceTEST()
        Dim okno = Otworz()
        Rezerwuj(okno, 1, Date.Today.AddDays(-2), 3, 2, "1")
        okno.Klawisz_wpisz_PIN.PerformClick()
        Rezerwuj(okno, 1, Date.Today.AddDays(-2), 0, 2, "1")
        okno.Klawisz_wpisz_PIN.PerformClick()
        okno.ramka_TEST.Visible = True
        okno.Klawisz_szukaj_stary_PIN.PerformClick()
        Assert.Equal("000001", okno.texHHI.Text & okno.texHI.Text & okno.texLO.Text)
        okno.Klawisz_usun_stary_PIN.PerformClick()
        okno.Klawisz_szukaj_stary_PIN.PerformClick()
        Assert.Equal("FFFFFF", okno.texHHI.Text & okno.texHI.Text & okno.texLO.Text)
    End Sub
End Class
