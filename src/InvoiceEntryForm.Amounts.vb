' Computes line amounts, the invoice total and the payment balance for a grid-based invoice entry
' form, and prints a saved invoice. The grid event handlers record the current row, column and
' value in the shared fields crow, ccol and cval. Leaving the grid runs reccalamt, which drops
' empty rows, renumbers the rest and then calls caltotamt. caltotamt then calls calremaindamt, so
' each total refresh ends with a new payment balance. Every rounding step scales by
' _amountDecimalFactor. Unless debugon is set, a runtime error beeps, is logged and execution
' resumes at the next statement.
Imports MySql.Data.MySqlClient
Imports System.Drawing.printing

Partial Public Class InvoiceEntryForm
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Sets column 7 of a row to column 5, times column 6 as a percentage when that is non-zero,
	''' times column 4 when that is not null, then rounds. For example, 10 in column 5, 90 in column
	''' 6 and 3 in column 4 give 10 × 0.9 × 3 = 27.00. A zero or null column 6 leaves the price
	''' undiscounted, and a zero or null column 5 gives 0.
	''' </summary>
	Private Sub calrowamt(ByVal crow As Integer)
		Dim t_disc As Double
		If testPgmLogicOn Then
			testPgmLogic &= "calrowamt-" & CStr(crow) & " | "
		End If
		' Rows whose column 1 is null, empty, "0", "d" or "D" get no amount, and their column 7
		' keeps whatever it held before.
		If IsDBNull(DataGrid1(crow, 1)) Then Exit Sub
		If DataGrid1(crow, 1) = "" Then Exit Sub
		If DataGrid1(crow, 1) = "0" Then Exit Sub
		If DataGrid1(crow, 1) = "d" Then Exit Sub
		If DataGrid1(crow, 1) = "D" Then Exit Sub
		If debugon Then
			On Error GoTo 0
		Else
			On Error GoTo errhandle
		End If
		t_disc = 0
		If Not IsDBNull(DataGrid1(crow, 5)) Then
			If DataGrid1(crow, 5) <> 0 Then
				t_disc = DataGrid1(crow, 5)
			End If
		End If
		If Not IsDBNull(DataGrid1(crow, 6)) Then
			If DataGrid1(crow, 6) <> 0 Then
				t_disc = t_disc * (DataGrid1(crow, 6) / 100)
			End If
		End If
		If Not IsDBNull(DataGrid1(crow, 4)) Then
			t_disc = t_disc * DataGrid1(crow, 4)
		End If
		' _amountDecimalFactor is used as a scale factor, not a digit count. With 100, 12.345
		' becomes Int(1234.5 + 0.5) / 100 = 12.35.
		t_disc = Int(t_disc * _amountDecimalFactor + 0.5) / _amountDecimalFactor
		' EnterCellTxt is cleared before the program writes into the grid, as reccalamt also does.
		' The Enter and CurrentCellChanged handlers set it back to True.
		EnterCellTxt = False
		DataGrid1(crow, 7) = t_disc
		Exit Sub
errhandle:
		Beep()
		writeerrlog(Me.Name, CStr(Err.Number) & " " & ErrorToString(Err.Number))
		' Resume Next continues after the failing statement, so a failed conversion can leave
		' column 7 holding its old value.
		Resume Next
	End Sub

	''' <summary>
	''' Sums column 7 over the rows that are not deleted and shows the rounded sum in textbox 3. It
	''' applies the percentage in textbox 4 to fill textbox 5, then refreshes the payment balance.
	''' </summary>
	Private Sub caltotamt()
		Dim remaindamt As Double
		Dim i As Integer
		Dim t_tot As Double
		If testPgmLogicOn Then
			testPgmLogic &= "caltotamt- | "
		End If
		If debugon Then
			On Error GoTo 0
		Else
			On Error GoTo errhandle
		End If
		recaltotamt = False
		Gridmaxrow = myGridTable.Rows.Count - 1
		Dim i2 As Integer
		t_tot = 0
		i2 = -1
		' i walks the underlying table, including rows marked deleted. i2 counts only the rows
		' that are not deleted, and that count is used as the grid row index.
		For i = 0 To Gridmaxrow
			If myGridTable.Rows(i).RowState <> DataRowState.Deleted Then
				i2 = i2 + 1
				If Not IsDBNull(DataGrid1(i2, 7)) Then
					t_tot = t_tot + DataGrid1(i2, 7)
				End If
			End If
		Next
		t_tot = Int(t_tot * _amountDecimalFactor + 0.5) / _amountDecimalFactor
		textbox(3).Text = Format(t_tot, "#,###,##0.00")
		' An empty or zero percentage copies the total into textbox 5 unchanged. Otherwise, for
		' example, a total of 200.00 with "90" in textbox 4 shows 180.00.
		If textbox(4).Text <> "" And textbox(4).Text <> "0.00" And textbox(4).Text <> "0" Then
			t_tot = t_tot * CDbl(textbox(4).Text) / 100
			t_tot = Int(t_tot * _amountDecimalFactor + 0.5) / _amountDecimalFactor
			textbox(5).Text = Format(t_tot, "#,###,##0.00")
		Else
			textbox(5).Text = Format(t_tot, "#,###,##0.00")
		End If
		calremaindamt(remaindamt)
		Exit Sub
errhandle:
		Beep()
		writeerrlog(Me.Name, CStr(Err.Number) & " " & ErrorToString(Err.Number))
		Resume Next
	End Sub
	''' <summary>
	''' Subtracts up to three payments from the amount due in textbox 5. The slots are textbox 7/8,
	''' 10/11 and 13/14, each a type and an amount, and a slot is used only when its type is not
	''' empty. A non-zero payexchangerate1, 2 or 3 converts that slot's amount first. For example,
	''' 180.00 due, a first payment of 100 with rate 0 and a second of 10 at rate 7.8 leave 180 −
	''' 100 − 78 = 2.00. remaindamt2 returns the signed balance.
	''' </summary>
	Private Sub calremaindamt(ByRef remaindamt2 As Double)
		Dim remaindamt As Double
		Dim remaindamt1 As Double
		Dim t_pay1 As Double
		Dim t_pay2 As Double
		If testPgmLogicOn Then
			testPgmLogic &= "calremaindamt- | "
		End If
		If debugon Then
			On Error GoTo 0
		Else
			On Error GoTo errhandle
		End If

		remaindamt1 = CDbl(textbox(5).Text)
		remaindamt = 0
		' Clears all three change boxes and the change label so that a slot no longer holding the
		' cash type does not keep an old change amount.
		textbox(9).Text = 0
		textbox(12).Text = 0
		textbox(15).Text = 0
		Label9a.Text = ""
		If textbox(7).Text <> "" Then
			t_pay1 = CDbl(textbox(8).Text)
			If payexchangerate1 <> 0 Then
				t_pay1 = Int(t_pay1 * payexchangerate1 * _amountDecimalFactor + 0.5) / _amountDecimalFactor
			End If
			t_pay2 = t_pay1
			remaindamt1 = remaindamt1 - t_pay1
			t_pay2 = Int(t_pay2 * _amountDecimalFactor + 0.5) / _amountDecimalFactor
			remaindamt1 = Int(remaindamt1 * _amountDecimalFactor + 0.5) / _amountDecimalFactor
		End If

		If textbox(10).Text <> "" Then
			t_pay1 = CDbl(textbox(11).Text)
			If payexchangerate2 <> 0 Then
				t_pay1 = Int(t_pay1 * payexchangerate2 * _amountDecimalFactor + 0.5) / _amountDecimalFactor
			End If
			t_pay2 = t_pay2 + t_pay1
			remaindamt1 = remaindamt1 - t_pay1
			t_pay2 = Int(t_pay2 * _amountDecimalFactor + 0.5) / _amountDecimalFactor
			remaindamt1 = Int(remaindamt1 * _amountDecimalFactor + 0.5) / _amountDecimalFactor
		End If
		If textbox(13).Text <> "" Then
			t_pay1 = CDbl(textbox(14).Text)
			If payexchangerate3 <> 0 Then
				t_pay1 = Int(t_pay1 * payexchangerate3 * _amountDecimalFactor + 0.5) / _amountDecimalFactor
			End If
			t_pay2 = t_pay2 + t_pay1
			remaindamt1 = remaindamt1 - t_pay1
			t_pay2 = Int(t_pay2 * _amountDecimalFactor + 0.5) / _amountDecimalFactor
			remaindamt1 = Int(remaindamt1 * _amountDecimalFactor + 0.5) / _amountDecimalFactor
		End If
		' remaindamt2 takes the signed balance here, before the clamp. Overpayment is then split
		' off as change, and textbox 6 never shows less than 0.
		remaindamt2 = remaindamt1
		If remaindamt1 < 0 Then
			remaindamt = -remaindamt1
			remaindamt1 = 0
			remaindamt = Int(remaindamt * _amountDecimalFactor + 0.5) / _amountDecimalFactor
		Else
			remaindamt = 0
		End If
		' Change goes only to the first slot, checked in the order 7, 10, 13, whose type equals
		' defaultpaycash. Slot one is skipped while isPassedDeposit is True. When change is given,
		' it is added back to remaindamt2. For example, −20 becomes 0 with 20.00 shown as change.
		' With no cash slot, remaindamt2 stays negative.
		If textbox(7).Text = defaultpaycash And isPassedDeposit = False Then
			textbox(9).Text = Format(remaindamt, "#,###,##0.00")
			If disp_cashexchange Then
				Label9a.Text = "現金找續 : " & textbox(9).Text
			End If
			remaindamt2 = remaindamt2 + remaindamt
			remaindamt2 = Int(remaindamt2 * _amountDecimalFactor + 0.5) / _amountDecimalFactor
		ElseIf textbox(10).Text = defaultpaycash Then
			textbox(12).Text = Format(remaindamt, "#,###,##0.00")
			If disp_cashexchange Then
				Label9a.Text = "現金找續 : " & textbox(12).Text
			End If
			remaindamt2 = remaindamt2 + remaindamt
			remaindamt2 = Int(remaindamt2 * _amountDecimalFactor + 0.5) / _amountDecimalFactor
		ElseIf textbox(13).Text = defaultpaycash Then
			textbox(15).Text = Format(remaindamt, "#,###,##0.00")
			If disp_cashexchange Then
				Label9a.Text = "現金找續 : " & textbox(15).Text
			End If
			remaindamt2 = remaindamt2 + remaindamt
			remaindamt2 = Int(remaindamt2 * _amountDecimalFactor + 0.5) / _amountDecimalFactor
		End If

		textbox(6).Text = Format(remaindamt1, "#,###,##0.00")
		Exit Sub
errhandle:
		Beep()
		writeerrlog(Me.Name, CStr(Err.Number) & " " & ErrorToString(Err.Number))
		Resume Next
	End Sub
	''' <summary>
	''' Deletes rows whose column 1 is null, blank or "0". It writes 1-based sequence numbers into
	''' column 0 of the remaining rows, commits the deletions and recalculates the totals.
	''' </summary>
	Private Sub reccalamt()
		Dim i As Integer
		Dim i2 As Integer
		If testPgmLogicOn Then
			testPgmLogic &= "reccalamt- | "
		End If
		If myGridTable.Rows.Count = 0 Then
			Exit Sub
		End If
		If debugon Then
			On Error GoTo 0
		Else
			On Error GoTo errhandle
		End If

		Gridmaxrow = myGridTable.Rows.Count - 1
		i2 = -1
		For i = 0 To Gridmaxrow
			If i > Gridmaxrow Then
				Exit For
			End If
			If myGridTable.Rows(i).RowState <> DataRowState.Deleted Then
				If IsDBNull(myGridTable.Rows(i).Item(1)) Then
					myGridTable.Rows(i).Delete()
				ElseIf Trim(myGridTable.Rows(i).Item(1)) = "" Then
					myGridTable.Rows(i).Delete()
				ElseIf myGridTable.Rows(i).Item(1) = "0" Then
					myGridTable.Rows(i).Delete()
				Else
					i2 = i2 + 1
					EnterCellTxt = False
					DataGrid1(i2, 0) = i2 + 1
				End If
			End If
			' Calling Delete on a row that was added and never committed removes it from Rows at
			' once. The bound and i are then stepped back so the row that moved into position i is
			' checked on the next pass.
			If myGridTable.Rows.Count - 1 < Gridmaxrow Then
				Gridmaxrow = myGridTable.Rows.Count - 1
				i = i - 1
			End If
		Next
		' AcceptChanges removes the rows marked deleted for good. Later RowState checks and the
		' row count then match what the grid shows.
		myGridTable.AcceptChanges() 'delete after this update
		Gridmaxrow = myGridTable.Rows.Count - 1
		caltotamt()
		Exit Sub
errhandle:
		Beep()
		writeerrlog(Me.Name, CStr(Err.Number) & " " & ErrorToString(Err.Number))
		Resume Next
	End Sub

	''' <summary>
	''' Only records the current cell position and value for the other handlers, and for the trace
	''' when testPgmLogicOn is set.
	''' </summary>
	Private Sub DataGrid1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.GotFocus
		If testPgmLogicOn Then
			testPgmLogic &= "DataGrid1_GotFocus-"
		End If
		If myGridTable.Rows.Count <= 0 Then
			Exit Sub
		End If
		crow = DataGrid1.CurrentCell.RowNumber
		ccol = DataGrid1.CurrentCell.ColumnNumber
		If Not IsDBNull(DataGrid1(DataGrid1.CurrentCell)) Then
			cval = DataGrid1(DataGrid1.CurrentCell)
		End If
		If testPgmLogicOn Then
			testPgmLogic &= CStr(crow) & "," & CStr(ccol) & "," & cval & " | "
		End If
	End Sub


	''' <summary>
	''' Resets the per-session flags each time the grid is entered. With no rows, the cursor is put
	''' on row 0, column 1, where product entry starts.
	''' </summary>
	Private Sub DataGrid1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.Enter
		If testPgmLogicOn Then
			testPgmLogic &= "DataGrid1_Enter-"
		End If
		If debugon Then
			On Error GoTo 0
		Else
			On Error GoTo errhandle
		End If
		checknegativestock = True
		disp_cashexchange = True
		EnterCellTxt = True
		lastvalerr = False
		datagridexit = False
		If myGridTable.Rows.Count <= 0 Then
			DataGrid1.CurrentCell = New DataGridCell(0, 1)
		Else
			crow = DataGrid1.CurrentCell.RowNumber
			ccol = DataGrid1.CurrentCell.ColumnNumber
			If Not IsDBNull(DataGrid1(DataGrid1.CurrentCell)) Then
				cval = DataGrid1(DataGrid1.CurrentCell)
			End If
			If testPgmLogicOn Then
				testPgmLogic &= CStr(crow) & "," & CStr(ccol) & "," & cval & " | "
			End If
			status.Text = ""
			If ccol = 1 Then status.Text = "0= 離開"
		End If
		Exit Sub
errhandle:
		Beep()
		writeerrlog(Me.Name, CStr(Err.Number) & " " & ErrorToString(Err.Number))
		Resume Next
	End Sub


	''' <summary>
	''' Refreshes the shared position, reruns the totals when recaltotamt was set elsewhere, and
	''' controls where the cursor may go next.
	''' </summary>
	Private Sub DataGrid1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.CurrentCellChanged
		If testPgmLogicOn Then
			testPgmLogic &= "DataGrid1_CurrentCellChanged-"
		End If

		If debugon Then
			On Error GoTo 0
		Else
			On Error GoTo errhandle
		End If

		If myGridTable.Rows.Count <= 0 Then
		Else
			crow = DataGrid1.CurrentCell.RowNumber
			ccol = DataGrid1.CurrentCell.ColumnNumber
			If Not IsDBNull(DataGrid1(DataGrid1.CurrentCell)) Then
				cval = DataGrid1(DataGrid1.CurrentCell)
			End If
			If testPgmLogicOn Then
				testPgmLogic &= CStr(crow) & "," & CStr(ccol) & "," & cval & " | "
			End If
			status.Text = ""
			If ccol = 1 Then status.Text = "0= 離開, d=刪除"

			If recaltotamt = True Then
				recaltotamt = False
				If datagridexit Then
					myGridTable.AcceptChanges() 'delete after this update
				End If
				caltotamt()
			End If
			' When datagridexit is set, the simulated Up and Ctrl+Tab keys move focus out of the
			' grid, and the rest of the handler is skipped.
			If datagridexit Then
				datagridexit = False
				SendKeys.Send("{Up}")
				SendKeys.Send("^{Tab}")
				Exit Sub
			End If

			' After a value error, the cursor is sent back to lastrow, lastcol. Moving straight
			' down in the same column into a row with no product jumps to column 1, so the product
			' is entered first. For example, going from row 2 col 3 to row 3 col 3 on an empty row
			' lands on row 3 col 1.
			If lastvalerr = True Then
				DataGrid1.CurrentCell = New DataGridCell(lastrow, lastcol)
			ElseIf crow = lastrow + 1 And ccol = lastcol Then
				If ccol = 1 Then
				ElseIf IsDBNull(DataGrid1(DataGrid1.CurrentCell)) Then
					DataGrid1.CurrentCell = New DataGridCell(crow, 1)
				ElseIf DataGrid1(crow, 1) = "" Then
					DataGrid1.CurrentCell = New DataGridCell(crow, 1)
				End If
			End If
		End If
		EnterCellTxt = True
		lastvalerr = False
		datagridexit = False
		Exit Sub
errhandle:
		Beep()
		writeerrlog(Me.Name, CStr(Err.Number) & " " & ErrorToString(Err.Number))
		Resume Next
	End Sub


	Private Sub DataGrid1_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles DataGrid1.HelpRequested
		If testPgmLogicOn Then
			testPgmLogic &= "DataGrid1_HelpRequested-"
		End If

		If debugon Then
			On Error GoTo 0
		Else
			On Error GoTo errhandle
		End If

		If myGridTable.Rows.Count <= 0 Then
			Exit Sub
		End If
		crow = DataGrid1.CurrentCell.RowNumber
		ccol = DataGrid1.CurrentCell.ColumnNumber
		If Not IsDBNull(DataGrid1(DataGrid1.CurrentCell)) Then
			cval = DataGrid1(DataGrid1.CurrentCell)
		End If
		If testPgmLogicOn Then
			testPgmLogic &= CStr(crow) & "," & CStr(ccol) & "," & cval & " | "
		End If

		Exit Sub
errhandle:
		Beep()
		writeerrlog(Me.Name, CStr(Err.Number) & " " & ErrorToString(Err.Number))
		Resume Next
	End Sub


	''' <summary>
	''' Remembers the current row's product as defenqprd, or "" when there is none. Unless prdkeysel
	''' is "f1", it runs the full row cleanup and total recalculation.
	''' </summary>
	Private Sub DataGrid1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.Leave
		Dim t_str As String
		If testPgmLogicOn Then
			testPgmLogic &= "DataGrid1_Leave-"
		End If
		EnterCellTxt = False
		If debugon Then
			On Error GoTo 0
		Else
			On Error GoTo errhandle
		End If
		If myGridTable.Rows.Count <= 0 Then
			Exit Sub
		End If
		defenqprd = ""
		crow = DataGrid1.CurrentCell.RowNumber
		ccol = DataGrid1.CurrentCell.ColumnNumber
		If Not IsDBNull(DataGrid1(DataGrid1.CurrentCell)) Then
			cval = DataGrid1(DataGrid1.CurrentCell)
		End If
		If testPgmLogicOn Then
			testPgmLogic &= CStr(crow) & "," & CStr(ccol) & "," & cval & " | "
		End If
		If Not IsDBNull(DataGrid1(crow, 1)) Then
			If Trim(DataGrid1(crow, 1)) <> "" Then
				t_str = DataGrid1(crow, 1)
				defenqprd = t_str
			End If
		End If
		If prdkeysel <> "f1" Then
			checknegativestock = True
			reccalamt()
		End If
		Exit Sub
errhandle:
		Beep()
		writeerrlog(Me.Name, CStr(Err.Number) & " " & ErrorToString(Err.Number))
		Resume Next
	End Sub

	''' <summary>
	''' Doubles backslashes and single quotes so the value can be placed inside a quoted SQL
	''' literal. For example, O'Ne\ becomes O''Ne\\.
	''' </summary>
	Private Function SqlEscape(ByVal value As String) As String
		Return Replace(Replace(value, "\", "\\"), "'", "''")
	End Function

	Private Sub print_butt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles print_butt.Click
		If Not PrintDocument1.PrinterSettings.IsValid Then
			MsgBox("沒有設定印表機")
		Else
			' Errors are ignored from here on, so the counter reset and cursor restore at the end
			' are still reached after a failed query or print.
			On Error Resume Next
			printingno1 = printingno1 + 1
			' printingno1 works as a re-entry guard: a second click while a print is running
			' raises it past 1 and returns at once. Only the first caller resets it to 0.
			If printingno1 > 1 Then
				Exit Sub
			End If
			toexcel = False
			papernotype = 0
			' hinv chooses the invh1/invh2 tables instead of invd1/invd2 for both the header and
			' the items. No header row for the current shop and invoice number ends the print with
			' the guard reset.
			If hinv = False Then
				sqlstr1p = "SELECT * FROM invd1 where shop = '" & SqlEscape(shopno) & "' and inv_no = '" & SqlEscape(textbox(0).Text) & "' order by inv_no "
				opensqldbase(sqlstr1p, _invoiceHeaderTable, dbopenrst1p)
			Else
				sqlstr1p = "SELECT * FROM invh1 where shop = '" & SqlEscape(shopno) & "' and inv_no = '" & SqlEscape(textbox(0).Text) & "' order by inv_no desc "
				opensqldbase(sqlstr1p, _invoiceHeaderTable, dbopenrst1p)
			End If
			If _invoiceHeaderTable.Rows.Count = 0 Then
				printingno1 = 0
				Exit Sub
			End If

			Cursor = Cursors.WaitCursor
			If hinv = False Then
				sqlstr2p = "SELECT * FROM invd2 where shop = '" & SqlEscape(shopno) & "' and inv_no = '" & SqlEscape(textbox(0).Text) & "' order by row_seq "
				opensqldbase(sqlstr2p, _invoiceItemTable, dbopenrst2p)
			Else
				sqlstr2p = "SELECT * FROM invh2 where shop = '" & SqlEscape(shopno) & "' and inv_no = '" & SqlEscape(textbox(0).Text) & "' order by row_seq "
				opensqldbase(sqlstr2p, _invoiceItemTable, dbopenrst2p)
			End If

			RecMax_i = _invoiceHeaderTable.Rows.Count - 1
			Rpt_MainRtn()
			If preview Then
				startprintinit()
				PrintPreviewDialog1.Document = PrintDocument1
				PrintDocument1.PrinterSettings.PrinterName = "Pos Preview"
				PrintPreviewDialog1.Text = "預覽 - " & printpgmname
				PrintPreviewDialog1.WindowState = FormWindowState.Maximized
				PrintPreviewDialog1.ShowInTaskbar = True
				PrintPreviewDialog1.PrintPreviewControl.Zoom = 1
				PrintPreviewDialog1.ShowDialog()
			Else
				startprintinit()
				PrintDocument1.DocumentName = printpgmname
				PrintDocument1.Print()
				' For a new invoice, a second copy is printed after an account-record line is
				' added, with a 1.5-second pause between the two jobs.
				If invnew Then
					prlineRtn("")
					TMPLINE1 = " *** For Account Record  會計記錄 ***"
					prlineRtn(TMPLINE1)
					Sleep(1500)
					startprintinit()
					PrintDocument1.DocumentName = printpgmname
					PrintDocument1.Print()
				End If
				PrintDocument1.Dispose()
			End If
			printingno1 = 0
			Cursor = Cursors.Default
		End If
	End Sub
End Class
