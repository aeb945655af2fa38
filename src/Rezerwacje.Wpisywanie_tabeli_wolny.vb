' Fills the Tabela_wolny grid of the Rezerwacje form from the hotelgate table, reached through an
' ADODB connection built from the shared Zmienne_publiczne.string_bazy. Only records with Typ "E1"
' and Rodzaj "65" are read, and each may add up to eight grid rows, one per filled Ln0–Ln7 slot
' whose matching _rodzaj field is not "0". Each row carries the slot value, its kind, the record's
' Num, Adres, Port and Typ, and the slot number as two-digit text. When no row qualifies, the
' grid, its frame and the zakladka_temperatura tab caption are hidden or cleared.
Imports System.Drawing.Printing
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32

Partial Public Class Rezerwacje
    Inherits System.Windows.Forms.Form

    Private Sub Wpisywanie_tabeli_wolny()
        Tabela_wolny.Rows.Clear()
        ' Any failure from here on is skipped rather than raised, so a missing field leaves the
        ' grid partly filled instead of stopping the form; a missing database is reported.
        On Error Resume Next
        ' A new connection is opened on every call and closed after the loop, so each refill
        ' rereads the current table.
        Dim polaczenie As New ADODB.Connection
        polaczenie.Open(Zmienne_publiczne.string_bazy)
        Dim rekordy As ADODB.Recordset
        Dim zapytanie As String = "SELECT * FROM hotelgate ORDER BY Lp"
        rekordy = New ADODB.Recordset
        rekordy.ActiveConnection = polaczenie
        ' The static cursor reads the table in Lp order, so grid rows follow Lp and, within one
        ' record, slot order 00 to 07.
        rekordy.Open(zapytanie, polaczenie, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        ' Err.Number still holds a failure from opening either the connection or the recordset, so
        ' both cases end here with the message and an empty grid.
        If Err.Number <> 0 Then MsgBox("Brak dostępu do bazy danych", MsgBoxStyle.Critical, "Zalvanix") : Exit Sub
        Do While Not rekordy.EOF
            ' Prefixing "a" makes the comparison work on text, so an empty field becomes just "a"
            ' and can never match "aE1".
            If "a" & rekordy.Fields("Typ").Value = "aE1" Then
                ' Example: Rodzaj 65, Ln0 = "K1" and Ln0_rodzaj = "2" add a row; an empty Ln0 or
                ' Ln0_rodzaj = "0" skips slot 0.
                If ("a" & rekordy.Fields("Ln0").Value) <> "a" And ("a" & rekordy.Fields("Ln0_rodzaj").Value) <> "a0" And ("a" & rekordy.Fields("Rodzaj").Value) = "a65" Then
                    ' Values go in by position, so the grid's columns must stay in this order;
                    ' "00" marks the slot the row came from.
                    Tabela_wolny.Rows.Add(rekordy.Fields("Ln0").Value, rekordy.Fields("Ln0_rodzaj").Value, rekordy.Fields("Num").Value, "00", rekordy.Fields("Adres").Value, rekordy.Fields("Port").Value, rekordy.Fields("Typ").Value)
                End If
                If ("a" & rekordy.Fields("Ln1").Value) <> "a" And ("a" & rekordy.Fields("Ln1_rodzaj").Value) <> "a0" And ("a" & rekordy.Fields("Rodzaj").Value) = "a65" Then
                    Tabela_wolny.Rows.Add(rekordy.Fields("Ln1").Value, rekordy.Fields("Ln1_rodzaj").Value, rekordy.Fields("Num").Value, "01", rekordy.Fields("Adres").Value, rekordy.Fields("Port").Value, rekordy.Fields("Typ").Value)
                End If
                If ("a" & rekordy.Fields("Ln2").Value) <> "a" And ("a" & rekordy.Fields("Ln2_rodzaj").Value) <> "a0" And ("a" & rekordy.Fields("Rodzaj").Value) = "a65" Then
                    Tabela_wolny.Rows.Add(rekordy.Fields("Ln2").Value, rekordy.Fields("Ln2_rodzaj").Value, rekordy.Fields("Num").Value, "02", rekordy.Fields("Adres").Value, rekordy.Fields("Port").Value, rekordy.Fields("Typ").Value)
                End If
                If ("a" & rekordy.Fields("Ln3").Value) <> "a" And ("a" & rekordy.Fields("Ln3_rodzaj").Value) <> "a0" And ("a" & rekordy.Fields("Rodzaj").Value) = "a65" Then
                    Tabela_wolny.Rows.Add(rekordy.Fields("Ln3").Value, rekordy.Fields("Ln3_rodzaj").Value, rekordy.Fields("Num").Value, "03", rekordy.Fields("Adres").Value, rekordy.Fields("Port").Value, rekordy.Fields("Typ").Value)
                End If
                If ("a" & rekordy.Fields("Ln4").Value) <> "a" And ("a" & rekordy.Fields("Ln4_rodzaj").Value) <> "a0" And ("a" & rekordy.Fields("Rodzaj").Value) = "a65" Then
                    Tabela_wolny.Rows.Add(rekordy.Fields("Ln4").Value, rekordy.Fields("Ln4_rodzaj").Value, rekordy.Fields("Num").Value, "04", rekordy.Fields("Adres").Value, rekordy.Fields("Port").Value, rekordy.Fields("Typ").Value)
                End If
                If ("a" & rekordy.Fields("Ln5").Value) <> "a" And ("a" & rekordy.Fields("Ln5_rodzaj").Value) <> "a0" And ("a" & rekordy.Fields("Rodzaj").Value) = "a65" Then
                    Tabela_wolny.Rows.Add(rekordy.Fields("Ln5").Value, rekordy.Fields("Ln5_rodzaj").Value, rekordy.Fields("Num").Value, "05", rekordy.Fields("Adres").Value, rekordy.Fields("Port").Value, rekordy.Fields("Typ").Value)
                End If
                If ("a" & rekordy.Fields("Ln6").Value) <> "a" And ("a" & rekordy.Fields("Ln6_rodzaj").Value) <> "a0" And ("a" & rekordy.Fields("Rodzaj").Value) = "a65" Then
                    Tabela_wolny.Rows.Add(rekordy.Fields("Ln6").Value, rekordy.Fields("Ln6_rodzaj").Value, rekordy.Fields("Num").Value, "06", rekordy.Fields("Adres").Value, rekordy.Fields("Port").Value, rekordy.Fields("Typ").Value)
                End If
                ' Ln7 is the last slot checked, so at most eight rows come from one record.
                If ("a" & rekordy.Fields("Ln7").Value) <> "a" And ("a" & rekordy.Fields("Ln7_rodzaj").Value) <> "a0" And ("a" & rekordy.Fields("Rodzaj").Value) = "a65" Then
                    Tabela_wolny.Rows.Add(rekordy.Fields("Ln7").Value, rekordy.Fields("Ln7_rodzaj").Value, rekordy.Fields("Num").Value, "07", rekordy.Fields("Adres").Value, rekordy.Fields("Port").Value, rekordy.Fields("Typ").Value)
                End If
            End If
            ' Without this step the loop would never reach EOF.
            rekordy.MoveNext()
        Loop
        rekordy.Close()
        polaczenie.Close()
        ' Runs only after a successful read, so an empty grid here means no record had a
        ' qualifying slot.
        If Tabela_wolny.Rows.Count = 0 Then
            Tabela_wolny.Visible = False
            Ramka_wolne.Visible = False
            zakladka_temperatura.Text = ""
        End If
    End Sub

End Class
