' Runs a search over logged door events for a chosen date range and shows them in the grid
' TabelaRp, one row per event record. On each click it opens an ADODB connection, reads the whole
' hotelgate table once, and queries hotelraport for records whose Data falls in the range. For
' every record, the event code Zdarz picks the description text, and GS picks which label column,
' Ln0 to Ln7, is taken from the hotelgate row whose Num, converted by Dec_Hex, equals the record's
' Linia. Both recordsets and the connection are closed after the grid is filled.
Option Strict Off
Option Explicit On

Partial Public Class Zdarzenia
	Inherits System.Windows.Forms.Form
#Region "Szuka"
	''' <summary>
	''' Clears the grid first, so each search replaces the previous results rather than adding to
	''' them.
	''' </summary>
	Private Sub Klawisz_Szukaj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Szukaj.Click
		'szukaj zdarzeń 
		On Error Resume Next
		TabelaRp.Rows.Clear()
		Dim Baza As ADODB.Connection
		Dim data As New DateTime
		data = Od_dnia.Value 'OD DNIA
		' Month+100 always gives a three-digit number, so Mid(...,2,2) yields a zero-padded
		' two-digit month or day (month 3 becomes 103, then "03"). The concatenated yyyymmdd text
		' converts to an Integer, and because every part has a fixed width, comparing the numbers
		' orders the dates correctly.
		Dim dzien As Integer = data.Year & Mid(CStr(data.Month + 100), 2, 2) & Mid(CStr(data.Day + 100), 2, 2)
		Dim dzienP As New DateTime
		dzienP = Do_dnia.Value 'DO DNIA
		Dim DzienPo As Integer
		DzienPo = dzienP.Year & Mid(CStr(dzienP.Month + 100), 2, 2) & Mid(CStr(dzienP.Day + 100), 2, 2)
		'do twojej wiadomości-
		' dzien zawiera datę od_dnia w postaci 2007 10 06
		' DzienPo zawiera datę do_dnia w postaci 2007 10 12
		If dzien > DzienPo Then
			' Only a reversed range is rejected; equal dates are allowed and select a single day.
			MsgBox("Niewłaściwy zakres dat", MsgBoxStyle.Critical, "Zalvanix")
			Exit Sub
		End If

		Baza = New ADODB.Connection
		' The connection string comes from the shared Zmienne_publiczne module, so every search
		' uses the same database.
		Baza.Open(Zmienne_publiczne.string_bazy)
		' Checks right after Open, because with Resume Next a failed connection would otherwise
		' let the queries below run silently against a closed connection.
		If Err.Number <> 0 Then MsgBox("Brak dostępu do bazy danych", MsgBoxStyle.Critical, "Zalvanix") : Exit Sub
		Dim Hotel_R As New ADODB.Recordset
		Hotel_R.ActiveConnection = Baza
		' A static cursor is used so this recordset can be rewound with MoveFirst and scanned
		' again for every event record.
		Hotel_R.Open("SELECT * FROM hotelgate ORDER BY Lp", Baza, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
		'jeżeli są różne
		Dim SqlStatement As String
		Dim Zap As ADODB.Recordset
		' For a single day, like with no wildcard acts as an equality test on the text. For a
		' range, the >= and <= tests compare quoted text, which follows date order only while Data
		' holds the same eight-digit yyyymmdd form.
		If dzien = DzienPo Then
			SqlStatement = "SELECT * FROM hotelraport WHERE [Data] like '" & dzien & "' ORDER BY Lp"
		Else
			SqlStatement = "SELECT * FROM hotelraport WHERE [Data] >= '" & dzien & "' AND [Data] <= '" & DzienPo & "' ORDER BY Lp"
		End If

		Zap = New ADODB.Recordset
		Zap.ActiveConnection = Baza
		' The static cursor also makes RecordCount report the actual number of rows, which the
		' test below relies on.
		Zap.Open(SqlStatement, Baza, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
		Dim NrWiersza As String
		' With Option Strict Off, NrWiersza += 1 converts "1" to a number, adds one and stores "2",
		' so rows run 1, 2, 3 and so on.
		NrWiersza = "1"
		' An empty result shows the "Brak zapisów" message instead of looping, and the grid stays
		' cleared.
		If Zap.RecordCount > 0 Then
			Do While Zap.EOF = False
				Dim zdarzenie As String
				' Reset for each record. A record with an unlisted Zdarz or GS value, or with no
				' matching hotelgate row, is still added to the grid, with an empty event column.
				zdarzenie = ""

				' Code "0D" is a PIN opening; the first four characters of NrKarty are shown. GS
				' "00" to "07" selects the label column Ln0 to Ln7 of the matching hotelgate row.
				If Zap.Fields("Zdarz").Value = "0D" Then
					If Zap.Fields("GS").Value = "00" Then
						' Rewinds because the previous record's scan left the cursor on its match
						' or at EOF.
						Hotel_R.MoveFirst()
						Do While Hotel_R.EOF = False
							' Num is passed through Dec_Hex so it can be compared with the text in
							' Linia; the first matching row wins and Exit Do stops the scan.
							If Dec_Hex(Hotel_R.Fields("Num").Value) = Zap.Fields("Linia").Value Then
								zdarzenie = Hotel_R.Fields("Ln0").Value & " - otwarte kodem PIN " & Mid(Zap.Fields("NrKarty").Value, 1, 4)
								Exit Do
							End If
							Hotel_R.MoveNext()
						Loop
					ElseIf Zap.Fields("GS").Value = "01" Then
						Hotel_R.MoveFirst()
						Do While Hotel_R.EOF = False
							If Dec_Hex(Hotel_R.Fields("Num").Value) = Zap.Fields("Linia").Value Then
								zdarzenie = Hotel_R.Fields("Ln1").Value & " - otwarte kodem PIN " & Mid(Zap.Fields("NrKarty").Value, 1, 4)
								Exit Do
							End If
							Hotel_R.MoveNext()
						Loop
					ElseIf Zap.Fields("GS").Value = "02" Then
						Hotel_R.MoveFirst()
						Do While Hotel_R.EOF = False
							If Dec_Hex(Hotel_R.Fields("Num").Value) = Zap.Fields("Linia").Value Then
								zdarzenie = Hotel_R.Fields("Ln2").Value & " - otwarte kodem PIN " & Mid(Zap.Fields("NrKarty").Value, 1, 4)
								Exit Do
							End If
							Hotel_R.MoveNext()
						Loop
					ElseIf Zap.Fields("GS").Value = "03" Then
						Hotel_R.MoveFirst()
						Do While Hotel_R.EOF = False
							If Dec_Hex(Hotel_R.Fields("Num").Value) = Zap.Fields("Linia").Value Then
								zdarzenie = Hotel_R.Fields("Ln3").Value & " - otwarte kodem PIN " & Mid(Zap.Fields("NrKarty").Value, 1, 4)
								Exit Do
							End If
							Hotel_R.MoveNext()
						Loop
					ElseIf Zap.Fields("GS").Value = "04" Then
						Hotel_R.MoveFirst()
						Do While Hotel_R.EOF = False
							If Dec_Hex(Hotel_R.Fields("Num").Value) = Zap.Fields("Linia").Value Then
								zdarzenie = Hotel_R.Fields("Ln4").Value & " - otwarte kodem PIN " & Mid(Zap.Fields("NrKarty").Value, 1, 4)
								Exit Do
							End If
							Hotel_R.MoveNext()
						Loop
					ElseIf Zap.Fields("GS").Value = "05" Then
						Hotel_R.MoveFirst()
						Do While Hotel_R.EOF = False
							If Dec_Hex(Hotel_R.Fields("Num").Value) = Zap.Fields("Linia").Value Then
								zdarzenie = Hotel_R.Fields("Ln5").Value & " - otwarte kodem PIN " & Mid(Zap.Fields("NrKarty").Value, 1, 4)
								Exit Do
							End If
							Hotel_R.MoveNext()
						Loop
					ElseIf Zap.Fields("GS").Value = "06" Then
						Hotel_R.MoveFirst()
						Do While Hotel_R.EOF = False
							If Dec_Hex(Hotel_R.Fields("Num").Value) = Zap.Fields("Linia").Value Then
								zdarzenie = Hotel_R.Fields("Ln6").Value & " - otwarte kodem PIN " & Mid(Zap.Fields("NrKarty").Value, 1, 4)
								Exit Do
							End If
							Hotel_R.MoveNext()
						Loop
					ElseIf Zap.Fields("GS").Value = "07" Then
						Hotel_R.MoveFirst()
						Do While Hotel_R.EOF = False
							If Dec_Hex(Hotel_R.Fields("Num").Value) = Zap.Fields("Linia").Value Then
								zdarzenie = Hotel_R.Fields("Ln7").Value & " - otwarte kodem PIN " & Mid(Zap.Fields("NrKarty").Value, 1, 4)
								Exit Do
							End If
							Hotel_R.MoveNext()
						Loop
					End If


				ElseIf Zap.Fields("Zdarz").Value = "0F" Then
					' Code "0F" is a card opening; the first eight characters of NrKarty are
					' shown. The GS-to-column mapping is the same as for "0D".
					If Zap.Fields("GS").Value = "00" Then
						Hotel_R.MoveFirst()
						Do While Hotel_R.EOF = False
							If Dec_Hex(Hotel_R.Fields("Num").Value) = Zap.Fields("Linia").Value Then
								zdarzenie = Hotel_R.Fields("Ln0").Value & " - otwarte kartą " & Mid(Zap.Fields("NrKarty").Value, 1, 8)
								Exit Do
							End If
							Hotel_R.MoveNext()
						Loop
					ElseIf Zap.Fields("GS").Value = "01" Then
						Hotel_R.MoveFirst()
						Do While Hotel_R.EOF = False
							If Dec_Hex(Hotel_R.Fields("Num").Value) = Zap.Fields("Linia").Value Then
								zdarzenie = Hotel_R.Fields("Ln1").Value & " - otwarte kartą " & Mid(Zap.Fields("NrKarty").Value, 1, 8)
								Exit Do
							End If
							Hotel_R.MoveNext()
						Loop
					ElseIf Zap.Fields("GS").Value = "02" Then
						Hotel_R.MoveFirst()
						Do While Hotel_R.EOF = False
							If Dec_Hex(Hotel_R.Fields("Num").Value) = Zap.Fields("Linia").Value Then
								zdarzenie = Hotel_R.Fields("Ln2").Value & " - otwarte kartą " & Mid(Zap.Fields("NrKarty").Value, 1, 8)
								Exit Do
							End If
							Hotel_R.MoveNext()
						Loop
					ElseIf Zap.Fields("GS").Value = "03" Then
						Hotel_R.MoveFirst()
						Do While Hotel_R.EOF = False
							If Dec_Hex(Hotel_R.Fields("Num").Value) = Zap.Fields("Linia").Value Then
								zdarzenie = Hotel_R.Fields("Ln3").Value & " - otwarte kartą " & Mid(Zap.Fields("NrKarty").Value, 1, 8)
								Exit Do
							End If
							Hotel_R.MoveNext()
						Loop
					ElseIf Zap.Fields("GS").Value = "04" Then
						Hotel_R.MoveFirst()
						Do While Hotel_R.EOF = False
							If Dec_Hex(Hotel_R.Fields("Num").Value) = Zap.Fields("Linia").Value Then
								zdarzenie = Hotel_R.Fields("Ln4").Value & " - otwarte kartą " & Mid(Zap.Fields("NrKarty").Value, 1, 8)
								Exit Do
							End If
							Hotel_R.MoveNext()
						Loop
					ElseIf Zap.Fields("GS").Value = "05" Then
						Hotel_R.MoveFirst()
						Do While Hotel_R.EOF = False
							If Dec_Hex(Hotel_R.Fields("Num").Value) = Zap.Fields("Linia").Value Then
								zdarzenie = Hotel_R.Fields("Ln5").Value & " - otwarte kartą " & Mid(Zap.Fields("NrKarty").Value, 1, 8)
								Exit Do
							End If
							Hotel_R.MoveNext()
						Loop
					ElseIf Zap.Fields("GS").Value = "06" Then
						Hotel_R.MoveFirst()
						Do While Hotel_R.EOF = False
							If Dec_Hex(Hotel_R.Fields("Num").Value) = Zap.Fields("Linia").Value Then
								zdarzenie = Hotel_R.Fields("Ln6").Value & " - otwarte kartą " & Mid(Zap.Fields("NrKarty").Value, 1, 8)
								Exit Do
							End If
							Hotel_R.MoveNext()
						Loop
					ElseIf Zap.Fields("GS").Value = "07" Then
						Hotel_R.MoveFirst()
						Do While Hotel_R.EOF = False
							If Dec_Hex(Hotel_R.Fields("Num").Value) = Zap.Fields("Linia").Value Then
								zdarzenie = Hotel_R.Fields("Ln7").Value & " - otwarte kartą " & Mid(Zap.Fields("NrKarty").Value, 1, 8)
								Exit Do
							End If
							Hotel_R.MoveNext()
						Loop
					End If

				ElseIf Zap.Fields("Zdarz").Value = "03" Then
					' Code "03" is a power cut; only the selected label and a fixed text are
					' shown, with no card number.
					If Zap.Fields("GS").Value = "00" Then
						Hotel_R.MoveFirst()
						Do While Hotel_R.EOF = False
							If Dec_Hex(Hotel_R.Fields("Num").Value) = Zap.Fields("Linia").Value Then
								zdarzenie = Hotel_R.Fields("Ln0").Value & " - wyłączenie prądu"
								Exit Do
							End If
							Hotel_R.MoveNext()
						Loop
					ElseIf Zap.Fields("GS").Value = "01" Then
						Hotel_R.MoveFirst()
						Do While Hotel_R.EOF = False
							If Dec_Hex(Hotel_R.Fields("Num").Value) = Zap.Fields("Linia").Value Then
								zdarzenie = Hotel_R.Fields("Ln1").Value & " - wyłączenie prądu"
								Exit Do
							End If
							Hotel_R.MoveNext()
						Loop
					ElseIf Zap.Fields("GS").Value = "02" Then
						Hotel_R.MoveFirst()
						Do While Hotel_R.EOF = False
							If Dec_Hex(Hotel_R.Fields("Num").Value) = Zap.Fields("Linia").Value Then
								zdarzenie = Hotel_R.Fields("Ln2").Value & " - wyłączenie prądu"
								Exit Do
							End If
							Hotel_R.MoveNext()
						Loop
					ElseIf Zap.Fields("GS").Value = "03" Then
						Hotel_R.MoveFirst()
						Do While Hotel_R.EOF = False
							If Dec_Hex(Hotel_R.Fields("Num").Value) = Zap.Fields("Linia").Value Then
								zdarzenie = Hotel_R.Fields("Ln3").Value & " - wyłączenie prądu"
								Exit Do
							End If
							Hotel_R.MoveNext()
						Loop
					ElseIf Zap.Fields("GS").Value = "04" Then
						Hotel_R.MoveFirst()
						Do While Hotel_R.EOF = False
							If Dec_Hex(Hotel_R.Fields("Num").Value) = Zap.Fields("Linia").Value Then
								zdarzenie = Hotel_R.Fields("Ln4").Value & " - wyłączenie prądu"
								Exit Do
							End If
							Hotel_R.MoveNext()
						Loop
					ElseIf Zap.Fields("GS").Value = "05" Then
						Hotel_R.MoveFirst()
						Do While Hotel_R.EOF = False
							If Dec_Hex(Hotel_R.Fields("Num").Value) = Zap.Fields("Linia").Value Then
								zdarzenie = Hotel_R.Fields("Ln5").Value & " - wyłączenie prądu"
								Exit Do
							End If
							Hotel_R.MoveNext()
						Loop
					ElseIf Zap.Fields("GS").Value = "06" Then
						Hotel_R.MoveFirst()
						Do While Hotel_R.EOF = False
							If Dec_Hex(Hotel_R.Fields("Num").Value) = Zap.Fields("Linia").Value Then
								zdarzenie = Hotel_R.Fields("Ln6").Value & " - wyłączenie prądu"
								Exit Do
							End If
							Hotel_R.MoveNext()
						Loop
					ElseIf Zap.Fields("GS").Value = "07" Then
						Hotel_R.MoveFirst()
						Do While Hotel_R.EOF = False
							If Dec_Hex(Hotel_R.Fields("Num").Value) = Zap.Fields("Linia").Value Then
								zdarzenie = Hotel_R.Fields("Ln7").Value & " - wyłączenie prądu"
								Exit Do
							End If
							Hotel_R.MoveNext()
						Loop
					End If

				ElseIf Zap.Fields("Zdarz").Value = "0C" Then
					' Code "0C" is an alarm, built the same way as the power-cut branch with a
					' different fixed text.
					If Zap.Fields("GS").Value = "00" Then
						Hotel_R.MoveFirst()
						Do While Hotel_R.EOF = False
							If Dec_Hex(Hotel_R.Fields("Num").Value) = Zap.Fields("Linia").Value Then
								zdarzenie = Hotel_R.Fields("Ln0").Value & " - alarm"
								Exit Do
							End If
							Hotel_R.MoveNext()
						Loop
					ElseIf Zap.Fields("GS").Value = "01" Then
						Hotel_R.MoveFirst()
						Do While Hotel_R.EOF = False
							If Dec_Hex(Hotel_R.Fields("Num").Value) = Zap.Fields("Linia").Value Then
								zdarzenie = Hotel_R.Fields("Ln1").Value & " - alarm"
								Exit Do
							End If
							Hotel_R.MoveNext()
						Loop
					ElseIf Zap.Fields("GS").Value = "02" Then
						Hotel_R.MoveFirst()
						Do While Hotel_R.EOF = False
							If Dec_Hex(Hotel_R.Fields("Num").Value) = Zap.Fields("Linia").Value Then
								zdarzenie = Hotel_R.Fields("Ln2").Value & " - alarm"
								Exit Do
							End If
							Hotel_R.MoveNext()
						Loop
					ElseIf Zap.Fields("GS").Value = "03" Then
						Hotel_R.MoveFirst()
						Do While Hotel_R.EOF = False
							If Dec_Hex(Hotel_R.Fields("Num").Value) = Zap.Fields("Linia").Value Then
								zdarzenie = Hotel_R.Fields("Ln3").Value & " - alarm"
								Exit Do
							End If
							Hotel_R.MoveNext()
						Loop
					ElseIf Zap.Fields("GS").Value = "04" Then
						Hotel_R.MoveFirst()
						Do While Hotel_R.EOF = False
							If Dec_Hex(Hotel_R.Fields("Num").Value) = Zap.Fields("Linia").Value Then
								zdarzenie = Hotel_R.Fields("Ln4").Value & " - alarm"
								Exit Do
							End If
							Hotel_R.MoveNext()
						Loop
					ElseIf Zap.Fields("GS").Value = "05" Then
						Hotel_R.MoveFirst()
						Do While Hotel_R.EOF = False
							If Dec_Hex(Hotel_R.Fields("Num").Value) = Zap.Fields("Linia").Value Then
								zdarzenie = Hotel_R.Fields("Ln5").Value & " - alarm"
								Exit Do
							End If
							Hotel_R.MoveNext()
						Loop
					ElseIf Zap.Fields("GS").Value = "06" Then
						Hotel_R.MoveFirst()
						Do While Hotel_R.EOF = False
							If Dec_Hex(Hotel_R.Fields("Num").Value) = Zap.Fields("Linia").Value Then
								zdarzenie = Hotel_R.Fields("Ln6").Value & " - alarm"
								Exit Do
							End If
							Hotel_R.MoveNext()
						Loop
					ElseIf Zap.Fields("GS").Value = "07" Then
						Hotel_R.MoveFirst()
						Do While Hotel_R.EOF = False
							If Dec_Hex(Hotel_R.Fields("Num").Value) = Zap.Fields("Linia").Value Then
								zdarzenie = Hotel_R.Fields("Ln7").Value & " - alarm"
								Exit Do
							End If
							Hotel_R.MoveNext()
						Loop
					End If


				End If


				' Data is split from yyyymmdd into yyyy-mm-dd. Godzina's first four characters
				' become hh:mm, for example "1435" becomes "14:35". The row number comes first and
				' the event text last.
				TabelaRp.Rows.Add(NrWiersza, (Mid(Zap.Fields("Data").Value, 1, 4) & "-" & Mid(Zap.Fields("Data").Value, 5, 2) & "-" & Mid(Zap.Fields("Data").Value, 7, 2)), (Mid(Zap.Fields("Godzina").Value, 1, 2) & ":" & Mid(Zap.Fields("Godzina").Value, 3, 2)), zdarzenie)
				' The row counter advances only when a row is added, so the numbers match the grid
				' rows.
				NrWiersza += 1
				' Advancing here is what ends the loop at EOF.
				Zap.MoveNext()
			Loop
		Else
			MsgBox("Brak zapisów", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Zalvanix")
		End If
		' Both recordsets are closed before the connection they were opened on.
		Hotel_R.Close()
		Zap.Close()
		Baza.Close()

	End Sub
#End Region

End Class
