Imports System.IO
Imports Xunit

Public Class StartTesty
    <Fact>
    Public Sub BezPlikuLicencjiProgramOdmawia()
        NowyKatalog()
        Hotel_M.Zmienne_publiczne.FolderPlikow = "C:\Zalvanix"
        Dim okno As New Hotel_M.Start()
        Wywolaj(okno, "Zabezpieczenie_elarminit")
        Assert.Equal("error", Pole(okno, "Elarminit"))
        Assert.StartsWith("Plik elarminit.txt", CStr(Pole(okno, "Komunikat_int")))
    End Sub

    <Fact>
    Public Sub PierwszeUruchomienieTworzyTabeleIKalendarz()
        NowyKatalog()
        PierwszeUruchomienie()
        Dim baza As New ADODB.Connection
        baza.Open(Hotel_M.Zmienne_publiczne.string_bazy)
        For Each tabela As String In {"hotelgate", "hotel", "hotelraport", "rezerwacje", "goscie", "pokoje", "piny"}
            Dim rs As New ADODB.Recordset
            rs.Open("SELECT * FROM " & tabela, baza, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
            Assert.Equal(1, rs.State)
            rs.Close()
        Next
        Dim dni As New ADODB.Recordset
        dni.Open("SELECT * FROM rezerwacje ORDER BY Lp", baza, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        Dim rok As Integer = Date.Now.Year
        Assert.Equal(If(Date.IsLeapYear(rok), 366, 365) + If(Date.IsLeapYear(rok + 1), 366, 365), dni.RecordCount)
        Assert.Equal(rok & "-01-01", dni.Fields("Data").Value)
        Assert.Equal(CStr(CInt(New Date(rok, 1, 1).DayOfWeek)), dni.Fields("Dz_tyg").Value)
        dni.MoveLast()
        Assert.Equal((rok + 1) & "-12-31", dni.Fields("Data").Value)
        baza.Close()
        Assert.False(File.Exists("C:/Zalvanix/Hotel_M/tworzenie_baz.txt"))
    End Sub

    <Fact>
    Public Sub MenuOtwieraFormularze()
        NowyKatalog()
        Dim okno As Hotel_M.Start = PierwszeUruchomienie()
        For Each klawisz As String In {"Klawisz_Rezerwacje_Click", "Klawisz_karty_breloki_Click", "Klawisz_Zdarzenia_Click", "Klawisz_Konfiguracja_Click"}
            Wywolaj(okno, klawisz, Nothing, EventArgs.Empty)
        Next
        Assert.Equal({"Rezerwacje", "Karty", "Zdarzenia", "Konfiguracja"}, Otwarte.Distinct())
    End Sub
End Class
