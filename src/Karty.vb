Option Explicit On

Imports System.Threading
Imports ADODB
Imports System.Runtime.InteropServices

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Karty
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base class still releases the window handle even if disposing
        ' the designer components throws.
        Try
            ' components stays Nothing when the designer added no component that needs disposal,
            ' so it is checked before use.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Tabela_Karty As System.Windows.Forms.DataGridView
    Friend WithEvents Tasma As System.Windows.Forms.ProgressBar
    ''' <summary>
    ''' SerialPort raises DataReceived on a worker thread, not the form's thread. Any handler that
    ''' touches controls or the reply fields below must marshal through Invoke.
    ''' </summary>
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    Friend WithEvents Ramka_szukaj As System.Windows.Forms.GroupBox
    Friend WithEvents Klawisz_Wyczysc As System.Windows.Forms.Button
    Friend WithEvents Klawisz_Wpisz_karte As System.Windows.Forms.Button
    Friend WithEvents Klawisz_Usun_karte As System.Windows.Forms.Button
    Friend WithEvents Klawisz_Sprawdz_karte As System.Windows.Forms.Button
    Friend WithEvents Fr_klawisze As System.Windows.Forms.GroupBox
    Friend WithEvents Klawisz_Edycja As System.Windows.Forms.Button
    Friend WithEvents Klawisz_Koniec As System.Windows.Forms.Button
    Friend WithEvents Klawisz_Nowa_pozycja As System.Windows.Forms.Button
    ''' <summary>
    ''' A Windows Forms Timer ticks on the form's own thread, so its handler can use controls
    ''' directly. No tick is raised while that thread is blocked.
    ''' </summary>
    Friend WithEvents Timer_otwieranie_formy As System.Windows.Forms.Timer
    Friend WithEvents txtAutonumer As System.Windows.Forms.TextBox
    Friend WithEvents edycjaNumerKarty As System.Windows.Forms.TextBox
    Friend WithEvents edycjaNazwisko As System.Windows.Forms.TextBox
    Friend WithEvents Klawisz_Zapisz As System.Windows.Forms.Button
    Friend WithEvents Ramka_edycja As System.Windows.Forms.GroupBox
    Friend WithEvents Czas_tasmy As System.Windows.Forms.Timer
    Friend WithEvents Tabela_Przejscia As System.Windows.Forms.DataGridView
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Klawisz_Zrezygnuj As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ramka_TEST As System.Windows.Forms.GroupBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents txtIP As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtGS As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtKtora As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtKarta As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtPort As System.Windows.Forms.TextBox
    Friend WithEvents txt_Test_Polaczenia As System.Windows.Forms.TextBox
    Friend WithEvents Klawisz_testowanie_polaczenia As System.Windows.Forms.Button
    Friend WithEvents Pokoj As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Rodzaj As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Linia As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Gs As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Adres As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Port As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Lp As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NumKarty As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Nazwisko As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Ukryta As System.Windows.Forms.DataGridViewTextBoxColumn

    ''' <summary>
    ''' Blocks the calling thread for the given number of milliseconds. If called on the form's
    ''' thread, the window stops repainting and ignores input until it returns.
    ''' </summary>
    Private Sub Sleep(ByVal dwMilliseconds As Int32)
        System.Threading.Thread.Sleep(dwMilliseconds)
    End Sub

    ''' <summary>
    ''' These sixteen fields, like the reply fields below, belong to the form instance. Their values
    ''' carry over from one exchange to the next unless they are reset.
    ''' </summary>
    Private S1 As Integer          ' zmienna odpowiadająca za sumę CCITT'

    Private S2 As Integer          ' zmienna odpowiadająca za sumę CCITT'

    Private S3 As Integer          ' zmienna odpowiadająca za sumę CCITT'

    Private S4 As Integer          ' zmienna odpowiadająca za sumę CCITT'

    Private S5 As Integer          ' zmienna odpowiadająca za sumę CCITT'

    Private S6 As Integer          ' zmienna odpowiadająca za sumę CCITT'

    Private S7 As Integer          ' zmienna odpowiadająca za sumę CCITT'

    Private S8 As Integer          ' zmienna odpowiadająca za sumę CCITT'

    Private S9 As Integer          ' zmienna odpowiadająca za sumę CCITT'

    Private S10 As Integer          ' zmienna odpowiadająca za sumę CCITT'

    Private S11 As Integer          ' zmienna odpowiadająca za sumę CCITT'

    Private S12 As Integer          ' zmienna odpowiadająca za sumę CCITT'

    Private S13 As Integer          ' zmienna odpowiadająca za sumę CCITT'

    Private S14 As Integer          ' zmienna odpowiadająca za sumę CCITT'

    Private S15 As Integer          ' zmienna odpowiadająca za sumę CCITT'

    Private S16 As Integer          ' zmienna odpowiadająca za sumę CCITT'

    ''' <summary>
    ''' Each text field OdNA has a numeric counterpart OdN, declared below with the same number.
    ''' </summary>
    Private Od1A As String ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od2A As String ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od3A As String ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od4A As String ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od5A As String ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od6A As String ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od7A As String ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od8A As String ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od9A As String ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od10A As String ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od11A As String ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od12A As String ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od13A As String ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od14A As String ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od15A As String ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od16A As String ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od17A As String ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od18A As String ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od19A As String ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od20A As String ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od21A As String ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od22A As String ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od23A As String ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od24A As String ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od25A As String ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od1 As Integer ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od2 As Integer ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od3 As Integer ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od4 As Integer ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od5 As Integer ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od6 As Integer ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od7 As Integer ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od8 As Integer ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od9 As Integer ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od10 As Integer ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od11 As Integer ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od12 As Integer ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od13 As Integer ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od14 As Integer ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od15 As Integer ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od16 As Integer ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od17 As Integer ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od18 As Integer ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od19 As Integer ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od20 As Integer ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od21 As Integer ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od22 As Integer ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od23 As Integer ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od24 As Integer ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Od25 As Integer ' - zmienna w ktorej umieszczam odebrany od panelu czasowego bajt'

    Private Przyszlo_LAN As String ' - zmienna w której trzymam odebraną odpowiedź'

    Private Karta As String ' - zmienna w której trzymam numer karty z bazy'

    ''' <summary>
    ''' Together with AdrLO this gives the address as AdrHI * 256 + AdrLO. Each part must stay
    ''' within 0 to 255. For example, address 300 gives AdrHI = 1 and AdrLO = 44.
    ''' </summary>
    Private AdrHI As Integer ' - zmienna w której trzymam starszy bajt adresu'

    Private AdrLO As Integer ' - zmienna w której trzymam młodszy bajt adresu'

    Private Koniec As String ' - zmienna odpowiazca za liczbe setek sekund'

    Private Uprawnienia As String ' - tworzę zmienną, gdzie zapisuje uprawnienia'

    ''' <summary>
    ''' Short holds only -32768 to 32767. A 16-bit CCITT value above 7FFF hex must be kept as its
    ''' negative two's-complement form. Assigning it as a plain positive number raises
    ''' OverflowException.
    ''' </summary>
    Private CRC_H As Short ' - oznaczam duza liczba CCITT'

    Private CRC_L As Short ' - oznaczam duza liczba CCITT'

    ''' <summary>
    ''' Same signed 16-bit range as CRC_H and CRC_L. Intermediate shifts or XORs done in Integer
    ''' must be masked back to 16 bits before storing here.
    ''' </summary>
    Private CRC As Short ' - zmienna pomocnicza przy liczeniu CCITT'


    ''' <summary>
    ''' Starting these at "" rather than Nothing lets members such as Length or Trim be called
    ''' before the first assignment without a NullReferenceException.
    ''' </summary>
    Private Nazwa1 As String = ""

    Private Nazwa2 As String = ""

    Private Nazwa3 As String = ""

    Private Nazwa4 As String = ""

    Private Nazwa5 As String = ""

    Private Nazwa6 As String = ""

    Private Nazwa7 As String = ""

    Private Nazwa8 As String = ""

    Private CzasStart As Integer ' - zmienna odmierzająca czas, na uruchomienie przekaźnika' 

    Private Jaka_czynnosc As String = ""

    ''' <summary>
    ''' Pytanie, Odpow and Dana have no initializer, so they are Nothing until first set. The VB =
    ''' operator treats Nothing as equal to "", but calling a member on them first throws.
    ''' </summary>
    Private Pytanie As String

    Private Odpow As String

    Private Dana As String

    Private Blad_Odczytu_Danych As String = ""

    Private LiczbaCCITTdoPoliczenia As String = ""

    ''' <summary>
    ''' Evaluated once, when the form object is constructed, so it does not advance while the form
    ''' stays open. A form opened before midnight keeps the previous day's date.
    ''' </summary>
    Dim Dzis As Date = Date.Now ' - zmienne dotyczące daty bierzącej'

    Private AdresBR As String '- zmienna na przechowywanie adresu ip modyfikatora'

    Private PortBR As String '- zmienna na przechowywanie portu modyfikatora'

    Private Ktora As String

    ''' <summary>
    ''' InitializeComponent creates every control declared above. No control may be touched before
    ''' this call returns.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
