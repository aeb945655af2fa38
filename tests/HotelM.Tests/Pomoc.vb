Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

' Helpers of the tests: a fresh current directory for each test, and an answerer of the program's
' message boxes and modal forms, which would otherwise block the test.
Public Module Pomoc
    Public ReadOnly Komunikaty As New List(Of String)
    Public ReadOnly Otwarte As New List(Of String)
    Public Odpowiedz As DialogResult = DialogResult.OK
    Public Plik As String = ""
    Private ReadOnly Program As String = AppDomain.CurrentDomain.BaseDirectory
    Private WithEvents Straznik As Timer
    Private ReadOnly Sterowniki As New List(Of Process)
    Private Sprzatanie As Boolean

    Public Sub NowyKatalog()
        For Each s As Process In Sterowniki
            s.Kill()
            s.WaitForExit()
        Next
        Sterowniki.Clear()
        Dim katalog As String = Path.Combine(Path.GetTempPath(), "hotelm-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(katalog)
        File.Copy(Path.Combine(Program, "Wz.mdb"), Path.Combine(katalog, "Wz.mdb"))
        File.Copy(Path.Combine(Program, "Wz.xls"), Path.Combine(katalog, "Wz.xls"))
        Directory.SetCurrentDirectory(katalog)
        Komunikaty.Clear()
        Otwarte.Clear()
        Odpowiedz = DialogResult.OK
        If Straznik IsNot Nothing Then Straznik.Dispose()
        Straznik = New Timer With {.Interval = 50}
        Straznik.Start()
    End Sub

    ' Start's first run behind the licence check: the code's own DEMO value of Jaki_Rodzaj_programu
    ' skips it. With hotelm.mdb copied from Wz.mdb (the program's own copy step ends the process), it
    ' creates the tables and the calendar.
    Public Function PierwszeUruchomienie() As Hotel_M.Start
        Directory.CreateDirectory("C:/Zalvanix")
        File.Copy("Wz.mdb", "C:/Zalvanix/hotelm.mdb")
        Dim okno As New Hotel_M.Start()
        Hotel_M.Zmienne_publiczne.Jaki_Rodzaj_programu = "DEMO"
        Wywolaj(okno, "Timer_otwieranie_formy_Tick", Nothing, EventArgs.Empty)
        Return okno
    End Function

    ' Starts the stand-in controller of stubs/Sterownik; a test writes door events to its input.
    Public Function Sterownik(ByVal adres As String, ByVal port As String, ByVal model As String, Optional ByVal bajt4 As String = "65") As Process
        Dim info As New ProcessStartInfo("mono", Path.Combine(Program, "Sterownik.exe") & " " & adres & " " & port & " " & model & " " & bajt4) With {.UseShellExecute = False, .RedirectStandardInput = True}
        Dim s As Process = Process.Start(info)
        If Not Sprzatanie Then AddHandler AppDomain.CurrentDomain.DomainUnload, Sub() Sterowniki.Where(Function(p) Not p.HasExited).ToList().ForEach(Sub(p) p.Kill())
        Sprzatanie = True
        Sterowniki.Add(s)
        Threading.Thread.Sleep(1500)
        Return s
    End Function

    ' The stand-in stops answering: it is paused (NowyKatalog kills it later).
    Public Sub Wstrzymaj(ByVal sterownik As Process)
        Process.Start("kill", "-STOP " & sterownik.Id).WaitForExit()
    End Sub

    ' The database moved out of the program's reach (False), or back (True).
    Public Sub Baza(ByVal jest As Boolean)
        If jest Then File.Move("C:/Zalvanix/hotelm.bez", "C:/Zalvanix/hotelm.mdb") Else File.Move("C:/Zalvanix/hotelm.mdb", "C:/Zalvanix/hotelm.bez")
    End Sub

    ' Lets the form's timers and the answerer run for a while.
    Public Sub Czekaj(ByVal milisekundy As Integer)
        Dim koniec As Date = Date.Now.AddMilliseconds(milisekundy)
        Do While Date.Now < koniec
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    Public Function Wywolaj(ByVal obiekt As Object, ByVal nazwa As String, ParamArray argumenty As Object()) As Object
        Return obiekt.GetType().GetMethod(nazwa, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(obiekt, argumenty)
    End Function

    Public Function Pole(ByVal obiekt As Object, ByVal nazwa As String) As Object
        Return obiekt.GetType().GetField(nazwa, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(obiekt)
    End Function

    ' Answers every message box with Odpowiedz (keeping its text), and closes every other modal form.
    Private Sub Straznik_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Straznik.Tick
        For Each okno As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If okno.GetType().Name = "MessageBoxForm" Then
                Komunikaty.Add(CStr(okno.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(okno)))
                okno.DialogResult = Odpowiedz
            ElseIf okno.Modal And Plik <> "" Then
                ' A save dialog: the file name goes into its second combo box, then "Save".
                okno.Controls.OfType(Of ComboBox)().ElementAt(1).Text = Plik
                okno.Controls.OfType(Of Button)().First(Function(k) k.Text = "Save").PerformClick()
                Plik = ""
            ElseIf okno.Modal Then
                Otwarte.Add(okno.GetType().Name)
                okno.Close()
            End If
        Next
    End Sub
End Module
