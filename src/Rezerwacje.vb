' A Windows Forms form. Its constructor builds the controls through InitializeComponent, and its
' Dispose override releases the designer component container before the base form. The class also
' holds per-instance state: sixteen S integers, twenty-five paired Od string and integer fields,
' PIN, CRC and address strings, a start time and a date. Nothing shown here reads or writes these
' fields, so each keeps its default or initializer until other members of the class assign it.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Rezerwacje
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sleep blocks the calling thread for the given milliseconds. Called on the UI thread,
    ''' it freezes the form, and timer ticks and repaints wait until it returns.
    ''' </summary>
    Private Sub Sleep(ByVal dwMilliseconds As Integer)
        ' The thread sleeps for this many milliseconds; zero gives up the rest of the thread's
        ' time slice, and a negative value other than -1 throws ArgumentOutOfRangeException.
        System.Threading.Thread.Sleep(dwMilliseconds)
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

    'Formularz przesłania metodę dispose, aby wyczyścić listę składników.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' When disposing is False the call comes from finalization, so managed components are
            ' left alone; components stays Nothing if the designer added no components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so the base form is disposed even when components.Dispose throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wymagane przez Projektanta formularzy systemu Windows
    Private components As System.ComponentModel.IContainer

    Private S1 As Integer
    Private S2 As Integer
    Private S3 As Integer
    Private S4 As Integer
    Private S5 As Integer
    Private S6 As Integer
    Private S7 As Integer
    Private S8 As Integer
    Private S9 As Integer
    Private S10 As Integer
    Private S11 As Integer
    Private S12 As Integer
    Private S13 As Integer
    Private S14 As Integer
    Private S15 As Integer
    Private S16 As Integer

    Private Od1A As String
    Private Od2A As String
    Private Od3A As String
    Private Od4A As String
    Private Od5A As String
    Private Od6A As String
    Private Od7A As String
    Private Od8A As String
    Private Od9A As String
    Private Od10A As String
    Private Od11A As String
    Private Od12A As String
    Private Od13A As String
    Private Od14A As String
    Private Od15A As String
    Private Od16A As String
    Private Od17A As String
    Private Od18A As String
    Private Od19A As String
    Private Od20A As String
    Private Od21A As String
    Private Od22A As String
    Private Od23A As String
    Private Od24A As String
    Private Od25A As String

    Private Od1 As Integer
    Private Od2 As Integer
    Private Od3 As Integer
    Private Od4 As Integer
    Private Od5 As Integer
    Private Od6 As Integer
    Private Od7 As Integer
    Private Od8 As Integer
    Private Od9 As Integer
    Private Od10 As Integer
    Private Od11 As Integer
    Private Od12 As Integer
    Private Od13 As Integer
    Private Od14 As Integer
    Private Od15 As Integer
    Private Od16 As Integer
    Private Od17 As Integer
    Private Od18 As Integer
    Private Od19 As Integer
    Private Od20 As Integer
    Private Od21 As Integer
    Private Od22 As Integer
    Private Od23 As Integer
    Private Od24 As Integer
    Private Od25 As Integer
    ''' <summary>
    ''' Unlike PIN_staly_GS below, fields without an initializer start as Nothing, so calling a
    ''' String method on them before assignment throws NullReferenceException.
    ''' </summary>
    Private Przyszlo_LAN As String
    Private PIN_staly_GS As String = ""

    Private CRC_H As Short
    Private CRC_L As Short

    Private CzasStart As Int32
    Private LiczbaCCITTdoPoliczenia As String = ""

    Private Pin1 As String = ""
    Private Pin2 As String = ""
    Private AdresBR As String
    Private PortBR As String
    Private Ktora As String

    ''' <summary>
    ''' A field initializer runs once when the form is constructed, so Dzis holds that moment and is
    ''' not refreshed afterwards.
    ''' </summary>
    Private Dzis As Date = Date.Now


End Class
