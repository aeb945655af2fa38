' Handles a click on the controller grid by loading the selected controller's saved row from the
' hotelgate table, calling Test_linii_LAN_X, and then acting on the Od*A reply fields it reads
' afterwards. If Od1A is "EB", the grid row is marked OK and the reported type is written back to
' the table. Od2A then decides which settings frame is filled and shown: "E1" fills Frame2400H
' with eight lines plus alarm and temperature bits, "E4" fills Frame2440 with four lines, and any
' other value blanks the row. The handler keeps all its state in fields of the form, such as
' Ktora, Od*, Nazwa*, Rodzaj_* and *BR, and clears them at the start. The grid is disabled from
' the first step until the last, so it cannot be clicked while a controller is being loaded.
Option Strict Off
Option Explicit On

Imports ADODB
Partial Public Class Konfiguracja
	Inherits System.Windows.Forms.Form
	
    Private Sub Kontrolery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Kontrolery.Click
        ' On Error Resume Next skips any statement that raises an error and continues with the
        ' next one. Because of this the handler always reaches the final lines that re-enable
        ' Kontrolery, and a failed read leaves its variable at the value reset below.
        On Error Resume Next
        Polecenie = "nic"
        ' Both frames are hidden first, and only the branch that matches the reported type shows
        ' one again, so the previous controller's frame never stays on screen.
        Frame2440.Visible = False
        Frame2400H.Visible = False
        ' 999 lies outside the 0..200 range checked further down, so it works as a "nothing
        ' selected" value until the Linia cell is read successfully.
        Ktora = 999
        Tasma.Value = 0
        Kontrolery.Enabled = False
        Kontrolery.RowsDefaultCellStyle.SelectionBackColor = Color.Yellow
        Kontrolery.Refresh()
        ' The numeric and text reply fields are cleared so that values left from the previously
        ' tested controller cannot reach the Od1A and Od2A checks if the test does not overwrite
        ' them.
        Od1 = 0
        Od2 = 0
        Od3 = 0
        Od4 = 0
        Od5 = 0
        Od6 = 0
        Od7 = 0
        Od8 = 0
        Od9 = 0
        Od10 = 0
        Od11 = 0
        Od12 = 0
        Od13 = 0
        Od14 = 0
        Od15 = 0
        Od16 = 0
        Od1A = ""
        Od2A = ""
        Od3A = ""
        Od4A = ""
        Od5A = ""
        Od6A = ""
        Od7A = ""
        Od8A = ""
        Od9A = ""
        Od10A = ""
        Od11A = ""
        Od12A = ""
        Od13A = ""
        Od14A = ""
        Od15A = ""
        Od16A = ""
        Od17A = ""
        Od18A = ""

        Klawisz_Zmien_IP.Visible = True
        Ktora = 999
        ' If the database row cannot be read, these placeholders keep "XX", and TypBR is forced
        ' back to "XX" later unless a known type is reported.
        AdresBR = "XX"
        NazwaBR = "XX"
        StatusBR = "XX"
        TypBR = "XX"
        RodzajBR = "XX"
        KodIP.Text = ""
        cboPort.Text = ""
        Me.Refresh()
        ' The line names and line kinds are reset so that a column that fails to read shows empty
        ' in the frame instead of the previous controller's value.
        Nazwa0 = ""
        Nazwa1 = ""
        Nazwa2 = ""
        Nazwa3 = ""
        Nazwa4 = ""
        Nazwa5 = ""
        Nazwa6 = ""
        Nazwa7 = ""
        Nazwa00 = ""
        Nazwa11 = ""
        Nazwa22 = ""
        Nazwa33 = ""
        Nazwa44 = ""
        Nazwa55 = ""
        Nazwa66 = ""
        Nazwa77 = ""
        Rodzaj_0 = ""
        Rodzaj_1 = ""
        Rodzaj_2 = ""
        Rodzaj_3 = ""
        Rodzaj_4 = ""
        Rodzaj_5 = ""
        Rodzaj_6 = ""
        Rodzaj_7 = ""
        Me.Refresh()

        ' Option Strict Off converts the cell value to Integer implicitly. If there is no current
        ' row or the value is not numeric, the error is skipped and Ktora stays 999, so the range
        ' check below fails and the method goes straight to its closing lines.
        Ktora = Kontrolery.CurrentRow.Cells("Linia").Value
        If Ktora >= 0 And Ktora <= 200 Then
            Dim Ustawienia_cnn As ADODB.Connection
            Ustawienia_cnn = New ADODB.Connection
            ' One connection serves both the read and the later write-back. Each path out of this
            ' block closes it: the empty-address exit and the normal path after the update.
            Ustawienia_cnn.Open(string_bazy)
            ' Num is matched whole, so Ktora "1" does not match "10" or "125". The fields below
            ' come from the first row of the result.
            Dim cmdstg0 As String = "SELECT * FROM hotelgate WHERE [Num] LIKE '" & Ktora & "' "
            Dim rstg0 As ADODB.Recordset
            rstg0 = New ADODB.Recordset
            rstg0.ActiveConnection = Ustawienia_cnn
            rstg0.Open(cmdstg0, Ustawienia_cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
            ' If the query returns no row, reading Fields raises an error and the assignment is
            ' skipped. KodIP then stays empty, and the length check below shows the message and
            ' exits.
            KodIP.Text = rstg0.Fields("Adres").Value
            AdresBR = rstg0.Fields("Adres").Value
            cboPort.Text = rstg0.Fields("Port").Value
            NazwaBR = rstg0.Fields("Nazwa").Value
            StatusBR = rstg0.Fields("Status").Value
            TypBR = rstg0.Fields("Typ").Value
            RodzajBR = rstg0.Fields("Rodzaj").Value
            Nazwa0 = rstg0.Fields("Ln0").Value
            Nazwa1 = rstg0.Fields("Ln1").Value
            Nazwa2 = rstg0.Fields("Ln2").Value
            Nazwa3 = rstg0.Fields("Ln3").Value
            Nazwa4 = rstg0.Fields("Ln4").Value
            Nazwa5 = rstg0.Fields("Ln5").Value
            Nazwa6 = rstg0.Fields("Ln6").Value
            Nazwa7 = rstg0.Fields("Ln7").Value
            Nazwa00 = rstg0.Fields("Ln00").Value
            Nazwa11 = rstg0.Fields("Ln11").Value
            Nazwa22 = rstg0.Fields("Ln22").Value
            Nazwa33 = rstg0.Fields("Ln33").Value
            Nazwa44 = rstg0.Fields("Ln44").Value
            Nazwa55 = rstg0.Fields("Ln55").Value
            Nazwa66 = rstg0.Fields("Ln66").Value
            Nazwa77 = rstg0.Fields("Ln77").Value
            Rodzaj_0 = rstg0.Fields("Ln0_rodzaj").Value
            Rodzaj_1 = rstg0.Fields("Ln1_rodzaj").Value
            Rodzaj_2 = rstg0.Fields("Ln2_rodzaj").Value
            Rodzaj_3 = rstg0.Fields("Ln3_rodzaj").Value
            Rodzaj_4 = rstg0.Fields("Ln4_rodzaj").Value
            Rodzaj_5 = rstg0.Fields("Ln5_rodzaj").Value
            Rodzaj_6 = rstg0.Fields("Ln6_rodzaj").Value
            Rodzaj_7 = rstg0.Fields("Ln7_rodzaj").Value

            Doba_OD = rstg0.Fields("Doba_OD").Value
            Doba_DO = rstg0.Fields("Doba_DO").Value
            rstg0.Close()
            Nazwa_urzadzenia.Text = NazwaBR
            Nazwa_urzadzenia.Refresh()
            ' Od2A is preset to "XX" before the test. If the test leaves it untouched, neither the
            ' "E1" nor the "E4" branch runs, and "XX" is what gets written to Typ when Od1A is
            ' "EB".
            Od2A = "XX"

            ' The test runs only when an address is present, and its results are read from the
            ' Od*A fields after it returns.
            If Len(KodIP.Text) > 0 Then
                Test_linii_LAN_X()
            Else
                MsgBox("Proszę wpisać adres IP", MsgBoxStyle.Critical, "Zalvanix")
                ' This early exit skips the cleanup at the end of the method, so the connection is
                ' closed and the grid re-enabled here before leaving.
                Ustawienia_cnn.Close()
                Kontrolery.Enabled = True
                Exit Sub
            End If


            ' "EB" in Od1A marks a usable reply. The row shows OK, and its date and time are built
            ' from two-digit fields: Od6A "yy", Od7A "mm" and Od8A "dd" give "20yy-mm-dd", and
            ' Od9A and Od10A give "hh:mm".
            If Od1A = "EB" Then
                Kontrolery.CurrentRow.Cells("Status").Value = "OK"
                Kontrolery.CurrentRow.Cells("Data").Value = "20" & Od6A & "-" & Od7A & "-" & Od8A
                Kontrolery.CurrentRow.Cells("Godzina").Value = Od9A & ":" & Od10A

                ' A second recordset reopens the same query to edit the first matching row. It
                ' clears Status and stores the reported type from Od2A in Typ. The optimistic lock
                ' lets Update write the change.
                Dim rsud As ADODB.Recordset
                rsud = New ADODB.Recordset
                rsud.ActiveConnection = Ustawienia_cnn
                rsud.Open(cmdstg0, Ustawienia_cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
                rsud.Fields("Status").Value = ""
                rsud.Fields("Typ").Value = Od2A
                rsud.Update()
                rsud.Close()
            Else
                ' For any other reply the row's Status, Data, Godzina and Urzadzenie cells are
                ' blanked, and the table is left unchanged.
                Kontrolery.CurrentRow.Cells("Status").Value = ""
                Kontrolery.CurrentRow.Cells("Data").Value = ""
                Kontrolery.CurrentRow.Cells("Godzina").Value = ""
                Kontrolery.CurrentRow.Cells("Urzadzenie").Value = ""
            End If

            ' The connection is no longer needed here, because everything after this point only
            ' sets form controls and the shared fields.
            Ustawienia_cnn.Close()
            Nazwa_urzadzenia.Text = NazwaBR
            Nazwa_urzadzenia.Refresh()

            ' TypBR is reset here and set again only by a matching branch, so it ends as "XX"
            ' unless Od2A is "E1" or "E4".
            TypBR = "XX"

            ' The frame title joins Od2A..Od5A, a dash, and Od15A..Od20A. Od4A becomes RodzajBR,
            ' and the value "64" selects the variant without alarm and temperature options.
            If Od2A = "E1" Then
                TypBR = "E1"
                Frame2400H.Text = Od2A & Od3A & Od4A & Od5A & "-" & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A
                RodzajBR = Od4A

                cboPort.Enabled = True
                ' For variant "64" the alarm and temperature boxes are unchecked first. The bit
                ' mapping below may set them again, but the visibility block at the end then hides
                ' them.
                If RodzajBR = "64" Then
                    DS2400HAla0.Checked = False
                    DS2400HAla1.Checked = False
                    DS2400HAla2.Checked = False
                    DS2400HAla3.Checked = False
                    DS2400HAla4.Checked = False
                    DS2400HAla5.Checked = False
                    DS2400HAla6.Checked = False
                    DS2400HAla7.Checked = False
                    DS2400HTem0.Checked = False
                    DS2400HTem1.Checked = False
                    DS2400HTem2.Checked = False
                    DS2400HTem3.Checked = False
                    DS2400HTem4.Checked = False
                    DS2400HTem5.Checked = False
                    DS2400HTem6.Checked = False
                    DS2400HTem7.Checked = False
                End If
                ' All eight line-kind combos are made visible and refilled with choices "0" to
                ' "8". Clearing before adding keeps repeated clicks from piling up duplicate
                ' entries.
                DS2400HLn0_rodzaj.Visible = True
                napis_rodzaj_0.Visible = True
                DS2400HLn1_rodzaj.Visible = True
                DS2400HLn2_rodzaj.Visible = True
                DS2400HLn3_rodzaj.Visible = True
                DS2400HLn4_rodzaj.Visible = True
                DS2400HLn5_rodzaj.Visible = True
                DS2400HLn6_rodzaj.Visible = True
                DS2400HLn7_rodzaj.Visible = True

                DS2400HLn0_rodzaj.Items.Clear()
                DS2400HLn0_rodzaj.Items.Add("0")
                DS2400HLn0_rodzaj.Items.Add("1")
                DS2400HLn0_rodzaj.Items.Add("2")
                DS2400HLn0_rodzaj.Items.Add("3")
                DS2400HLn0_rodzaj.Items.Add("4")
                DS2400HLn0_rodzaj.Items.Add("5")
                DS2400HLn0_rodzaj.Items.Add("6")
                DS2400HLn0_rodzaj.Items.Add("7")
                DS2400HLn0_rodzaj.Items.Add("8")

                DS2400HLn1_rodzaj.Items.Clear()
                DS2400HLn1_rodzaj.Items.Add("0")
                DS2400HLn1_rodzaj.Items.Add("1")
                DS2400HLn1_rodzaj.Items.Add("2")
                DS2400HLn1_rodzaj.Items.Add("3")
                DS2400HLn1_rodzaj.Items.Add("4")
                DS2400HLn1_rodzaj.Items.Add("5")
                DS2400HLn1_rodzaj.Items.Add("6")
                DS2400HLn1_rodzaj.Items.Add("7")
                DS2400HLn1_rodzaj.Items.Add("8")

                DS2400HLn2_rodzaj.Items.Clear()
                DS2400HLn2_rodzaj.Items.Add("0")
                DS2400HLn2_rodzaj.Items.Add("1")
                DS2400HLn2_rodzaj.Items.Add("2")
                DS2400HLn2_rodzaj.Items.Add("3")
                DS2400HLn2_rodzaj.Items.Add("4")
                DS2400HLn2_rodzaj.Items.Add("5")
                DS2400HLn2_rodzaj.Items.Add("6")
                DS2400HLn2_rodzaj.Items.Add("7")
                DS2400HLn2_rodzaj.Items.Add("8")

                DS2400HLn3_rodzaj.Items.Clear()
                DS2400HLn3_rodzaj.Items.Add("0")
                DS2400HLn3_rodzaj.Items.Add("1")
                DS2400HLn3_rodzaj.Items.Add("2")
                DS2400HLn3_rodzaj.Items.Add("3")
                DS2400HLn3_rodzaj.Items.Add("4")
                DS2400HLn3_rodzaj.Items.Add("5")
                DS2400HLn3_rodzaj.Items.Add("6")
                DS2400HLn3_rodzaj.Items.Add("7")
                DS2400HLn3_rodzaj.Items.Add("8")

                DS2400HLn4_rodzaj.Items.Clear()
                DS2400HLn4_rodzaj.Items.Add("0")
                DS2400HLn4_rodzaj.Items.Add("1")
                DS2400HLn4_rodzaj.Items.Add("2")
                DS2400HLn4_rodzaj.Items.Add("3")
                DS2400HLn4_rodzaj.Items.Add("4")
                DS2400HLn4_rodzaj.Items.Add("5")
                DS2400HLn4_rodzaj.Items.Add("6")
                DS2400HLn4_rodzaj.Items.Add("7")
                DS2400HLn4_rodzaj.Items.Add("8")

                DS2400HLn5_rodzaj.Items.Clear()
                DS2400HLn5_rodzaj.Items.Add("0")
                DS2400HLn5_rodzaj.Items.Add("1")
                DS2400HLn5_rodzaj.Items.Add("2")
                DS2400HLn5_rodzaj.Items.Add("3")
                DS2400HLn5_rodzaj.Items.Add("4")
                DS2400HLn5_rodzaj.Items.Add("5")
                DS2400HLn5_rodzaj.Items.Add("6")
                DS2400HLn5_rodzaj.Items.Add("7")
                DS2400HLn5_rodzaj.Items.Add("8")

                DS2400HLn6_rodzaj.Items.Clear()
                DS2400HLn6_rodzaj.Items.Add("0")
                DS2400HLn6_rodzaj.Items.Add("1")
                DS2400HLn6_rodzaj.Items.Add("2")
                DS2400HLn6_rodzaj.Items.Add("3")
                DS2400HLn6_rodzaj.Items.Add("4")
                DS2400HLn6_rodzaj.Items.Add("5")
                DS2400HLn6_rodzaj.Items.Add("6")
                DS2400HLn6_rodzaj.Items.Add("7")
                DS2400HLn6_rodzaj.Items.Add("8")

                DS2400HLn7_rodzaj.Items.Clear()
                DS2400HLn7_rodzaj.Items.Add("0")
                DS2400HLn7_rodzaj.Items.Add("1")
                DS2400HLn7_rodzaj.Items.Add("2")
                DS2400HLn7_rodzaj.Items.Add("3")
                DS2400HLn7_rodzaj.Items.Add("4")
                DS2400HLn7_rodzaj.Items.Add("5")
                DS2400HLn7_rodzaj.Items.Add("6")
                DS2400HLn7_rodzaj.Items.Add("7")
                DS2400HLn7_rodzaj.Items.Add("8")

                DS2400H_kasowanie_PIN.Visible = True

                ' Od4A "64" labels the row DS-2400M, and every other value labels it DS-2400.
                If Od4A = "64" Then
                    Kontrolery.CurrentRow.Cells("Urzadzenie").Value = "DS-2400M"
                Else
                    Kontrolery.CurrentRow.Cells("Urzadzenie").Value = "DS-2400"
                End If

                ' This is called after the kind lists are built and before the frame is placed and
                ' its fields are filled from the reply and the loaded names.
                Sprawdz_parametry_uzytkownika_X()
                Frame2400H.Visible = True
                ' Both frames use the same point, (440, 100). They do not overlap because only one
                ' is visible after a click.
                Frame2400H.Location = New System.Drawing.Point(440, 100)
                ' The list offers 1 to 7, and Od5 from the reply is then shown as its text through
                ' implicit conversion.
                DS2400H_czas_zwarcia.Items.Clear()
                Dim Q As Integer
                For Q = 1 To 7
                    DS2400H_czas_zwarcia.Items.Add(Q)
                Next Q
                DS2400H_czas_zwarcia.Text = Od5

                Dim Wyk_Temp As String = ""
                DS2400HTem7.Checked = False
                DS2400HTem6.Checked = False
                DS2400HTem5.Checked = False
                DS2400HTem4.Checked = False
                DS2400HTem3.Checked = False
                DS2400HTem2.Checked = False
                DS2400HTem1.Checked = False
                DS2400HTem0.Checked = False

                Wyk_Temp = Przeksztalcenie_Hex_na_Bity(Od6A)
                If Mid(Wyk_Temp, 1, 1) = "1" Then DS2400HTem7.Checked = True Else DS2400HTem7.Checked = False
                If Mid(Wyk_Temp, 2, 1) = "1" Then DS2400HTem6.Checked = True Else DS2400HTem6.Checked = False
                If Mid(Wyk_Temp, 3, 1) = "1" Then DS2400HTem5.Checked = True Else DS2400HTem5.Checked = False
                If Mid(Wyk_Temp, 4, 1) = "1" Then DS2400HTem4.Checked = True Else DS2400HTem4.Checked = False
                If Mid(Wyk_Temp, 5, 1) = "1" Then DS2400HTem3.Checked = True Else DS2400HTem3.Checked = False
                If Mid(Wyk_Temp, 6, 1) = "1" Then DS2400HTem2.Checked = True Else DS2400HTem2.Checked = False
                If Mid(Wyk_Temp, 7, 1) = "1" Then DS2400HTem1.Checked = True Else DS2400HTem1.Checked = False
                If Mid(Wyk_Temp, 8, 1) = "1" Then DS2400HTem0.Checked = True Else DS2400HTem0.Checked = False

                Dim Wyk_Ala As String = ""
                DS2400HAla7.Checked = False
                DS2400HAla6.Checked = False
                DS2400HAla5.Checked = False
                DS2400HAla4.Checked = False
                DS2400HAla3.Checked = False
                DS2400HAla2.Checked = False
                DS2400HAla1.Checked = False
                DS2400HAla0.Checked = False

                ' Od7A is mapped to the alarm boxes with the same order: character 1 sets Ala7 and
                ' character 8 sets Ala0.
                Wyk_Ala = Przeksztalcenie_Hex_na_Bity(Od7A)
                If Mid(Wyk_Ala, 1, 1) = "1" Then DS2400HAla7.Checked = True Else DS2400HAla7.Checked = False
                If Mid(Wyk_Ala, 2, 1) = "1" Then DS2400HAla6.Checked = True Else DS2400HAla6.Checked = False
                If Mid(Wyk_Ala, 3, 1) = "1" Then DS2400HAla5.Checked = True Else DS2400HAla5.Checked = False
                If Mid(Wyk_Ala, 4, 1) = "1" Then DS2400HAla4.Checked = True Else DS2400HAla4.Checked = False
                If Mid(Wyk_Ala, 5, 1) = "1" Then DS2400HAla3.Checked = True Else DS2400HAla3.Checked = False
                If Mid(Wyk_Ala, 6, 1) = "1" Then DS2400HAla2.Checked = True Else DS2400HAla2.Checked = False
                If Mid(Wyk_Ala, 7, 1) = "1" Then DS2400HAla1.Checked = True Else DS2400HAla1.Checked = False
                If Mid(Wyk_Ala, 8, 1) = "1" Then DS2400HAla0.Checked = True Else DS2400HAla0.Checked = False

                ' Od9A and Od10A feed these fields as well as the Godzina cell set earlier when
                ' Od1A was "EB".
                DS2400H_OD.Text = Od9A
                DS2400H_DO.Text = Od10A

                ' Line names and kinds come from the database row read at the start, not from the
                ' device reply.
                DS2400HLn0.Text = Nazwa0
                DS2400HLn1.Text = Nazwa1
                DS2400HLn2.Text = Nazwa2
                DS2400HLn3.Text = Nazwa3
                DS2400HLn4.Text = Nazwa4
                DS2400HLn5.Text = Nazwa5
                DS2400HLn6.Text = Nazwa6
                DS2400HLn7.Text = Nazwa7
                DS2400HLn0_rodzaj.Text = Rodzaj_0
                DS2400HLn1_rodzaj.Text = Rodzaj_1
                DS2400HLn2_rodzaj.Text = Rodzaj_2
                DS2400HLn3_rodzaj.Text = Rodzaj_3
                DS2400HLn4_rodzaj.Text = Rodzaj_4
                DS2400HLn5_rodzaj.Text = Rodzaj_5
                DS2400HLn6_rodzaj.Text = Rodzaj_6
                DS2400HLn7_rodzaj.Text = Rodzaj_7

                ' Visibility is decided last, so variant "64" hides the alarm and temperature
                ' boxes together with their captions, and any other variant shows all of them.
                If RodzajBR = "64" Then
                    DS2400HAla0.Visible = False
                    DS2400HAla1.Visible = False
                    DS2400HAla2.Visible = False
                    DS2400HAla3.Visible = False
                    DS2400HAla4.Visible = False
                    DS2400HAla5.Visible = False
                    DS2400HAla6.Visible = False
                    DS2400HAla7.Visible = False
                    text_alarm.Visible = False
                    DS2400HTem0.Visible = False
                    DS2400HTem1.Visible = False
                    DS2400HTem2.Visible = False
                    DS2400HTem3.Visible = False
                    DS2400HTem4.Visible = False
                    DS2400HTem5.Visible = False
                    DS2400HTem6.Visible = False
                    DS2400HTem7.Visible = False
                    text_temperatura.Visible = False
                Else
                    DS2400HAla0.Visible = True
                    DS2400HAla1.Visible = True
                    DS2400HAla2.Visible = True
                    DS2400HAla3.Visible = True
                    DS2400HAla4.Visible = True
                    DS2400HAla5.Visible = True
                    DS2400HAla6.Visible = True
                    DS2400HAla7.Visible = True
                    text_alarm.Visible = True
                    DS2400HTem0.Visible = True
                    DS2400HTem1.Visible = True
                    DS2400HTem2.Visible = True
                    DS2400HTem3.Visible = True
                    DS2400HTem4.Visible = True
                    DS2400HTem5.Visible = True
                    DS2400HTem6.Visible = True
                    DS2400HTem7.Visible = True
                    text_temperatura.Visible = True
                End If
                Me.Refresh()
            ElseIf Od2A = "E4" Then
                TypBR = "E4"

                RodzajBR = "00"
                Frame2440.Text = Od2A & Od3A & Od4A & Od5A & "-" & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A
                DS2440Ln0_rodzaj.Items.Clear()
                DS2440Ln0_rodzaj.Items.Add("0")
                DS2440Ln0_rodzaj.Items.Add("1")
                DS2440Ln0_rodzaj.Items.Add("2")
                DS2440Ln0_rodzaj.Items.Add("3")
                DS2440Ln0_rodzaj.Items.Add("4")
                DS2440Ln0_rodzaj.Items.Add("5")
                DS2440Ln0_rodzaj.Items.Add("6")
                DS2440Ln0_rodzaj.Items.Add("7")
                DS2440Ln0_rodzaj.Items.Add("8")

                DS2440Ln1_rodzaj.Items.Clear()
                DS2440Ln1_rodzaj.Items.Add("0")
                DS2440Ln1_rodzaj.Items.Add("1")
                DS2440Ln1_rodzaj.Items.Add("2")
                DS2440Ln1_rodzaj.Items.Add("3")
                DS2440Ln1_rodzaj.Items.Add("4")
                DS2440Ln1_rodzaj.Items.Add("5")
                DS2440Ln1_rodzaj.Items.Add("6")
                DS2440Ln1_rodzaj.Items.Add("7")
                DS2440Ln1_rodzaj.Items.Add("8")

                DS2440Ln2_rodzaj.Items.Clear()
                DS2440Ln2_rodzaj.Items.Add("0")
                DS2440Ln2_rodzaj.Items.Add("1")
                DS2440Ln2_rodzaj.Items.Add("2")
                DS2440Ln2_rodzaj.Items.Add("3")
                DS2440Ln2_rodzaj.Items.Add("4")
                DS2440Ln2_rodzaj.Items.Add("5")
                DS2440Ln2_rodzaj.Items.Add("6")
                DS2440Ln2_rodzaj.Items.Add("7")
                DS2440Ln2_rodzaj.Items.Add("8")

                DS2440Ln3_rodzaj.Items.Clear()
                DS2440Ln3_rodzaj.Items.Add("0")
                DS2440Ln3_rodzaj.Items.Add("1")
                DS2440Ln3_rodzaj.Items.Add("2")
                DS2440Ln3_rodzaj.Items.Add("3")
                DS2440Ln3_rodzaj.Items.Add("4")
                DS2440Ln3_rodzaj.Items.Add("5")
                DS2440Ln3_rodzaj.Items.Add("6")
                DS2440Ln3_rodzaj.Items.Add("7")
                DS2440Ln3_rodzaj.Items.Add("8")

                ' Called at the same point as in the "E1" branch: after the kind lists are built
                ' and before the frame is shown and filled.
                Sprawdz_parametry_uzytkownika_X()

                Frame2440.Visible = True
                Frame2440.Location = New System.Drawing.Point(440, 100)
                Kontrolery.CurrentRow.Cells("Urzadzenie").Value = "DS-2440"

                DS2440_czas_zwarcia.Items.Clear()

                Dim Q As Integer
                For Q = 1 To 7
                    DS2440_czas_zwarcia.Items.Add(Q)
                Next Q

                DS2440_OD.Text = Od9A
                DS2440_DO.Text = Od10A

                DS2440Ln0.Text = Nazwa0
                DS2440Ln1.Text = Nazwa1
                DS2440Ln2.Text = Nazwa2
                DS2440Ln3.Text = Nazwa3
                DS2440Ln0_rodzaj.Text = Rodzaj_0
                DS2440Ln1_rodzaj.Text = Rodzaj_1
                DS2440Ln2_rodzaj.Text = Rodzaj_2
                DS2440Ln3_rodzaj.Text = Rodzaj_3

                ' The short time is set only after the 1 to 7 list is rebuilt, because Items.Clear
                ' above would otherwise come after it.
                DS2440_czas_zwarcia.Text = Od5
                Me.Refresh()
            Else
                Kontrolery.CurrentRow.Cells("Status").Value = ""
                Kontrolery.CurrentRow.Cells("Data").Value = ""
                Kontrolery.CurrentRow.Cells("Godzina").Value = ""
                Kontrolery.CurrentRow.Cells("Urzadzenie").Value = ""
            End If
        End If
        ' Every path that passed the range check, and the skipped-load path, ends here: Tasma is
        ' reset and the form repainted.
        Tasma.Value = 0
        Me.Refresh()
        ' Sleep blocks the UI thread for one second before the grid is re-enabled, so the grid
        ' stays disabled for at least that long after each load.
        Sleep(1000)
        Kontrolery.Enabled = True
    End Sub
End Class
