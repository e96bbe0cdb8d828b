' Handles line entry in the purchase grid: column-change events of the table behind DataGrid1 read
' codes typed or scanned into column 1, look them up in the product, stock_qty and product2 tables
' through opensqldbase, and fill the row's other cells. The form fields crow, ccol, cval and
' lastval carry the edited cell from the Changing handler to the Changed handler. EnterCellTxt
' gates both handlers so that their own writes to DataGrid1 do not start new lookups, and
' lastvalerr tells the Changed handler whether to compute the row amount. reccalamt removes blank
' rows and renumbers the lines, then caltotamt sums column 7 into textbox(3). Each step appends to
' the testPgmLogic trace when testPgmLogicOn is set, and errors are passed to writeerrlog and
' resumed past unless debugon is set.
Imports MySql.Data.MySqlClient
Partial Public Class PurchaseForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

    Dim selmaxrow31 As Integer
    Dim selsqlstr33 As String   'stock_qty
    ''' <summary>
    ''' Holds the stock_qty lookup result. It is cleared before each query so Rows.Count reflects
    ''' only the current product code.
    ''' </summary>
    Dim seldt33 As New DataTable
    Dim seldbopenrst33 As Integer
    Dim checknegativestock As Boolean
    ''' <summary>
    ''' crow, ccol and cval hold the row, column and value of the cell being edited. The change
    ''' handlers and the focus handlers share them, and cval keeps the upper-cased proposed value.
    ''' </summary>
    Dim crow As Integer
    Dim ccol As Integer
    Dim cval As Object
    ''' <summary>
    ''' lastrow, lastcol and lastval record the cell to return to. lastval also holds the cell's
    ''' value from before the edit, so a rejected entry can be put back.
    ''' </summary>
    Dim lastrow As Integer
    Dim lastcol As Integer
    Dim lastval As Object
    ''' <summary>
    ''' Gate: the change handlers do their work only while this is True. It is set False before the
    ''' code writes other cells of DataGrid1, so the column events those writes raise return right
    ''' after tracing.
    ''' </summary>
    Dim EnterCellTxt As Boolean
    ''' <summary>
    ''' True when the last edit was rejected or used up (exit, delete, unknown code, bad date), so
    ''' Column_Changed skips calrowamt.
    ''' </summary>
    Dim lastvalerr As Boolean
    ''' <summary>
    ''' Set when 0 is entered in the product code column.
    ''' </summary>
    Dim datagridexit As Boolean
    ''' <summary>
    ''' Set when rows are added or deleted, and cleared by caltotamt.
    ''' </summary>
    Dim recaltotamt As Boolean  'flag to cal total amt 

    ''' <summary>
    ''' Checks a value before it is stored. Column 1 entries are read as commands (0 exits, D
    ''' deletes) or as product codes with an optional qty+code prefix, and column 8 entries are
    ''' rewritten as dates. Assigning e.ProposedValue changes what the table stores.
    ''' </summary>
    Private Sub myGridTable_Column_Changing(ByVal sender As Object, ByVal e As System.Data.DataColumnChangeEventArgs)
        If testPgmLogicOn = True Then testPgmLogic = testPgmLogic & "myGridTable_Column_Changing-"
        If debugon Then On Error GoTo 0 Else On Error GoTo errhandle
        'to trapping the the before change value
        crow = DataGrid1.CurrentCell.RowNumber
        ccol = e.Column.Ordinal
        If Not IsDBNull(e.ProposedValue) Then
            ' The value is upper-cased before cval is taken, so a typed d is matched as D below.
            e.ProposedValue = UCase(e.ProposedValue)    'convert to Upper case for prodcode
            cval = e.ProposedValue
        Else
            cval = DBNull.Value
        End If
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic & crow & "," & ccol & "," & cval & " | "
        End If
        ' Nested events raised by this handler's own DataGrid1 writes stop here, after tracing.
        If Me.EnterCellTxt = False Then Exit Sub
        If Not IsDBNull(e.Row.Item(e.Column)) Then
            lastval = e.Row.Item(e.Column)
        Else
            lastval = DBNull.Value
        End If

        If ccol = 1 Then    'pdt no
            Dim tmpcval As String
            If IsDBNull(e.ProposedValue) Then
                MsgBox("產品編號:  不存在", MsgBoxStyle.OKOnly, "產品不存在")
                ' An empty code is refused by putting the old value back as the proposal.
                e.ProposedValue = lastval
                lastvalerr = True
                Me.EnterCellTxt = False
            Else
                If Trim(e.ProposedValue) = "" Then
                    MsgBox("產品編號:  不存在", MsgBoxStyle.OKOnly, "產品不存在")
                    e.ProposedValue = lastval
                    lastvalerr = True
                    Me.EnterCellTxt = False
                Else
                    ' Entering 0 keeps the previous code and raises datagridexit. Both row states
                    ' are handled the same way.
                    If cval = "0" Then    'end of input
                        If e.Row.RowState = DataRowState.Detached Then
                            datagridexit = True
                            e.ProposedValue = lastval
                            lastvalerr = True
                        Else
                            datagridexit = True
                            e.ProposedValue = lastval
                            lastvalerr = True
                        End If
                    Else
                        If cval = "D" Then     'delete the cord
                            If e.Row.RowState <> DataRowState.Detached Then        'added row
                                ' On the last row the cells are blanked instead of the row being
                                ' deleted, so the grid keeps an entry row. EnterCellTxt is False
                                ' during these writes, so they are not processed as edits.
                                If crow = myGridTable.Rows.Count - 1 Then
                                    lastrow = DataGrid1.CurrentCell.RowNumber
                                    lastcol = 1 '1
                                    e.ProposedValue = DBNull.Value
                                    Me.EnterCellTxt = False
                                    DataGrid1.Item(crow, 0) = DBNull.Value
                                    DataGrid1.Item(crow, 2) = DBNull.Value
                                    DataGrid1.Item(crow, 3) = DBNull.Value
                                    DataGrid1.Item(crow, 4) = DBNull.Value
                                    DataGrid1.Item(crow, 5) = DBNull.Value
                                    DataGrid1.Item(crow, 6) = DBNull.Value
                                    DataGrid1.Item(crow, 7) = DBNull.Value
                                    DataGrid1.Item(crow, 8) = DBNull.Value
                                    DataGrid1.Item(crow, 9) = DBNull.Value
                                    DataGrid1.Item(crow, 10) = DBNull.Value
                                    lastvalerr = True
                                    Me.EnterCellTxt = True
                                Else
                                    ' Any other row is deleted. AcceptChanges then drops a row
                                    ' left in Deleted state from Rows, so it no longer counts.
                                    e.Row.Delete()
                                    lastvalerr = True
                                    myGridTable.AcceptChanges()
                                End If
                            Else
                                ' A Detached row is not yet in the table, so there is nothing to
                                ' delete and the old value is restored.
                                lastrow = DataGrid1.CurrentCell.RowNumber
                                lastcol = 1 '1
                                e.ProposedValue = lastval
                                lastvalerr = True
                                Me.EnterCellTxt = False
                            End If

                        Else
                            Dim barcodeqty As Integer
                            Dim skubarcodeqty As Integer
                            barcodeqty = 1
                            tmpcval = cval
                            tmpcval = tmpcval.Replace(" ", "")
                            ' A qty+code entry is split at the first plus sign, so 3+ABC gives
                            ' barcodeqty 3 and code ABC. IndexOf > 0 means a leading plus is not
                            ' read as a quantity. A non-numeric prefix makes CInt raise an error;
                            ' outside debug mode it is logged and resumed past, leaving barcodeqty
                            ' at 1 while the code after the plus is still used.
                            If tmpcval.IndexOf("+") > 0 Then
                                Dim bpos As Object
                                bpos = tmpcval.IndexOf("+")
                                barcodeqty = CInt(tmpcval.Substring(0, bpos))
                                tmpcval = tmpcval.Substring(bpos + 1)
                                e.ProposedValue = tmpcval
                                cval = e.ProposedValue
                            End If
                            ' When CheckBarCode returns True, the cleaned text becomes the code.
                            ' skubarcodeqty replaces the quantity only while barcodeqty is still
                            ' 1, so an explicit 1+ prefix is replaced too.
                            If ProgramRoutines.CheckBarCode(tmpcval, skubarcodeqty) = True Then
                                e.ProposedValue = tmpcval
                                cval = e.ProposedValue
                                If barcodeqty = 1 Then barcodeqty = skubarcodeqty
                            End If
                            Dim tmpbarc As String
                            tmpbarc = cval
                            ' Backslashes and single quotes are doubled before the code is placed
                            ' inside the SQL string literal. The same escaped value goes into all
                            ' three queries.
                            tmpbarc = Replace(Replace(tmpbarc, "\", "\\"), "'", "''")
                            seldt31.Clear()
                            selsqlstr31 = "SELECT * FROM product where prd_code = '" & tmpbarc & "' order by prd_code "
                            opensqldbase(selsqlstr31, seldt31, seldbopenrst31)
                            selmaxrow31 = seldt31.Rows.Count - 1
                            ' For an unknown product a message is shown, the old value is restored
                            ' and the error is flagged, so no amount is calculated.
                            If selmaxrow31 = -1 Then
                                MsgBox("產品編號: " & cval & " 不存在", MsgBoxStyle.OKOnly, "產品不存在")
                                e.ProposedValue = lastval
                                lastvalerr = True
                            Else
                                Me.EnterCellTxt = False
                                ' Column 0 gets the 1-based line number. Columns 2 and 3 come from
                                ' product fields 3 and 6, and both are blanked when field 3 is
                                ' null.
                                DataGrid1.Item(crow, 0) = crow + 1
                                If Not IsDBNull(seldt31.Rows(0).Item(3)) Then
                                    DataGrid1.Item(crow, 2) = seldt31.Rows(0).Item(3)
                                    DataGrid1.Item(crow, 3) = seldt31.Rows(0).Item(6)
                                Else
                                    DataGrid1.Item(crow, 2) = ""
                                    DataGrid1.Item(crow, 3) = ""
                                End If
                                ' If column 9 already holds a non-empty value, the quantity, stock
                                ' and product2 steps below are skipped and EnterCellTxt stays
                                ' False.
                                If Not IsDBNull(e.Row.Item(9)) Then
                                    If Not (e.Row.Item(9) = "") Then Exit Sub
                                End If
                                ' Column 6 is cleared and column 4 receives the barcode quantity,
                                ' which calrowamt later multiplies in.
                                DataGrid1.Item(crow, 6) = DBNull.Value
                                DataGrid1.Item(crow, 4) = barcodeqty

                                seldt33.Clear()
                                selsqlstr33 = "SELECT * FROM stock_qty where shop = '" & Replace(Replace(shopno, "\", "\\"), "'", "''") & "' and prd_code = '" & tmpbarc & "' order by shop, prd_code "
                                opensqldbase(selsqlstr33, seldt33, seldbopenrst33)
                                ' The stock and product2 values are copied only when exactly one
                                ' row matches and the field is not null. Otherwise columns 9 and
                                ' 10 keep what they held.
                                If seldt33.Rows.Count = 1 Then
                                    If Not IsDBNull(seldt33.Rows(0).Item(4)) Then
                                        DataGrid1.Item(crow, 9) = seldt33.Rows(0).Item(4)
                                    End If
                                End If
                                seldt32.Clear()
                                selsqlstr32 = "SELECT * FROM product2 where prd_code = '" & tmpbarc & "' order by prd_code "
                                opensqldbase(selsqlstr32, seldt32, seldbopenrst32)
                                If seldt32.Rows.Count = 1 Then
                                    If Not IsDBNull(seldt32.Rows(0).Item(4)) Then
                                        DataGrid1.Item(crow, 10) = seldt32.Rows(0).Item(4)
                                    End If
                                End If
                                ' Columns 11 and 12 are written through e.Row, not DataGrid1, and
                                ' are cleared after each successful lookup.
                                e.Row.Item(11) = DBNull.Value       'barcode
                                e.Row.Item(12) = DBNull.Value       'barcodeqty
                                ' On success the gate is reopened and lastvalerr is cleared, so
                                ' Column_Changed computes the row amount.
                                lastvalerr = False
                                Me.EnterCellTxt = True
                            End If
                        End If
                    End If
                End If
            End If
        End If   '1 
        ' A direct edit of these columns closes the gate, so Column_Changed skips the amount
        ' calculation.
        If ccol = 0 Or ccol = 2 Or ccol = 3 Or _
            ccol = 7 Or ccol = 9 Or ccol = 10 Then
            Me.EnterCellTxt = False
        End If
        If ccol = 8 Then    'check date
            If IsDBNull(cval) Then Exit Sub
            If cval = "" Then Exit Sub  '1
            Dim tmpdate1 As Date
            ' Column 8 text is parsed with Formatdate3 and rewritten with Formatdate2. A result
            ' equal to the literal below counts as invalid, and the old value is restored.
            tmpdate1 = Formatdate3(cval)
            e.ProposedValue = Formatdate2(tmpdate1)
            cval = e.ProposedValue
            If Not cval = "#01/01/1901 12:00:00 AM#" Then
                lastvalerr = False
                Me.EnterCellTxt = True
            Else
                e.ProposedValue = lastval
                lastvalerr = True
                Me.EnterCellTxt = False
            End If
        End If   '1
        Exit Sub
errhandle:
        Beep()
        writeerrlog(Me.Name, CStr(Err.Number) & " " & ErrorToString(Err.Number))
        ' Resume Next continues at the statement after the one that failed, so a failed lookup or
        ' write does not stop the rest of the handler.
        Resume Next

    End Sub

    ''' <summary>
    ''' Runs after the value is stored. When the gate is open it closes it, computes the row amount
    ''' unless Column_Changing flagged an error, and records the current cell as the last position.
    ''' </summary>
    Private Sub myGridTable_Column_Changed(ByVal sender As Object, ByVal e As System.Data.DataColumnChangeEventArgs)
        If testPgmLogicOn = True Then testPgmLogic = testPgmLogic & "myGridTable_Column_Changed-"
        If debugon Then On Error GoTo 0 Else On Error GoTo errhandle
        crow = DataGrid1.CurrentCell.RowNumber
        ccol = e.Column.Ordinal
        If Not IsDBNull(e.ProposedValue) Then
            cval = e.ProposedValue
        Else
            cval = DBNull.Value
        End If
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic & crow & "," & ccol & "," & cval & " | "
        End If
        If Me.EnterCellTxt = False Then Exit Sub

        If Not IsDBNull(e.Row.Item(e.Column)) Then
            lastval = e.Row.Item(e.Column)
        Else
            lastval = ""
        End If
        ' Closed before calrowamt writes column 7, so that write is not treated as an edit.
        Me.EnterCellTxt = False
        If lastvalerr = False Then
            calrowamt(crow)
        End If
        lastrow = DataGrid1.CurrentCell.RowNumber
        lastcol = DataGrid1.CurrentCell.ColumnNumber
        lastval = cval
        Exit Sub
errhandle:
        Beep()
        writeerrlog(Me.Name, CStr(Err.Number) & " " & ErrorToString(Err.Number))
        Resume Next
    End Sub


    Private Sub myGridTable_Row_Changing(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs)
        If testPgmLogicOn = True Then testPgmLogic = testPgmLogic & "myGridTable_Row_Changing-" & e.Action.ToString & "," & e.Row.RowState.ToString & " | "
    End Sub

    Private Sub myGridTable_Row_Changed(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs)
        If testPgmLogicOn = True Then testPgmLogic = testPgmLogic & "myGridTable_Row_Changed-" & e.Action.ToString & "," & e.Row.RowState.ToString & " | "
        ' A row reaching the Added state marks the total as out of date and closes the gate.
        If e.Row.RowState.ToString = "Added" Then
            recaltotamt = True
            Me.EnterCellTxt = False
        End If
    End Sub

    Private Sub myGridTable_Row_deleting(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs)
        If testPgmLogicOn = True Then testPgmLogic = testPgmLogic & "myGridTable_Row_deleting-" & CStr(DataGrid1.CurrentCell.RowNumber) & " | "
    End Sub

    Private Sub myGridTable_Row_deleted(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs)
        If testPgmLogicOn = True Then testPgmLogic = testPgmLogic & "myGridTable_Row_deleted-" & CStr(DataGrid1.CurrentCell.RowNumber) & " | "
        ' A deletion also marks the total as out of date.
        recaltotamt = True
    End Sub

    ''' <summary>
    ''' Sets column 7 to column 5, times column 6 over 100 when column 6 is non-zero, times column 4
    ''' when present. For example, 20 with 90 and 3 gives 20 × 0.9 × 3 = 54. Rows whose code is
    ''' empty, 0, d or D are left alone.
    ''' </summary>
    Private Sub calrowamt(ByVal crow As Integer)
        Dim curramt As Double
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic & "calrowamt-" & crow & " | "
        End If
        If IsDBNull(DataGrid1.Item(crow, 1)) Then Exit Sub
        If DataGrid1.Item(crow, 1) = "" Then Exit Sub
        If DataGrid1.Item(crow, 1) = "0" Then Exit Sub
        If DataGrid1.Item(crow, 1) = "d" Then Exit Sub
        If DataGrid1.Item(crow, 1) = "D" Then Exit Sub
        If debugon Then On Error GoTo 0 Else On Error GoTo errhandle

        curramt = 0    'default
        ' A null or zero column 5 leaves the amount at 0, and a null or zero column 6 applies no
        ' percentage.
        If Not IsDBNull(DataGrid1.Item(crow, 5)) Then
            If Not (DataGrid1.Item(crow, 5) = 0) Then
                curramt = DataGrid1.Item(crow, 5)
            End If
        End If
        If Not IsDBNull(DataGrid1.Item(crow, 6)) Then
            If Not (DataGrid1.Item(crow, 6) = 0) Then
                curramt = curramt * (DataGrid1.Item(crow, 6) / 100)
            End If
        End If
        If Not IsDBNull(DataGrid1.Item(crow, 4)) Then
            curramt = curramt * DataGrid1.Item(crow, 4)
        End If
        ' Rounds half up to the precision set by _amountDecimalFactor. With a factor of 100,
        ' 12.346 becomes Int(1235.1) / 100 = 12.35.
        curramt = Int((curramt * _amountDecimalFactor) + 0.5) / _amountDecimalFactor   'round
        Me.EnterCellTxt = False
        DataGrid1.Item(crow, 7) = curramt   'amt
        Exit Sub
errhandle:
        Beep()
        writeerrlog(Me.Name, CStr(Err.Number) & " " & ErrorToString(Err.Number))
        Resume Next
    End Sub

    ''' <summary>
    ''' Sums column 7 over the grid and shows the total in textbox(3) with two decimals. recaltotamt
    ''' is cleared first.
    ''' </summary>
    Private Sub caltotamt()
        Dim crow As Integer
        Dim rowgridindex As Integer
        Dim totamt As Double
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic & "caltotamt- | "
        End If
        If debugon Then On Error GoTo 0 Else On Error GoTo errhandle
        recaltotamt = False
        Gridmaxrow = myGridTable.Rows.Count - 1
        totamt = 0
        rowgridindex = -1
        ' Deleted table rows are not shown in the grid, so rowgridindex advances only for the
        ' other rows to keep grid row numbers in step. With table rows A, Deleted, B, row B is
        ' grid row 1.
        For crow = 0 To Gridmaxrow
            If Not (myGridTable.Rows(crow).RowState = DataRowState.Deleted) Then
                rowgridindex = rowgridindex + 1
                If Not IsDBNull(DataGrid1.Item(rowgridindex, 7)) Then
                    totamt = totamt + DataGrid1.Item(rowgridindex, 7)
                End If
            End If
        Next
        totamt = Int((totamt * _amountDecimalFactor) + 0.5) / _amountDecimalFactor   'round
        Me.textbox(3).Text = Format(totamt, "#,###,##0.00") 'amt
        Exit Sub
errhandle:
        Beep()
        writeerrlog(Me.Name, CStr(Err.Number) & " " & ErrorToString(Err.Number))
        Resume Next
    End Sub

    ''' <summary>
    ''' Tidies the grid before totalling: rows with a null, blank or 0 code are deleted, the rest
    ''' are renumbered 1, 2, 3 in column 0, the changes are accepted, and caltotamt computes the
    ''' total.
    ''' </summary>
    Private Sub reccalamt()
        Dim crow As Integer
        Dim rowgridindex As Integer
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic & "reccalamt- | "
        End If
        If myGridTable.Rows.Count = 0 Then Exit Sub
        If debugon Then On Error GoTo 0 Else On Error GoTo errhandle

        Gridmaxrow = myGridTable.Rows.Count - 1
        rowgridindex = -1
        For crow = 0 To Gridmaxrow
            If crow > Gridmaxrow Then Exit For
            If (myGridTable.Rows(crow).RowState = DataRowState.Deleted) Then GoTo next_row
            If IsDBNull(myGridTable.Rows(crow).Item(1)) Then
                myGridTable.Rows(crow).Delete()
            Else
                If Trim(myGridTable.Rows(crow).Item(1)) = "" Then
                    myGridTable.Rows(crow).Delete()
                Else
                    If myGridTable.Rows(crow).Item(1) = "0" Then
                        myGridTable.Rows(crow).Delete()
                    Else
                        rowgridindex = rowgridindex + 1
                        Me.EnterCellTxt = False
                        DataGrid1.Item(rowgridindex, 0) = rowgridindex + 1
                    End If
                End If
            End If
next_row:
        ' Deleting an Added row removes it from Rows at once and moves later rows down, so the
        ' bound and crow are pulled back to look at the same index again. Example: with codes A,
        ' blank, B, all added, A gets 1, the blank row is removed, crow goes back to 0 and then on
        ' to 1, where B gets 2.
        If myGridTable.Rows.Count - 1 < Gridmaxrow Then
            Gridmaxrow = myGridTable.Rows.Count - 1
            crow = crow - 1
        End If
        Next
        ' Removes the rows still marked Deleted, so Rows.Count matches the grid.
        myGridTable.AcceptChanges()
        Gridmaxrow = myGridTable.Rows.Count - 1
        caltotamt()
        Exit Sub
errhandle:
        Beep()
        writeerrlog(Me.Name, CStr(Err.Number) & " " & ErrorToString(Err.Number))
        Resume Next
    End Sub

    Private Sub DataGrid1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.GotFocus
        If testPgmLogicOn = True Then testPgmLogic = testPgmLogic & "DataGrid1_GotFocus-"
        ' Only records the current cell for the trace, and does nothing when the table is empty.
        If myGridTable.Rows.Count <= 0 Then
        Else
            crow = DataGrid1.CurrentCell.RowNumber
            ccol = DataGrid1.CurrentCell.ColumnNumber
            If Not IsDBNull(DataGrid1.Item(DataGrid1.CurrentCell)) Then
                cval = DataGrid1.Item(DataGrid1.CurrentCell)
            End If
            If testPgmLogicOn Then
                testPgmLogic = testPgmLogic & crow & "," & ccol & "," & cval & " | "
            End If
        End If
    End Sub


    Private Sub DataGrid1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.Enter
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic & "DataGrid1_Enter-"
        End If
        If debugon Then On Error GoTo 0 Else On Error GoTo errhandle
        ' Entering the grid resets the gate and the flags for a new editing session. With no rows
        ' it moves to row 0, column 1, the code column.
        checknegativestock = True
        EnterCellTxt = True
        lastvalerr = False
        datagridexit = False
        If myGridTable.Rows.Count <= 0 Then
            DataGrid1.CurrentCell = New DataGridCell(0, 1)
            Exit Sub
        End If
        crow = DataGrid1.CurrentCell.RowNumber
        ccol = DataGrid1.CurrentCell.ColumnNumber
        If Not IsDBNull(DataGrid1.Item(DataGrid1.CurrentCell)) Then
            cval = DataGrid1.Item(DataGrid1.CurrentCell)
        End If
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic & crow & "," & ccol & "," & cval & " | "
        End If
        status.Text = ""
        ' Column 1 shows the hint for the 0 exit entry.
        If ccol = 1 Then
            status.Text = "0= 離開"
        End If
        Exit Sub
errhandle:
        Beep()
        writeerrlog(Me.Name, CStr(Err.Number) & " " & ErrorToString(Err.Number))
        Resume Next
    End Sub

End Class
