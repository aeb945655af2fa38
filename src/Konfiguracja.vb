' Declares a Windows Forms dialog: its controls as WithEvents fields, a large set of form-level
' values that keep state between the form's handlers, a blocking Sleep helper, and the constructor
' and Dispose pair. Creating the form runs the base Form constructor, then every field
' initializer, then InitializeComponent. Dispose later releases the components container and then
' the base form.
Imports System
Imports System.Data.OleDb
Imports System.IO.File
Imports System.Math

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Konfiguracja
    Inherits System.Windows.Forms.Form

    'Wymagane przez Projektanta formularzy systemu Windows
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend exposes each control to the whole assembly, and WithEvents lets Handles clauses bind
    ''' to it, so assigning a new control to the field moves those handlers to the new object.
    ''' </summary>
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DS2440_kasowanie_kart As System.Windows.Forms.Button
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents DS2440Ln3 As System.Windows.Forms.TextBox
    Friend WithEvents DS2440Ln2 As System.Windows.Forms.TextBox
    Friend WithEvents DS2440Ln1 As System.Windows.Forms.TextBox
    Friend WithEvents DS2440Ln0 As System.Windows.Forms.TextBox
    Friend WithEvents DS2440_kasowanie_zdarzen As System.Windows.Forms.Button
    Friend WithEvents DS2440_czas_zwarcia As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Klawisz_Ustaw_czas As System.Windows.Forms.Button
    Friend WithEvents Klawisz_usun_linie As System.Windows.Forms.Button
    Friend WithEvents Klawisz_Dodaj_linie As System.Windows.Forms.Button
    Friend WithEvents FrmParametry As System.Windows.Forms.GroupBox
    Friend WithEvents Klawisz_Anuluj As System.Windows.Forms.Button
    Friend WithEvents Klawisz_Zapisz As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Nazwa_urzadzenia As System.Windows.Forms.TextBox
    Friend WithEvents Informacja As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents DS2440Ln3_rodzaj As System.Windows.Forms.ComboBox
    Friend WithEvents DS2440Ln2_rodzaj As System.Windows.Forms.ComboBox
    Friend WithEvents DS2440Ln1_rodzaj As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents DS2440Ln0_rodzaj As System.Windows.Forms.ComboBox
    Friend WithEvents text_temperatura As System.Windows.Forms.Label
    Friend WithEvents text_alarm As System.Windows.Forms.Label
    Friend WithEvents DS2400H_DO As System.Windows.Forms.ComboBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents DS2400H_OD As System.Windows.Forms.ComboBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents DS2440_OD As System.Windows.Forms.ComboBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents DS2440_DO As System.Windows.Forms.ComboBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents boxInformacja As System.Windows.Forms.TextBox
    Friend WithEvents cboPort As System.Windows.Forms.ComboBox
    Friend WithEvents DS2440_kasowanie_PIN As System.Windows.Forms.Button

    ''' <summary>
    ''' Blocks the calling thread for the given time; on the UI thread the form neither repaints nor
    ''' takes input meanwhile. Zero gives up the rest of the time slice, -1 waits forever, and any
    ''' other negative value throws ArgumentOutOfRangeException.
    ''' </summary>
    Private Sub Sleep(ByVal dwMilliseconds As Integer)
        System.Threading.Thread.Sleep(dwMilliseconds)
    End Sub


    ''' <summary>
    ''' The As clause types every name in the list, so all sixteen are Integer and start at 0.
    ''' </summary>
    Dim S1, S2, S3, S4, S5, S6, S7, S8, S9, S10, S11, S12, S13, S14, S15, S16 As Integer
    ''' <summary>
    ''' These 25 strings start as Nothing, while the matching Integer fields on the next line start
    ''' at 0.
    ''' </summary>
    Dim Od1A, Od2A, Od3A, Od4A, Od5A, Od6A, Od7A, Od8A, Od9A, Od10A, Od11A, Od12A, Od13A, Od14A, Od15A, Od16A, Od17A, Od18A, Od19A, Od20A, Od21A, Od22A, Od23A, Od24A, Od25A As String
    Dim Od1, Od2, Od3, Od4, Od5, Od6, Od7, Od8, Od9, Od10, Od11, Od12, Od13, Od14, Od15, Od16, Od17, Od18, Od19, Od20, Od21, Od22, Od23, Od24, Od25 As Integer

    Dim Par1, Par2, Par3, Par4, Par5, Par6, Par7, Par8, Par9, Par10, Par11, Par12, Par13, Par14, Par15, Par16, Par17, Par18, Par19, Par20 As String
    ''' <summary>
    ''' String fields with no initializer hold Nothing, not "". Concatenation treats Nothing as
    ''' empty, but calling a method on one throws NullReferenceException.
    ''' </summary>
    Dim AdresBR, NazwaBR, StatusBR, TypBR As String
    Dim RodzajBR As String = ""
    Dim PortBR As String = "1007"
    Dim Karta As String
    Dim Uprawnienia As String
    Dim AdrHI, AdrLO As Integer
    Dim Koniec As String = "nie"
    Dim Nazwa0, Nazwa1, Nazwa2, Nazwa3, Nazwa4, Nazwa5, Nazwa6, Nazwa7, Nazwa00, Nazwa11, Nazwa22, Nazwa33, Nazwa44, Nazwa55, Nazwa66, Nazwa77 As String
    ''' <summary>
    ''' This holds 999 from construction, not 0, until something assigns it.
    ''' </summary>
    Dim Ktora As Integer = 999
    Dim RodzajCzytnika As String
    Dim CzytnikKart As String = ""
    Dim PortCz As String
    ''' <summary>
    ''' Int16 holds only -32768 to 32767, so a checked conversion of a larger Integer, such as
    ''' 65535, throws OverflowException.
    ''' </summary>
    Dim CRC As Int16
    Dim CRC_H, CRC_L As Int16
    Dim CzasStart As Integer
    Dim Polecenie, Przyszlo_LAN As String
    Dim KartaX As String = ""
    Dim Blad_Odczytu_Danych As String = "nie"
    Dim LiczbaCCITTdoPoliczenia As String = ""
    Dim Rodzaj_0 As String = ""
    Dim Rodzaj_1 As String = ""
    Dim Rodzaj_2 As String = ""
    Dim Rodzaj_3 As String = ""
    Dim Rodzaj_4 As String = ""
    Dim Rodzaj_5 As String = ""
    Dim Rodzaj_6 As String = ""
    Dim Rodzaj_7 As String = ""
    Dim Doba_OD As String = ""
    Dim Doba_DO As String = ""
    Dim Scieszka_do_MDB As String = ""

    ''' <summary>
    ''' Now is read once, when the form instance is created, so this keeps the construction time and
    ''' not the time of later use.
    ''' </summary>
    Dim Dzis As DateTime = DateTime.Now

    ''' <summary>
    ''' Field initializers run after the implicit base constructor call and before
    ''' InitializeComponent, so fields such as Ktora and PortBR already hold their start values by
    ''' then.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Managed parts are freed only when disposing is True; on the finalizer path components is
    ''' skipped. Finally runs the base Dispose even when components.Dispose throws.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
