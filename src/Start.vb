Imports ADODB

Public Class Start
    Inherits System.Windows.Forms.Form
    Dim sxx As String
    ''' <summary>
    ''' Connection string for the SQL Server instance SQLEXPRESS on this machine, using Windows
    ''' integrated authentication; the startup code in this class opens its database through
    ''' string_bazy instead.
    ''' </summary>
    Protected cnStrTworzenieBazy As String = "Server=" & My.Computer.Name & "\SQLEXPRESS;DataBase=;Integrated Security=SSPI;"
    Dim CzasStart As Integer
    Dim S1, S2, S3, S4, S5, S6, S7, S8, S9, S10, S11, S12, S13, S14, S15, S16 As Integer
    Dim Od1A, Od2A, Od3A, Od4A, Od5A, Od6A, Od7A, Od8A, Od9A, Od10A, Od11A, Od12A, Od13A, Od14A, Od15A, Od16A As String
    Dim Od17A, Od18A, Od19A, Od20A, Od21A, Od22A, Od23A, Od24A, Od25A As String
    Dim Od1, Od2, Od3, Od4, Od5, Od6, Od7, Od8, Od9, Od10, Od11, Od12, Od13, Od14, Od15, Od16 As Integer
    Dim Od17, Od18, Od19, Od20, Od21, Od22, Od23, Od24, Od25 As Integer

    Dim Przyszlo_LAN As String
    Dim NazwaBR As String
    Dim StatusBR As String
    Dim TypBR As String
    Dim RodzajBR As String
    ' Declaration Sleep()
    Private Sub Sleep(ByVal dwMilliseconds As Integer)
        ' Blocks the calling thread for the given number of milliseconds; called from an event
        ' handler it also freezes the form for that time, because no window messages are processed
        ' while the thread sleeps.
        System.Threading.Thread.Sleep(dwMilliseconds)
    End Sub
    Dim KodDni As String
    Dim KodPom As String
    Dim Koniec As String
    Dim JakaCzynnosc As String = ""
    Dim NumerPokoju As String = ""
    Dim WaznaDoDnia As String = ""
    ''' <summary>
    ''' 99999 is the starting value; the timer tick sets it to the same number again before it
    ''' touches the database.
    ''' </summary>
    Dim Autonumer As Integer = 99999
    Dim KartaX As String = ""
    Dim Ktora As Integer = 999
    Dim KtoryGS As String = ""
    Dim AdresBR As String = ""
    Dim PortBR As String = ""
    Dim AdrHI As String = ""
    Dim AdrLO As String = ""
    Dim Karta As String = ""
    Dim Uprawnienia As String = ""
    Dim RodzajCzytnika As String
    Dim CzytnikKart As String
    Dim PortCz As String
    Dim Port As String
    Dim CzasPin As Integer
    Dim KodTymczasowy As String
    Dim CRC_H As Short
    Dim CRC_L As Short
    Dim DataDzisiejsza As String
    Dim Elarminit As String
    Dim WersjaProgramu As String
    Dim WersjaProgramuOpcja As String = ""
    Dim Komunikat_int As String = ""
    Dim Dana As String
    Dim Znak As String
    Dim Kd As String
    Dim Kdd As String
    Dim LiczbaCCITTdoPoliczenia As String = ""
    ''' <summary>
    ''' Captured once, when the form instance is created, so the expiry test in
    ''' Zabezpieczenie_elarminit compares against that moment rather than the time of the check.
    ''' </summary>
    Dim Dzis As Date = Date.Now

    ''' <summary>
    ''' Runs before the form is shown. It fixes the program-kind globals, fills the shared Rodzaj*
    ''' settings and the version label, and warns about enlarged display scaling. It then starts
    ''' Timer_otwieranie_formy, whose tick does the file, elarminit and database work once the form
    ''' is up.
    ''' </summary>
    Private Sub Start_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load


        ' With Resume Next any failing statement is skipped. If the Desktop registry key cannot be
        ' opened, Klucz is Nothing and GetValue fails, so Klucz_Text stays Nothing. That value
        ' differs from "96", "120" and "144", so no warning appears and loading continues.
        On Error Resume Next
        RamkaSecure.Location = New System.Drawing.Point(0, 0) 'ustawienie koorynatow
        ' Characters 5–6 of elarminit.txt must equal this code, so a file passes only for the
        ' program kind set here.
        RodzajProgramu_KOD = "50"
        Dim Klucz As Microsoft.Win32.RegistryKey
        Dim Klucz_Text As String
        Jaki_Rodzaj_programu = "DEMO"
        ' The second assignment wins, so Jaki_Rodzaj_programu is always "MDB" after this line and
        ' the "DEMO" branches here and in the tick are not taken.
        Jaki_Rodzaj_programu = "MDB"
        ' Zabezpieczenie_elarminit requires the version field of elarminit.txt to equal this
        ' value, so changing it makes existing files fail the version test.
        WersjaProgramu = "20160912"
        WersjaProgramuOpcja = ".01"
        ' Likewise only ".02" survives, and the label shows WersjaProgramu followed by ".02".
        WersjaProgramuOpcja = ".02"
        If Jaki_Rodzaj_programu = "DEMO" Then
            RodzajBaz = "MDB"
            RodzajWersja = "pelna"
            RodzajStanowisk = "jednostanowiskowy"
            RodzajOsob = "dowolna"
            RodzajPrzejsc = "dowolna"
            NapisWersja.Text = "wersja: " + WersjaProgramu + WersjaProgramuOpcja
        Else
            ' RodzajProgramu_KOD was just fixed to "50", so this branch always runs. It sets the
            ' same values as the DEMO branch: an MDB database, "pelna", "jednostanowiskowy", and
            ' "dowolna" for persons and passages.
            If RodzajProgramu_KOD = "50" Then
                RodzajBaz = "MDB"
                RodzajWersja = "pelna"
                RodzajStanowisk = "jednostanowiskowy"
                RodzajOsob = "dowolna"
                RodzajPrzejsc = "dowolna"
                NapisWersja.Text = "wersja: " + WersjaProgramu + WersjaProgramuOpcja
            End If
        End If


        'sprawdzenie czy nie zmieniono właściwosci ekranu - opcja"dostosuj rozmiar czcionek" musi byc ustawiona na"normalne" - czyli 96 dpi
        Klucz = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Control Panel\Desktop\", True)
        ' LogPixels holds the system DPI as text: 96 is 100% scaling, and 120 and 144 are 125% and
        ' 150%. Any other value, for example 192, passes without a warning.
        Klucz_Text = Klucz.GetValue("LogPixels")
        If Klucz_Text = "96" Then
        Else
            If Klucz_Text = "120" Or _
            Klucz_Text = "144" Then
                ' The message is advice only; nothing stops the program, and the timer below is
                ' still enabled.
                MsgBox("Komputer ma ustawioną funkcję wyświetlania powiększonych znaków" + Chr(13) + Chr(10) + _
                "dane w tabelach nie będą prawidłowo wyświetlane" + Chr(13) + Chr(10) + Chr(13) + Chr(10) + _
                "   1.  Proszę zamknąć program" + Chr(13) + Chr(10) + _
                "   2.  Wcisnąć prawy przycisk myszy" + Chr(13) + Chr(10) + _
                "   3.  Wybrać funkcję Personalizuj" + Chr(13) + Chr(10) + _
                "   4.  Następnie funkcję Ekran" + Chr(13) + Chr(10) + _
                "   5.  Zaznaczyć 100%", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Zalvanix")

            End If
        End If


        ' Starting the heavy work from a timer lets Load finish and the form paint first. The tick
        ' turns the timer off at once, so the work runs a single time.
        Timer_otwieranie_formy.Enabled = True


    End Sub

    ''' <summary>
    ''' Startup sequence, run once after the form loads. It checks the template files in the working
    ''' directory, creates the data folders and runs the elarminit check unless in DEMO mode. It
    ''' then makes sure hotelm.mdb opens, creates any missing table and fills the rezerwacje
    ''' calendar for this year and next. Fatal conditions show a message and end the application
    ''' with End; a "czekaj" result leaves the form open with RamkaSecure visible.
    ''' </summary>
    Private Sub Timer_otwieranie_formy_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_otwieranie_formy.Tick

        '************* uruchomienie menu 
        Dim polaczenie As ADODB.Connection
        Dim SQL_Command, Data_DzisiajOpis, DataR2, DataR1 As String
        Dim dr As ADODB.Recordset
        Dim State, rs0, rs2, rs3, rs4, rs6, rs7, rs8, rs9 As Integer
        Dim rs1 As String
        Dim SQL_Tabela As String
        Dim DataDzisiejsza As Date
        Dim Rek As String = ""
        Dim Potwierdzenie As Integer = 0

        ' Resume Next drives the table checks below. A SELECT on a missing table fails silently,
        ' the recordset stays closed with State 0, and that is read as "table absent".
        On Error Resume Next
        Timer_otwieranie_formy.Enabled = False
        Nazwa_serwera = My.Computer.Name
        'autoinstalacja part 1 - utworzenie folderu plików zalvanix oraz baz danych
        FolderPlikow = "C:\Zalvanix"
        ' FolderPlikow and string_bazy are used beyond this method: Zabezpieczenie_elarminit
        ' builds its paths from FolderPlikow. Every connection below opens hotelm.mdb in that
        ' folder through the Jet 4.0 OLE DB provider with a database password.
        string_bazy = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & FolderPlikow & "\hotelm.mdb;Jet OLEDB:Database Password=YOUR_DATABASE_PASSWORD"
        ' Wz.mdb is the empty database copied to hotelm.mdb when the user asks for a new one. Both
        ' template files must sit in the current working directory, which need not be the
        ' executable's folder.
        If My.Computer.FileSystem.FileExists(My.Computer.FileSystem.CurrentDirectory + "\Wz.mdb") = False Then
            MsgBox("Brak pliku o nazwie Wz.mdb", MsgBoxStyle.Critical, "Zalvanix")
            End
        End If
        If My.Computer.FileSystem.FileExists(My.Computer.FileSystem.CurrentDirectory + "\Wz.xls") = False Then
            MsgBox("Brak pliku o nazwie Wz.xls", MsgBoxStyle.Critical, "Zalvanix")
            End
        End If
        If My.Computer.FileSystem.DirectoryExists(FolderPlikow) = False Then
            My.Computer.FileSystem.CreateDirectory(FolderPlikow)
        End If
        ' The empty tworzenie_baz.txt created together with Hotel_M acts as a one-time permission.
        ' Missing tables are created, and a new database copied, only while that file exists. It
        ' is deleted after the table checks, so auto-creation happens only on the first run after
        ' Hotel_M appears.
        If My.Computer.FileSystem.DirectoryExists(FolderPlikow & "\Hotel_M") = False Then
            ' FolderPlikow is set to a path on C:\ just above, so these prefix checks pass and the
            ' error branches are not reached with the current value.
            If Mid(FolderPlikow, 1, 3) = "C:\" Then
                My.Computer.FileSystem.CreateDirectory(FolderPlikow + "\Hotel_M")
                FileOpen(1, FolderPlikow & "\Hotel_M\" & "tworzenie_baz.txt", OpenMode.Append)
                FileClose(1)
            Else
                MsgBox("Nie można odnaleźć katalogu C:\Zalvanix\Hotel_M\" & _
                "Proszę sprawdzić na serwerze czy taki katalog istnieje", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Zalvanix")
                End
            End If
        End If
        If My.Computer.FileSystem.DirectoryExists(FolderPlikow & "\Rptxt") = False Then
            If Mid(FolderPlikow, 1, 3) = "C:\" Then
                My.Computer.FileSystem.CreateDirectory(FolderPlikow + "\Rptxt")
            Else
                MsgBox("Nie można odnaleźć katalogu C:\Zalvanix\Rptxt\" & _
               "Proszę sprawdzić na serwerze czy taki katalog istnieje", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Zalvanix")
                End
            End If
        End If


        ' Elarminit comes back as "error" (show Komunikat_int and end) or "czekaj" (show
        ' RamkaSecure and stop here, before any database access). Otherwise it is "ok" and startup
        ' continues.
        If (Jaki_Rodzaj_programu = "DEMO") Then
        Else
            Zabezpieczenie_elarminit()
            If Elarminit = "error" Then
                MsgBox(Komunikat_int, MsgBoxStyle.Critical, "Zalvanix")
                Me.Close()
                End
            Else
                If Elarminit = "czekaj" Then
                    RamkaSecure.Visible = True 'pokazanie ramki
                    Exit Sub
                End If
            End If
        End If

        StatusPin = "0"

        Me.Refresh()
        Autonumer = 99999
        ' Probe: State takes the connection's ADO state, 1 when Open succeeded and 0 when it
        ' failed and was skipped, and the connection is closed again right away.
        State = 0
        polaczenie = New ADODB.Connection
        polaczenie.Open(string_bazy)
        State = polaczenie.State
        polaczenie.Close()

        ' Missing database: answering Yes copies Wz.mdb to hotelm.mdb only if the marker file
        ' exists, then asks for a restart and ends. Answering No ends at once. In both cases the
        ' table checks below are not reached.
        If State = 0 Then
            MsgBox("Brak dostępu do bazy danych", MsgBoxStyle.Critical, "Zalvanix")
            Potwierdzenie = MsgBox("Program nie może odnaleźć pliku bazy danych" & Chr(13) & Chr(10) & "Czy chcesz otworzyć nową bazę?", MsgBoxStyle.YesNo, "Zalvanix")
            If Potwierdzenie = vbYes Then
                If My.Computer.FileSystem.FileExists(FolderPlikow & "\Hotel_M" & "\tworzenie_baz.txt") = True Then
                    FileCopy(My.Computer.FileSystem.CurrentDirectory + "\Wz.mdb", FolderPlikow & "\hotelm.mdb")
                Else
                    MsgBox("Brak pliku tworzenie_baz.txt", MsgBoxStyle.Critical, "Zalvanix")
                    End
                End If
            Else
                Me.Close()
                End
            End If
            MsgBox("Baza została utworzona, proszę ponownie uruchomić program", MsgBoxStyle.Information, "Zalvanix")
            Me.Close()
            End
        End If
        ' Each table check below opens SELECT * on one table, saves its State and closes it. State
        ' 0 means the table is missing. It is then created with CREATE TABLE if the marker file
        ' exists; otherwise the code jumps to Brak_tabeli and the program ends.
        polaczenie = New ADODB.Connection
        polaczenie.Open(string_bazy)
        SQL_Command = "SELECT * FROM hotelgate"
        Dim dr0 As New ADODB.Recordset
        dr0.ActiveConnection = polaczenie
        dr0.Open(SQL_Command, polaczenie, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        State = dr0.State
        dr0.Close()
        If State = 0 Then
            If My.Computer.FileSystem.FileExists(FolderPlikow & "\Hotel_M" & "\tworzenie_baz.txt") = False Then
                MsgBox("Brak tabeli hotelgate - nie można jej utworzyć ponieważ brakuje pliku tworzenie_baz.txt", MsgBoxStyle.Critical, "Zalvanix")
                GoTo Brak_tabeli
            End If
            ' Lp is an auto-numbered column in each table; the calendar queries further down order
            ' rezerwacje rows by it.
            SQL_Tabela = "CREATE TABLE hotelgate (" _
            & "Lp int IDENTITY," _
            & "Num NVarChar(3) NULL," _
            & "Nazwa NVarChar(20) NULL," _
            & "Status NVarChar(3) NULL," _
            & "Typ NVarChar(8) NULL," _
            & "Rodzaj NVarChar(5) NULL," _
            & "Adres NVarChar(20) NULL," _
            & "Port NVarChar(10) NULL," _
            & "Ln0 NVarChar(20) NULL," _
            & "Ln1 NVarChar(20) NULL," _
            & "Ln2 NVarChar(20) NULL," _
            & "Ln3 NVarChar(20) NULL," _
            & "Ln4 NVarChar(20) NULL," _
            & "Ln5 NVarChar(20) NULL," _
            & "Ln6 NVarChar(20) NULL," _
            & "Ln7 NVarChar(20) NULL," _
            & "Lpin0 NVarChar(4) NULL," _
            & "Lpin1 NVarChar(4) NULL," _
            & "Lpin2 NVarChar(4) NULL," _
            & "Lpin3 NVarChar(4) NULL," _
            & "Lpin4 NVarChar(4) NULL," _
            & "Lpin5 NVarChar(4) NULL," _
            & "Lpin6 NVarChar(4) NULL," _
            & "Lpin7 NVarChar(4) NULL," _
            & "Ln0_rodzaj NVarChar(10) NULL," _
            & "Ln1_rodzaj NVarChar(10) NULL," _
            & "Ln2_rodzaj NVarChar(10) NULL," _
            & "Ln3_rodzaj NVarChar(10) NULL," _
            & "Ln4_rodzaj NVarChar(10) NULL," _
            & "Ln5_rodzaj NVarChar(10) NULL," _
            & "Ln6_rodzaj NVarChar(10) NULL," _
            & "Ln7_rodzaj NVarChar(10) NULL," _
            & "Doba_OD NVarChar(5) NULL," _
            & "Doba_DO NVarChar(5) NULL)"
            polaczenie.Execute(SQL_Tabela)
        End If
        SQL_Command = "SELECT * FROM hotel"
        Dim dr1 As New ADODB.Recordset
        dr1.ActiveConnection = polaczenie
        dr1.Open(SQL_Command, polaczenie, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)

        State = dr1.State
        dr1.Close()
        If State = 0 Then
            If My.Computer.FileSystem.FileExists(FolderPlikow & "\Hotel_M" & "\tworzenie_baz.txt") = False Then
                MsgBox("Brak tabeli hotel - nie można jej utworzyć ponieważ brakuje pliku tworzenie_baz.txt", MsgBoxStyle.Critical, "Zalvanix")
                GoTo Brak_tabeli
            End If
            SQL_Tabela = "CREATE TABLE hotel (" _
            & "Lp int IDENTITY," _
            & "Nazwisko NVarChar(50) NULL," _
            & "NumKarty NVarChar(14) NULL," _
            & "Typ NVarChar(2) NULL," _
            & "Wazna NVarChar(10) NULL," _
            & "PinStatus NVarChar(2) NULL," _
            & "PinKod NVarChar(30) NULL," _
            & "PinKarta NVarChar(10) NULL," _
            & "L0 NVarChar(8) NULL," _
            & "L1 NVarChar(8) NULL," _
            & "L2 NVarChar(8) NULL," _
            & "L3 NVarChar(8) NULL," _
            & "L4 NVarChar(8) NULL," _
            & "L5 NVarChar(8) NULL," _
            & "L6 NVarChar(8) NULL," _
            & "L7 NVarChar(8) NULL," _
            & "L8 NVarChar(8) NULL," _
            & "L9 NVarChar(8) NULL," _
            & "L10 NVarChar(8) NULL," _
            & "L11 NVarChar(8) NULL," _
            & "L12 NVarChar(8) NULL," _
            & "L13 NVarChar(8) NULL," _
            & "L14 NVarChar(8) NULL," _
            & "L15 NVarChar(8) NULL)"
            polaczenie.Execute(SQL_Tabela)
        End If
        rs1 = ""
        SQL_Command = "SELECT * FROM hotelraport"
        Dim dr2 As New ADODB.Recordset
        dr2.ActiveConnection = polaczenie
        dr2.Open(SQL_Command, polaczenie, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        If dr2.State = 1 Then
            rs1 = dr2.Fields.Count

        End If
        State = dr2.State
        dr2.Close()
        If State = 0 Then
            If My.Computer.FileSystem.FileExists(FolderPlikow & "\Hotel_M" & "\tworzenie_baz.txt") = False Then
                MsgBox("Brak tabeli hotelraport - nie można jej utworzyć ponieważ brakuje pliku tworzenie_baz.txt", MsgBoxStyle.Critical, "Zalvanix")
                GoTo Brak_tabeli
            End If
            SQL_Tabela = "CREATE TABLE hotelraport (" _
            & "Lp int IDENTITY," _
            & "NrKarty NVarChar(14) NULL," _
            & "Data NVarChar(8) NULL," _
            & "Godzina NVarChar(4) NULL," _
            & "Linia NVarChar(3) NULL," _
            & "GS NVarChar(2) NULL," _
            & "Zdarz NVarChar(2) NULL," _
            & "Typ NVarChar(2) NULL," _
            & "Uwagi NVarChar(5) NULL)"
            polaczenie.Execute(SQL_Tabela)
        End If
        SQL_Command = "SELECT * FROM rezerwacje"
        Dim dr3 As New ADODB.Recordset
        dr3.ActiveConnection = polaczenie
        dr3.Open(SQL_Command, polaczenie, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        State = dr3.State
        dr3.Close()
        If State = 0 Then
            If My.Computer.FileSystem.FileExists(FolderPlikow & "\Hotel_M" & "\tworzenie_baz.txt") = False Then
                MsgBox("Brak tabeli rezerwacje - nie można jej utworzyć ponieważ brakuje pliku tworzenie_baz.txt", MsgBoxStyle.Critical, "Zalvanix")
                GoTo Brak_tabeli
            End If
            SQL_Tabela = "CREATE TABLE rezerwacje (" _
            & "Lp int IDENTITY," _
            & "Data NVarChar(20) NULL," _
            & "Dz_tyg NVarChar(2) NULL)"
            polaczenie.Execute(SQL_Tabela)
        End If
        SQL_Command = "SELECT * FROM goscie"
        Dim dr4 As New ADODB.Recordset
        dr4.ActiveConnection = polaczenie
        dr4.Open(SQL_Command, polaczenie, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        State = dr4.State
        dr4.Close()
        If State = 0 Then
            If My.Computer.FileSystem.FileExists(FolderPlikow & "\Hotel_M" & "\tworzenie_baz.txt") = False Then
                MsgBox("Brak tabeli goscie - nie można jej utworzyć ponieważ brakuje pliku tworzenie_baz.txt", MsgBoxStyle.Critical, "Zalvanix")
                GoTo Brak_tabeli
            End If
            SQL_Tabela = "CREATE TABLE goscie (" _
            & "Lp int IDENTITY," _
            & "Data NVarChar(10) NULL," _
            & "Dni NVarChar(3) NULL," _
            & "Numer NVarChar(10) NULL," _
            & "Pokoj NVarChar(5) NULL," _
            & "Nazwisko NVarChar(40) NULL," _
            & "Dokument NVarChar(20) NULL," _
            & "Firma NVarChar(40) NULL," _
            & "Kod NVarChar(8) NULL," _
            & "Miasto NVarChar(40) NULL," _
            & "Adres NVarChar(40) NULL," _
            & "Nip NVarChar(15) NULL," _
            & "Telefon NVarChar(20) NULL," _
            & "Mail NVarChar(40) NULL)"
            polaczenie.Execute(SQL_Tabela)
        Else
            ' Runs whenever goscie already exists. On databases without Mail the column is added;
            ' where it already exists the ALTER fails and Resume Next skips it, so repeating it on
            ' every start has no further effect.
            SQL_Tabela = "ALTER TABLE goscie ADD Mail NVarChar(40) NULL"
            polaczenie.Execute(SQL_Tabela)
        End If
        SQL_Command = "SELECT * FROM pokoje"
        Dim dr6 As New ADODB.Recordset
        dr6.ActiveConnection = polaczenie
        dr6.Open(SQL_Command, polaczenie, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        State = dr6.State
        dr6.Close()
        If State = 0 Then
            If My.Computer.FileSystem.FileExists(FolderPlikow & "\Hotel_M" & "\tworzenie_baz.txt") = False Then
                MsgBox("Brak tabeli pokoje - nie można jej utworzyć ponieważ brakuje pliku tworzenie_baz.txt", MsgBoxStyle.Critical, "Zalvanix")
                GoTo Brak_tabeli
            End If
            SQL_Tabela = "CREATE TABLE pokoje (" _
            & "Lp int IDENTITY," _
            & "Numer NVarChar(5) NULL," _
            & "Osob NVarChar(5) NULL," _
            & "Opis NVarChar(20) NULL," _
            & "Status NVarChar(3) NULL," _
            & "Typ NVarChar(2) NULL," _
            & "IP NVarChar(20) NULL," _
            & "GS NVarChar(2) NULL," _
            & "Temp NVarChar(2) NULL)"
            polaczenie.Execute(SQL_Tabela)
        End If

        SQL_Command = "SELECT * FROM piny"
        Dim dr7 As New ADODB.Recordset
        dr7.ActiveConnection = polaczenie
        dr7.Open(SQL_Command, polaczenie, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        State = dr7.State
        dr7.Close()
        If State = 0 Then
            If My.Computer.FileSystem.FileExists(FolderPlikow & "\Hotel_M" & "\tworzenie_baz.txt") = False Then
                MsgBox("Brak tabeli piny - nie można jej utworzyć ponieważ brakuje pliku tworzenie_baz.txt", MsgBoxStyle.Critical, "Zalvanix")
                GoTo Brak_tabeli
            End If
            SQL_Tabela = "CREATE TABLE piny (" _
            & "Lp int IDENTITY," _
            & "Data NVarChar(10) NULL," _
            & "Skr_numer NVarChar(2) NULL," _
            & "Pin NVarChar(4) NULL," _
            & "Dep_linia NVarChar(2) NULL," _
            & "Dep_AdresBR NVarChar(15) NULL," _
            & "Dep_PortBR NVarChar(6) NULL)"
            polaczenie.Execute(SQL_Tabela)
        End If

        ' Deleting the marker ends the one-time setup: from the next start on, a missing table
        ' stops the program instead of being created.
        If My.Computer.FileSystem.FileExists(FolderPlikow & "\Hotel_M" & "\tworzenie_baz.txt") = True Then
            Kill(FolderPlikow & "\Hotel_M" & "\tworzenie_baz.txt")
        End If
        DataDzisiejsza = Date.Now
        ' Builds today's key as yyyy-mm-dd. Adding 100 before Mid pads to two digits: month 3
        ' gives 103, and Mid from position 2 gives "03".
        Data_DzisiajOpis = DataDzisiejsza.Year & "-" & Mid((DataDzisiejsza.Month + 100), 2, 2) & "-" & Mid((DataDzisiejsza.Day + 100), 2, 2)


        ' LIKE without wildcards matches only the exact text, so this finds today's row. If there
        ' is none, this year's calendar is taken to be absent.
        SQL_Command = "SELECT * FROM rezerwacje " & " WHERE [Data] LIKE '" & Data_DzisiajOpis & "' ORDER BY Lp"
        Dim dr8 As New ADODB.Recordset
        Dim Data1 As Date
        dr8.ActiveConnection = polaczenie
        dr8.Open(SQL_Command, polaczenie, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        If dr8.State = 1 Then
            If dr8.RecordCount = 0 Then
                ' The string is converted implicitly to a Date. The loop writes one row per day,
                ' with Dz_tyg from DayOfWeek, until the row for 31 December is written and Exit Do
                ' runs: 365 rows in a common year, 366 in a leap year. rs9 caps the loop at 367
                ' passes should that comparison never match.
                Data1 = DataDzisiejsza.Year & "-01-01"
                rs9 = 1
                Do Until rs9 > 367

                    dr8.AddNew()
                    dr8.Fields("Data").Value = Data1.Year & "-" & Mid((Data1.Month + 100), 2, 2) & "-" & Mid((Data1.Day + 100), 2, 2)
                    dr8.Fields("Dz_tyg").Value = Data1.DayOfWeek
                    dr8.Update()
                    If Data1 = (DataDzisiejsza.Year & "-12-31") Then Exit Do

                    Data1 = Data1.AddDays(1)
                    rs9 = rs9 + 1
                Loop
            End If
        End If
        dr8.Close()
        ' Next year's key uses today's month and the day of today plus one year. On 29 February,
        ' AddYears(1) lands on the 28th, so the row looked up is next year's 28 February.
        Data_DzisiajOpis = (DataDzisiejsza.Year + 1) & "-" & Mid((DataDzisiejsza.Month + 100), 2, 2) & "-" & Mid((DataDzisiejsza.AddYears(1).Day + 100), 2, 2)
        SQL_Command = "SELECT * FROM rezerwacje " & " WHERE [Data] LIKE '" & Data_DzisiajOpis & "' ORDER BY Lp"
        Dim dr9 As New ADODB.Recordset
        Dim Data2 As Date
        dr9.ActiveConnection = polaczenie
        dr9.Open(SQL_Command, polaczenie, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        If dr9.State = 1 Then
            If dr9.RecordCount = 0 Then
                ' Same fill as above, covering January to December of the following year.
                Data2 = (DataDzisiejsza.Year + 1) & "-01-01"
                rs9 = 1
                Do Until rs9 > 367

                    dr9.AddNew()
                    dr9.Fields("Data").Value = Data2.Year & "-" & Mid((Data2.Month + 100), 2, 2) & "-" & Mid((Data2.Day + 100), 2, 2)
                    dr9.Fields("Dz_tyg").Value = Data2.DayOfWeek
                    dr9.Update()
                    If Data2 = ((DataDzisiejsza.Year + 1) & "-12-31") Then Exit Do

                    Data2 = Data2.AddDays(1)
                    rs9 = rs9 + 1
                Loop
            End If
        End If
        dr9.Close()
        ' Jumping over Brak_tabeli keeps the normal path from ending the program; it only closes
        ' the connection and returns with the form open.
        GoTo Zamkniecie_polaczenia

' Reached only from a failed table check: it closes the connection and ends the application.
Brak_tabeli:
        polaczenie.Close()
        polaczenie = Nothing
        End

Zamkniecie_polaczenia:
        polaczenie.Close()

    End Sub

    Private Sub Klawisz_Rezerwacje_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Rezerwacje.Click
        On Error Resume Next
        ' Rezerwacje is shown through its default form instance; ShowDialog blocks this form until
        ' the dialog is closed.
        Rezerwacje.ShowDialog()
    End Sub
    Private Sub Klawisz_karty_breloki_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_karty_breloki.Click
        On Error Resume Next
        ' Close is called on the default instance before and after the modal ShowDialog, so the
        ' dialog starts from a closed form each time and is closed again once it returns.
        Karty.Close()
        Karty.ShowDialog()
        Karty.Close()
    End Sub
    Private Sub Klawisz_Zdarzenia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Zdarzenia.Click
        On Error Resume Next
        ' Same close, show, close pattern as the card dialog.
        Zdarzenia.Close()
        Zdarzenia.ShowDialog()
        Zdarzenia.Close()
    End Sub
    Private Sub Klawisz_Konfiguracja_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Konfiguracja.Click
        On Error Resume Next
        ' Same close, show, close pattern as the card dialog.
        Konfiguracja.Close()
        Konfiguracja.ShowDialog()
        Konfiguracja.Close()
    End Sub
    Private Sub Klawisz_Koniec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Koniec.Click
        ' End stops the process at once, without running Dispose, Finalize or any further Visual
        ' Basic code.
        On Error Resume Next
        End
    End Sub

    ''' <summary>
    ''' Sets Elarminit from elarminit.txt in the Hotel_M folder. If that file is missing, it copies
    ''' the first one found at the root of drives A through P or R; Q is not checked. The
    ''' 36-character content then has to pass, in order: the length, a check over characters 1–32,
    ''' the program kind, the version and the expiry date. Failures leave "error" with the reason in
    ''' Komunikat_int, and an expired date gives "czekaj". Only a full pass decodes the option
    ''' fields into the Szyfr_* globals and sets "ok".
    ''' </summary>
    Private Sub Zabezpieczenie_elarminit()
        On Error Resume Next
        ' Defaults are set first, so every early Exit Sub returns "error" with the option settings
        ' at "0". Szyfr_Jezyk is not reset here and keeps any earlier value.
        Elarminit = "error"
        Szyfr_Bazy = "0"
        Szyfr_Wersja = "0"
        Szyfr_Stanowisk = "0"
        Szyfr_Osob = "0"
        Szyfr_Przejsc = "0"
        'sprawdzenie czy jest program na dyskietce
        If My.Computer.FileSystem.FileExists(FolderPlikow & "\Hotel_M" & "\elarminit.txt") = False Then
            If My.Computer.FileSystem.GetDriveInfo("A:\").IsReady = True Then
                If My.Computer.FileSystem.FileExists("A:\elarminit.txt") = True Then
                    FileCopy("A:\elarminit.txt", FolderPlikow & "\Hotel_M" & "\elarminit.txt")
                    GoTo tutaj_elarminit
                End If
            End If
            If My.Computer.FileSystem.GetDriveInfo("B:\").IsReady = True Then
                If My.Computer.FileSystem.FileExists("B:\elarminit.txt") = True Then
                    FileCopy("B:\elarminit.txt", FolderPlikow & "\Hotel_M" & "\elarminit.txt")
                    GoTo tutaj_elarminit
                End If
            End If
            If My.Computer.FileSystem.GetDriveInfo("C:\").IsReady = True Then
                If My.Computer.FileSystem.FileExists("C:\elarminit.txt") = True Then
                    FileCopy("C:\elarminit.txt", FolderPlikow & "\Hotel_M" & "\elarminit.txt")
                    GoTo tutaj_elarminit
                End If
            End If
            If My.Computer.FileSystem.GetDriveInfo("D:\").IsReady = True Then
                If My.Computer.FileSystem.FileExists("D:\elarminit.txt") = True Then
                    FileCopy("D:\elarminit.txt", FolderPlikow & "\Hotel_M" & "\elarminit.txt")
                    GoTo tutaj_elarminit
                End If
            End If
            If My.Computer.FileSystem.GetDriveInfo("E:\").IsReady = True Then
                If My.Computer.FileSystem.FileExists("E:\elarminit.txt") = True Then
                    FileCopy("E:\elarminit.txt", FolderPlikow & "\Hotel_M" & "\elarminit.txt")
                    GoTo tutaj_elarminit
                End If
            End If
            If My.Computer.FileSystem.GetDriveInfo("F:\").IsReady = True Then
                If My.Computer.FileSystem.FileExists("F:\elarminit.txt") = True Then
                    FileCopy("F:\elarminit.txt", FolderPlikow & "\Hotel_M" & "\elarminit.txt")
                    GoTo tutaj_elarminit
                End If
            End If
            If My.Computer.FileSystem.GetDriveInfo("G:\").IsReady = True Then
                If My.Computer.FileSystem.FileExists("G:\elarminit.txt") = True Then
                    FileCopy("G:\elarminit.txt", FolderPlikow & "\Hotel_M" & "\elarminit.txt")
                    GoTo tutaj_elarminit
                End If
            End If
            If My.Computer.FileSystem.GetDriveInfo("H:\").IsReady = True Then
                If My.Computer.FileSystem.FileExists("H:\elarminit.txt") = True Then
                    FileCopy("H:\elarminit.txt", FolderPlikow & "\Hotel_M" & "\elarminit.txt")
                    GoTo tutaj_elarminit
                End If
            End If
            If My.Computer.FileSystem.GetDriveInfo("I:\").IsReady = True Then
                If My.Computer.FileSystem.FileExists("I:\elarminit.txt") = True Then
                    FileCopy("I:\elarminit.txt", FolderPlikow & "\Hotel_M" & "\elarminit.txt")
                    GoTo tutaj_elarminit
                End If
            End If
            If My.Computer.FileSystem.GetDriveInfo("J:\").IsReady = True Then
                If My.Computer.FileSystem.FileExists("J:\elarminit.txt") = True Then
                    FileCopy("J:\elarminit.txt", FolderPlikow & "\Hotel_M" & "\elarminit.txt")
                    GoTo tutaj_elarminit
                End If
            End If
            If My.Computer.FileSystem.GetDriveInfo("K:\").IsReady = True Then
                If My.Computer.FileSystem.FileExists("K:\elarminit.txt") = True Then
                    FileCopy("K:\elarminit.txt", FolderPlikow & "\Hotel_M" & "\elarminit.txt")
                    GoTo tutaj_elarminit
                End If
            End If
            If My.Computer.FileSystem.GetDriveInfo("L:\").IsReady = True Then
                If My.Computer.FileSystem.FileExists("L:\elarminit.txt") = True Then
                    FileCopy("L:\elarminit.txt", FolderPlikow & "\Hotel_M" & "\elarminit.txt")
                    GoTo tutaj_elarminit
                End If
            End If
            If My.Computer.FileSystem.GetDriveInfo("M:\").IsReady = True Then
                If My.Computer.FileSystem.FileExists("M:\elarminit.txt") = True Then
                    FileCopy("M:\elarminit.txt", FolderPlikow & "\Hotel_M" & "\elarminit.txt")
                    GoTo tutaj_elarminit
                End If
            End If
            If My.Computer.FileSystem.GetDriveInfo("N:\").IsReady = True Then
                If My.Computer.FileSystem.FileExists("N:\elarminit.txt") = True Then
                    FileCopy("N:\elarminit.txt", FolderPlikow & "\Hotel_M" & "\elarminit.txt")
                    GoTo tutaj_elarminit
                End If
            End If
            If My.Computer.FileSystem.GetDriveInfo("O:\").IsReady = True Then
                If My.Computer.FileSystem.FileExists("O:\elarminit.txt") = True Then
                    FileCopy("O:\elarminit.txt", FolderPlikow & "\Hotel_M" & "\elarminit.txt")
                    GoTo tutaj_elarminit
                End If
            End If
            If My.Computer.FileSystem.GetDriveInfo("P:\").IsReady = True Then
                If My.Computer.FileSystem.FileExists("P:\elarminit.txt") = True Then
                    FileCopy("P:\elarminit.txt", FolderPlikow & "\Hotel_M" & "\elarminit.txt")
                    GoTo tutaj_elarminit
                End If
            End If
            If My.Computer.FileSystem.GetDriveInfo("R:\").IsReady = True Then
                If My.Computer.FileSystem.FileExists("R:\elarminit.txt") = True Then
                    FileCopy("R:\elarminit.txt", FolderPlikow & "\Hotel_M" & "\elarminit.txt")
                    GoTo tutaj_elarminit
                End If
            End If
            ' No drive held the file: Elarminit stays "error", and the tick shows this text and
            ' ends.
            Komunikat_int = "Plik elarminit.txt który znajduje się na płycie instalacyjnej" & Chr(13) & Chr(10) & _
            "proszę skopiować do katalogu C:\Zalvanix\Hotel_M"
            Exit Sub
        End If
tutaj_elarminit:
        FileOpen(1, FolderPlikow & "\Hotel_M" & "\elarminit.txt", OpenMode.Input)
        Dim X As String = ""

        ' Input reads one comma- or line-delimited field, so a comma inside the file cuts X short
        ' and the length test fails.
        Input(1, X)
        FileClose(1)
        Dim Resztax1, Dulugosc As Integer
        ' Layout used below: characters 1–32 carry the data and 33–36 the four-character check.
        ' Within the data, 5–6 are the program kind, 7–14 the version, 15–22 the expiry and 23–32
        ' the option codes.
        If Len(X) <> 36 Then
            Komunikat_int = "Błąd w pliku elarminit - niewłaściwa długośc pliku"
            Exit Sub
        End If
        Dim Kod_prog2 As String
        Kod_prog2 = Mid(X, 1, 32)
        ' The check is recomputed from characters 1–32 and compared as text with characters 33–36.
        ' Changing any data character without recomputing the check fails here.
        If Mid(X, 33, 4) <> SZYFR_CCITT(Kod_prog2) Then
            Komunikat_int = "Błąd w pliku elarminit - dokonano zmian w liczbie kontrolnej"
            Exit Sub
        End If
        If Mid(X, 5, 2) = RodzajProgramu_KOD Then
        Else
            Komunikat_int = "Błąd w pliku elarminit - rodzaj programu"
            Exit Sub
        End If
        ' Characters 7–14 are read as a number and a fixed offset is subtracted; the result,
        ' turned back into text, must equal WersjaProgramu set in Start_Load.
        If CStr(CInt(Mid(X, 7, 8)) - CDbl("11307050")) <> WersjaProgramu Then
            Komunikat_int = "Błąd w pliku elarminit - wersja programu"
            Exit Sub
        End If

        ' One fixed value in the expiry field skips the date test and goes straight to the option
        ' codes.
        If Mid(X, 15, 8) = "42997169" Then
            GoTo Sprawdzenie_CCITT

        End If

        ' Otherwise the expiry field minus a fixed offset gives the last valid day as a yyyymmdd
        ' number.
        Dulugosc = CInt(Mid(X, 15, 8)) - CDbl("22406040")

        ' Today is built from Dzis in the same yyyymmdd form with the +100 padding, so the numbers
        ' compare in calendar order. A day equal to the limit still passes.
        If CDbl((Dzis.Year & Mid((Dzis.Month + 100), 2, 2) & Mid((Dzis.Day + 100), 2, 2))) <= Dulugosc Then
        Else
            RamkaSecure.Location = New System.Drawing.Point(0, 0)
            RamkaSecure.Visible = True
            Me.Refresh()

            ' The expired path shows RamkaSecure with a code taken from DateAndTime.Timer, the
            ' seconds since midnight. Its text is read backwards with commas dropped, then padded
            ' to six characters with fixed tail digits or cut to six. Example: "123,45" reverses
            ' to "54321", five characters, so "9" is appended, giving "543219". A point used as
            ' the decimal separator stays in the code, and a one-character result gets no padding.
            Text_blok.Text = DateAndTime.Timer
            Dim dl_str, licznik1 As Integer
            Dim Str_imp As String
            dl_str = Len(Text_blok.Text)
            Str_imp = ""
            Do While dl_str > 0
                If Mid(Text_blok.Text, dl_str, 1) <> "," Then
                    Str_imp = Str_imp & Mid(Text_blok.Text, dl_str, 1)
                End If
                dl_str = dl_str - 1
            Loop
            If Len(Str_imp) = 2 Then Str_imp = Str_imp & "5169"
            If Len(Str_imp) = 3 Then Str_imp = Str_imp & "169"
            If Len(Str_imp) = 4 Then Str_imp = Str_imp & "69"
            If Len(Str_imp) = 5 Then Str_imp = Str_imp & "9"
            If Len(Str_imp) > 6 Then Str_imp = Mid(Str_imp, 1, 6)
            Text_blok.Text = Str_imp
            Text_blok.Refresh()
            ' The Szyfr_* settings stay at "0" on this path, and the tick stops before opening the
            ' database.
            Elarminit = "czekaj"
            Exit Sub

        End If

' Each option field maps two known codes to a setting; any other code leaves the "0" set at the
' top. Characters 31–32 only ever set Szyfr_Jezyk.
Sprawdzenie_CCITT:
        '************************* sprawdzenie Datownika  ********************
        If Mid(X, 23, 1) = "A" Then
            Szyfr_Bazy = "SQL"
        ElseIf Mid(X, 23, 1) = "B" Then
            Szyfr_Bazy = "MDB"
        End If
        If Mid(X, 24, 1) = "9" Then
            Szyfr_Wersja = "pelna"
        ElseIf Mid(X, 24, 1) = "7" Then
            Szyfr_Wersja = "uproszczona"
        End If
        If Mid(X, 25, 2) = "C1" Then
            Szyfr_Stanowisk = "jednostanowiskowy"
        ElseIf Mid(X, 25, 2) = "CC" Then
            Szyfr_Stanowisk = "sieciowy"
        End If
        If Mid(X, 27, 2) = "A0" Then
            Szyfr_Osob = "dowolna"
        ElseIf Mid(X, 27, 2) = "A5" Then
            Szyfr_Osob = "50"
        End If
        If Mid(X, 29, 2) = "C8" Then
            Szyfr_Przejsc = "dowolna"
        ElseIf Mid(X, 29, 2) = "C1" Then
            Szyfr_Przejsc = "1"

        End If
        If Mid(X, 31, 2) = "EE" Then
            Szyfr_Jezyk = "238"
        End If
        Elarminit = "ok"
    End Sub

    ''' <summary>
    ''' Koduj and Rozkoduj work through the shared fields Kd and Kdd: Kd holds one digit character
    ''' and Kdd receives its substitute. Rozkoduj exactly reverses Koduj; for example, Koduj turns
    ''' "0" into "7" and Rozkoduj turns "7" back into "0". Anything other than a single digit leaves
    ''' Kdd with its previous value.
    ''' </summary>
    Private Sub Koduj()
        On Error Resume Next
        If Kd = "0" Then
            Kdd = "7"
        ElseIf Kd = "1" Then
            Kdd = "4"
        ElseIf Kd = "2" Then
            Kdd = "9"
        ElseIf Kd = "3" Then
            Kdd = "0"
        ElseIf Kd = "4" Then
            Kdd = "2"
        ElseIf Kd = "5" Then
            Kdd = "3"
        ElseIf Kd = "6" Then
            Kdd = "8"
        ElseIf Kd = "7" Then
            Kdd = "1"
        ElseIf Kd = "8" Then
            Kdd = "5"
        ElseIf Kd = "9" Then
            Kdd = "6"
        End If
    End Sub
    Private Sub Rozkoduj()
        On Error Resume Next
        If Kd = "0" Then
            Kdd = "3"
        ElseIf Kd = "1" Then
            Kdd = "7"
        ElseIf Kd = "2" Then
            Kdd = "4"
        ElseIf Kd = "3" Then
            Kdd = "5"
        ElseIf Kd = "4" Then
            Kdd = "1"
        ElseIf Kd = "5" Then
            Kdd = "8"
        ElseIf Kd = "6" Then
            Kdd = "9"
        ElseIf Kd = "7" Then
            Kdd = "0"
        ElseIf Kd = "8" Then
            Kdd = "6"
        ElseIf Kd = "9" Then
            Kdd = "2"
        End If
    End Sub
    ''' <summary>
    ''' Computes a 16-bit check value over a string of hex digit pairs and returns it as four hex
    ''' characters. The register is held as two bytes, CRCH and CRCL, starting from fixed seed
    ''' values. Each input byte is fed in most significant bit first, with eight shifts per byte. No
    ''' return type is declared, so the result is an Object holding a String.
    ''' </summary>
    Function SZYFR_CCITT(ByVal Kod_prog As String)
        On Error Resume Next
        Dim z As Short
        Dim CRCL As Short = 129
        Dim CRCH As Short = 56
        Dim KP As String
        Dim Bit As Short
        Dim Crch_str As String
        Dim Crcl_str As String
        Dim CRC_HH As Short
        ' The four appended zeros add two zero bytes after the data, which push the last real bits
        ' fully through the register before the result is read.
        Kod_prog = Kod_prog & "0000" 'dla sygurności

        Dim Dl_str As Integer
        Dl_str = Len(Kod_prog)
        ' Pairs are taken from position 1 in steps of 2. The 32-character input plus padding gives
        ' 18 bytes; for an odd-length input the last character is ignored.
        For z = 1 To Dl_str - 1 Step 2
            KP = Mid(Kod_prog, z, 2)
            ' Hex_Dec turns the pair into its decimal value. KP stays a String and is converted
            ' implicitly in the numeric tests and the shift below.
            KP = Hex_Dec(KP)
            For Bit = 8 To 1 Step -1
                ' When CRCL's top bit is set, the fixed masks are XORed into both halves before
                ' the shift. In both branches CRCL shifts left and takes CRCH's top bit as its new
                ' low bit. CRCH shifts left and takes a bit from KP's top bit, inverted in this
                ' branch and direct in the other one.
                If CRCL > 127 Then
                    CRCL = CRCL Xor 136
                    CRCH = CRCH Xor 16
                    If CRCH > 127 Then
                        ' Mod 256 keeps each half within a byte; the largest intermediate value is
                        ' 255 * 2 = 510, which fits in a Short.
                        CRCL = (CRCL * 2) Mod 256
                        CRCL = CRCL + 1
                    Else
                        CRCL = (CRCL * 2) Mod 256
                    End If
                    If KP > 127 Then
                        CRCH = (CRCH * 2) Mod 256
                    Else
                        CRCH = (CRCH * 2) Mod 256
                        CRCH = CRCH + 1
                    End If
                Else
                    CRCL = CRCL Xor 0
                    CRCH = CRCH Xor 0
                    If CRCH > 127 Then
                        CRCL = (CRCL * 2) Mod 256
                        CRCL = CRCL + 1
                    Else
                        CRCL = (CRCL * 2) Mod 256
                    End If

                    If KP > 127 Then
                        CRCH = (CRCH * 2) Mod 256
                        CRCH = CRCH + 1
                    Else
                        CRCH = (CRCH * 2) Mod 256
                    End If

                End If

                ' Shifting KP left within one byte brings its next bit into the top position for
                ' the next pass; after eight passes the whole byte has been fed in.
                KP = ((KP * 2) Mod 256)
            Next Bit
        Next z

        ' Crch_str takes CRCL and Crcl_str takes CRCH, so CRCL's digits lead the result. Example:
        ' CRCL 10 and CRCH 200 give "0A" and "C8", returned as "0AC8"; the padding keeps
        ' single-digit hex values at two characters.
        Crch_str = Hex(CRCL)
        If Len(Crch_str) < 2 Then Crch_str = "0" & Crch_str
        Crcl_str = Hex(CRCH)
        If Len(Crcl_str) < 2 Then Crcl_str = "0" & Crcl_str

        SZYFR_CCITT = Crch_str & Crcl_str

    End Function


End Class
