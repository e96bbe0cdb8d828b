' Handles the keys, focus and selection events of the form's combobox array and the column and row
' events of the DataTable behind the invoice line grid. The combobox handlers share two flags.
' ChoiceKey is set by typing or Enter, and UpDownkey is set by arrow or page keys, so a confirmed
' pick sends Tab but browsing the list does not. On Leave, the picked code is copied into the
' matching textbox and the combobox is hidden again. Column_Changing checks the product code
' column before it is stored, then fills description, quantity, price and stock into the row, and
' asks for a password when price or discount changes. Column_Changed then recalculates the row.
' The two share crow, ccol, cval, lastval, lastvalerr and the EnterCellTxt gate, which each step
' clears before writing other cells so that column events raised meanwhile return early.
Partial Public Class InvoiceEntryForm
    Inherits System.Windows.Forms.Form

#Region "combobox"
    ''' <summary>
    ''' The key arrives as its Keys name, so "Prior" and "Next" are Page Up and Page Down. These
    ''' four keys only set UpDownkey, which stops the next SelectedIndexChanged from sending Tab.
    ''' </summary>
    Private Sub ComboBox_KeyDown(ByVal keypress2 As String)
        If testPgmLogicOn = True Then testPgmLogic = testPgmLogic & "combobox_keydown-" & CStr(texti) & " | "
        If keypress2 = "Up" Then
            UpDownkey = True
        End If
        If keypress2 = "Down" Then
            UpDownkey = True
        End If
        If keypress2 = "Prior" Then
            UpDownkey = True
        End If
        If keypress2 = "Next" Then
            UpDownkey = True
        End If
        ' Clearing ChoiceKey makes the coming Leave skip the lookup, and index -1 leaves nothing
        ' selected.
        If keypress2 = "Escape" Then
            ChoiceKey = False
            ComboBox(texti).Text = ""
            ComboBox(texti).SelectedIndex = -1
        End If
    End Sub

    ''' <summary>
    ''' Enter confirms the pick through ChoiceKey; every key code is then passed on to entertotab.
    ''' </summary>
    Private Sub ComboBox_KeyPress(ByRef keyascii As Short)
        If testPgmLogicOn = True Then testPgmLogic = testPgmLogic & "combobox_keypressn-" & CStr(texti) & " | "

        If keyascii = Keys.Enter Then
            ChoiceKey = True
        End If

        entertotab(keyascii)

    End Sub

    ''' <summary>
    ''' Only combobox indexes 0, 7, 10, 13 and 16 are handled, and only while ChoiceKey is set; any
    ''' other index just resets ChoiceKey and the status text. With no selection, empty text swaps
    ''' back to the textbox, while typed text keeps focus here until a list item is chosen.
    ''' </summary>
    Private Sub ComboBox_Leave()
        If testPgmLogicOn = True Then testPgmLogic = testPgmLogic & "combobox_leave-" & CStr(texti) & " | "
        ' 判斷選擇貨品
        Dim indexi As Integer
        Dim seli As Boolean
        Dim selstring As String

        Select Case texti
            Case 0 '銷售編號
                If ChoiceKey = True Then
                    ' Only this field treats item 0 like no selection; the other cases accept item
                    ' 0.
                    If ComboBox(texti).SelectedIndex = -1 Or ComboBox(texti).SelectedIndex = 0 Then
                        If ComboBox(texti).Text = "" Then
                            textbox(texti).Visible = True
                            ComboBox(texti).Visible = False
                            Exit Sub
                        Else
                            ComboBox(texti).Focus()
                            Exit Sub
                        End If
                    Else
                        selstring = CStr(ComboBox(texti).Items(ComboBox(texti).SelectedIndex))
                        ' Items must start with a ten-character code field, and a shorter item
                        ' makes Substring throw. For example, "A123      Chan" gives "A123      ",
                        ' which is trimmed to "A123".
                        selstring = selstring.Substring(0, 10)
                        ' textleave stays False while the code is written and becomes True only
                        ' for the TextBox_TextChanged call below. That call runs only if the code
                        ' is found in the table.
                        textleave = False
                        textbox(texti).Text = Trim(selstring) '資料庫 salno
                        seli = False
                        ' The scan covers rows 0 through selmaxrow1 of column 1, and a match also
                        ' saves rowIndex. A value of -1 means an empty table, so nothing matches.
                        For indexi = 0 To selmaxrow1
                            If Trim(textbox(texti).Text) = Trim(CStr(seldt1.Rows(indexi).Item(1))) Then ' 資料庫 salno
                                seli = True
                                rowIndex = indexi
                                Exit For
                            End If
                        Next
                        If seli = True Then
                            textleave = True
                            TextBox_TextChanged()
                            seli = False
                        End If
                        textbox(texti).Visible = True
                        ComboBox(texti).Visible = False
                    End If
                End If
            Case 7  '查詢  職員編號
                If ChoiceKey = True Then
                    If ComboBox(texti).SelectedIndex = -1 Then
                        If ComboBox(texti).Text = "" Then
                            textbox(texti).Visible = True
                            ComboBox(texti).Visible = False
                            Exit Sub
                        Else
                            ComboBox(texti).Focus()
                            Exit Sub
                        End If
                    Else
                        selstring = CStr(ComboBox(texti).Items(ComboBox(texti).SelectedIndex))
                        selstring = selstring.Substring(0, 10)
                        textleave = False
                        textbox(texti).Text = Trim(selstring) '資料庫 staffno
                        seli = False
                        For indexi = 0 To selmaxrow7
                            If Trim(textbox(texti).Text) = Trim(CStr(seldt7.Rows(indexi).Item(0))) Then ' 資料庫 staffno
                                seli = True
                                Exit For
                            End If
                        Next
                        If seli = True Then
                            textleave = True
                            TextBox_TextChanged()
                            ' texti is set back to this field's index before the visibility swap,
                            ' so the swap reaches this combobox even if TextBox_TextChanged
                            ' changed texti.
                            texti = 7
                            seli = False
                        End If
                        textbox(texti).Visible = True
                        ComboBox(texti).Visible = False
                    End If
                End If
            ' The same steps as index 7, also checked against seldt7.
            Case 10  '查詢  業務員編號
                If ChoiceKey = True Then
                    If ComboBox(texti).SelectedIndex = -1 Then
                        If ComboBox(texti).Text = "" Then
                            textbox(texti).Visible = True
                            ComboBox(texti).Visible = False
                            Exit Sub
                        Else
                            ComboBox(texti).Focus()
                            Exit Sub
                        End If
                    Else
                        selstring = CStr(ComboBox(texti).Items(ComboBox(texti).SelectedIndex))
                        selstring = selstring.Substring(0, 10)
                        textleave = False
                        textbox(texti).Text = Trim(selstring) '資料庫 staffno
                        seli = False
                        For indexi = 0 To selmaxrow7
                            If Trim(textbox(texti).Text) = Trim(CStr(seldt7.Rows(indexi).Item(0))) Then ' 資料庫 staffno
                                seli = True
                                Exit For
                            End If
                        Next
                        If seli = True Then
                            textleave = True
                            TextBox_TextChanged()
                            texti = 10
                            seli = False
                        End If
                        textbox(texti).Visible = True
                        ComboBox(texti).Visible = False
                    End If
                End If
            ' The same steps again, checked against seldt7.
            Case 13 '店長編號
                If ChoiceKey = True Then
                    If ComboBox(texti).SelectedIndex = -1 Then
                        If ComboBox(texti).Text = "" Then
                            textbox(texti).Visible = True
                            ComboBox(texti).Visible = False
                            Exit Sub
                        Else
                            ComboBox(texti).Focus()
                            Exit Sub
                        End If
                    Else
                        selstring = CStr(ComboBox(texti).Items(ComboBox(texti).SelectedIndex))
                        selstring = selstring.Substring(0, 10)
                        textleave = False
                        textbox(texti).Text = Trim(selstring) '資料庫 staffno
                        seli = False
                        For indexi = 0 To selmaxrow7
                            If Trim(textbox(texti).Text) = Trim(CStr(seldt7.Rows(indexi).Item(0))) Then ' 資料庫 staffno
                                seli = True
                                Exit For
                            End If
                        Next
                        If seli = True Then
                            textleave = True
                            TextBox_TextChanged()
                            texti = 13
                            seli = False
                        End If
                        textbox(texti).Visible = True
                        ComboBox(texti).Visible = False
                    End If
                End If
            ' The same pattern, but the code is checked against column 0 of seldt16.
            Case 16  '查詢  負責同事
                If ChoiceKey = True Then
                    If ComboBox(texti).SelectedIndex = -1 Then
                        If ComboBox(texti).Text = "" Then
                            textbox(texti).Visible = True
                            ComboBox(texti).Visible = False
                            Exit Sub
                        Else
                            ComboBox(texti).Focus()
                            Exit Sub
                        End If
                    Else
                        selstring = CStr(ComboBox(texti).Items(ComboBox(texti).SelectedIndex))
                        selstring = selstring.Substring(0, 10)
                        textleave = False
                        textbox(texti).Text = Trim(selstring) '資料庫 staffno
                        seli = False
                        For indexi = 0 To selmaxrow16
                            If Trim(textbox(texti).Text) = Trim(CStr(seldt16.Rows(indexi).Item(0))) Then ' 資料庫 staffno
                                seli = True
                                Exit For
                            End If
                        Next
                        If seli = True Then
                            textleave = True
                            TextBox_TextChanged()
                            texti = 16
                            seli = False
                        End If
                        textbox(texti).Visible = True
                        ComboBox(texti).Visible = False
                    End If
                End If

        End Select
        ' Cleared after every case, so leaving again without new typing or Enter does nothing.
        ChoiceKey = False
        status.Text = ""
    End Sub

    Private Sub ComboBox_SelectedIndexChanged()
        If testPgmLogicOn = True Then testPgmLogic = testPgmLogic & "combobox_selectedindexchanged-" & CStr(texti) & " | "
        ' A selection made after typing or Enter moves on with Tab. One made by arrow or page keys
        ' does not, and UpDownkey is reset on every call.
        If ChoiceKey = True And UpDownkey = False Then
            SendKeys.Send("{Tab}")
        End If
        UpDownkey = False
    End Sub

    Private Sub ComboBox_TextChanged()
        If testPgmLogicOn = True Then testPgmLogic = testPgmLogic & "combobox_textchanged-" & CStr(texti) & " | "
        ' Any text edit counts as a pending choice for ComboBox_Leave.
        ChoiceKey = True
    End Sub

#End Region


    ''' <summary>
    ''' Runs before a cell value is stored and can rewrite or revert e.ProposedValue. Each non-null
    ''' value is uppercased first, so "ab12" is stored as "AB12".
    ''' </summary>
    Private Sub myGridTable_Column_Changing(ByVal sender As Object, ByVal e As System.Data.DataColumnChangeEventArgs)
        If testPgmLogicOn = True Then testPgmLogic = testPgmLogic & "myGridTable_Column_Changing-"
        If debugon = True Then
            ' In debug mode errors are raised. Otherwise they are logged and Resume Next carries
            ' on with the next statement.
            On Error GoTo 0
        Else
            On Error GoTo ErrorHandler
        End If

        Dim proposed As String
        crow = DataGrid1.CurrentCell.RowNumber
        ccol = e.Column.Ordinal

        If Not IsDBNull(e.ProposedValue) Then
            e.ProposedValue = UCase(e.ProposedValue)
            cval = e.ProposedValue
        Else
            cval = System.DBNull.Value
        End If

        If testPgmLogicOn = True Then testPgmLogic = testPgmLogic & CStr(crow) & "," & CStr(ccol) & "," & cval & " | "

        ' 貨品號碼位置
        If EnterCellTxt = False Then
            ' When the gate is closed, the change came from this code or was already handled, so
            ' only the uppercasing and the trace apply.
            Exit Sub
        End If

        Dim thisbarcode2 As String
        Dim sqlbarcode As String
        Dim barqty As Integer
        Dim seli As Integer
        Dim ind3 As Object

        ' textbox to datagrid's cell vaule if same- dont change
        If Not IsDBNull(e.Row(e.Column)) Then
            ' The stored value is kept so that any rejection below can restore it through
            ' ProposedValue.
            lastval = e.Row(e.Column)
        Else
            lastval = DBNull.Value
        End If

        If ccol = 1 Then

            '貨號
            If IsDBNull(e.ProposedValue) Then
                MsgBox("產品編號:  不存在", vbOKOnly, "產品不存在")
                e.ProposedValue = lastval       'revert back
                lastvalerr = True
                EnterCellTxt = False
                Exit Sub
            End If

            If Trim(e.ProposedValue) = "" Then
                MsgBox("產品編號:  不存在", vbOKOnly, "產品不存在")
                e.ProposedValue = lastval       'revert back
                lastvalerr = True
                EnterCellTxt = False
                Exit Sub
            End If

            ' "0" is never stored: both branches set datagridexit, restore the old value and flag
            ' the error.
            If cval = "0" Then
                If e.Row.RowState = DataRowState.Detached Then
                    datagridexit = True
                    e.ProposedValue = lastval
                    lastvalerr = True
                    Exit Sub
                Else
                    datagridexit = True
                    e.ProposedValue = lastval
                    lastvalerr = True
                    Exit Sub
                End If
            End If


            ' "D" on a row already in the table clears the last grid row's cells 0 and 2–8 rather
            ' than deleting it. Any other row is deleted, and AcceptChanges removes it at once. On
            ' a detached row it just reverts.
            If cval = "D" Then
                If e.Row.RowState <> DataRowState.Detached Then
                    If crow = myGridTable.Rows.Count - 1 Then
                        lastrow = DataGrid1.CurrentCell.RowNumber
                        lastcol = 1
                        e.ProposedValue = System.DBNull.Value
                        EnterCellTxt = False
                        DataGrid1(crow, 0) = System.DBNull.Value
                        DataGrid1(crow, 2) = System.DBNull.Value
                        DataGrid1(crow, 3) = System.DBNull.Value
                        DataGrid1(crow, 4) = System.DBNull.Value
                        DataGrid1(crow, 5) = System.DBNull.Value
                        DataGrid1(crow, 6) = System.DBNull.Value
                        DataGrid1(crow, 7) = System.DBNull.Value
                        DataGrid1(crow, 8) = System.DBNull.Value
                        lastvalerr = True
                        EnterCellTxt = True
                        Exit Sub
                    Else
                        e.Row.Delete()
                        lastvalerr = True
                        myGridTable.AcceptChanges()
                        Exit Sub
                    End If
                    '未儲存資料
                Else
                    lastrow = DataGrid1.CurrentCell.RowNumber
                    lastcol = 1
                    e.ProposedValue = lastval
                    lastvalerr = True
                    EnterCellTxt = False
                    Exit Sub
                End If
            End If

            '貨品轉數
            seli = 1
            ' Handles a "qty+code" entry. Spaces are removed first, so "3 + AB12" gives seli 3 and
            ' the code "AB12". A leading "+" has index 0 and is not treated as a prefix, and a
            ' non-numeric prefix makes CInt fail into the error handler.
            proposed = cval
            proposed = proposed.Replace(" ", "")
            If proposed.IndexOf("+") > 0 Then
                ind3 = proposed.IndexOf("+")
                seli = CInt(proposed.Substring(0, CInt(ind3)))
                proposed = proposed.Substring(ind3 + 1)
                e.ProposedValue = proposed
                cval = e.ProposedValue
            End If

            ' When CheckBarCode passes, the space-stripped string is stored. barqty becomes the
            ' quantity unless a prefix already gave one.
            If ProgramRoutines.CheckBarCode(proposed, barqty) = True Then
                e.ProposedValue = proposed
                cval = e.ProposedValue
                If seli = 1 Then
                    seli = barqty
                End If
            End If

            ' 原物料編號 查詢資料庫
            thisbarcode2 = cval
            ' Backslashes and single quotes are doubled for the SQL literal, so O'K becomes O''K.
            sqlbarcode = Replace(Replace(thisbarcode2, "\", "\\"), "'", "''")
            seldt31.Clear()
            selsqlstr31 = "SELECT * FROM product where prd_code = '" & sqlbarcode & "' order by prd_code "
            Call opensqldbase(selsqlstr31, seldt31, seldbopenrst31)
            ' selmaxrow31 is the last row index, so -1 means no matching product and the entry is
            ' rejected.
            selmaxrow31 = seldt31.Rows.Count - 1
            If selmaxrow31 = -1 Then
                MsgBox("產品編號: " & cval & " 不存在", vbOKOnly, "產品不存在")
                e.ProposedValue = lastval
                lastvalerr = True
                Exit Sub
            End If
            EnterCellTxt = False
            ' update grid cell
            DataGrid1(crow, 0) = crow + 1   'set row num
            ' Product columns 3 and 6 are copied only when column 3 has a value; otherwise both
            ' cells are blank.
            If Not IsDBNull(seldt31.Rows(0).Item(3)) Then
                DataGrid1(crow, 2) = seldt31.Rows(0).Item(3)
                DataGrid1(crow, 3) = seldt31.Rows(0).Item(6)
            Else
                DataGrid1(crow, 2) = ""
                DataGrid1(crow, 3) = ""
            End If
            ' If row column 9 holds text, the handler stops after the description, leaving
            ' quantity, prices and stock as they are.
            If Not IsDBNull(e.Row(9)) Then
                If Not e.Row(9) = "" Then
                    Exit Sub
                End If
            End If
            ' The discount is cleared first. A nonzero product column 9 sets the price, with a
            ' nonzero column 11 as the discount. A nonzero column 10 then overrides the price and
            ' clears the discount, so 100, 5 and 80 give price 80 and no discount.
            DataGrid1(crow, 6) = System.DBNull.Value
            DataGrid1(crow, 4) = seli
            If Not IsDBNull(seldt31.Rows(0).Item(9)) Then   ' price1
                If Not (seldt31.Rows(0).Item(9)) = 0 Then
                    DataGrid1(crow, 5) = seldt31.Rows(0).Item(9)
                End If
                If Not IsDBNull(seldt31.Rows(0).Item(11)) Then
                    If Not seldt31.Rows(0).Item(11) = 0 Then
                        DataGrid1(crow, 6) = seldt31.Rows(0).Item(11)
                    End If
                End If
            End If
            If Not IsDBNull(seldt31.Rows(0).Item(10)) Then    ' price3
                If Not (seldt31.Rows(0).Item(10)) = 0 Then
                    DataGrid1(crow, 5) = seldt31.Rows(0).Item(10)
                    DataGrid1(crow, 6) = System.DBNull.Value
                End If
            End If

            ' Stock is read for this shop only, and column 4 is copied only when exactly one row
            ' comes back.
            seldt33.Clear()
            selsqlstr33 = "SELECT * FROM stock_qty where shop = '" & Init1.shopno & "' and prd_code = '" & sqlbarcode & "' order by shop, prd_code "
            Call opensqldbase(selsqlstr33, seldt33, seldbopenrst33)
            If seldt33.Rows.Count = 1 Then
                If Not IsDBNull(seldt33.Rows(0).Item(4)) Then
                    DataGrid1(crow, 8) = seldt33.Rows(0).Item(4)
                End If
            End If

            e.Row(9) = System.DBNull.Value
            e.Row(10) = System.DBNull.Value

            ' Clearing lastvalerr lets Column_Changed run calrowamt, and reopening the gate lets
            ' it proceed.
            lastvalerr = False
            EnterCellTxt = True

        End If

        ' A changed unit price (5) or discount % (6) needs the supervisor's password (passwd2);
        ' without it the old value is put back.
        If (ccol = 5 Or ccol = 6) And Val(e.ProposedValue & "") <> Val(lastval & "") Then
            ' Val compares the two values as numbers, so "10" and "10.0" do not prompt.
            ' pass2param(2) is "5" for price and "4" for discount. Slots 3 to 6 carry the product
            ' code, description, old value and new value, and passwdok2 must be True after the
            ' dialog for the change to stand.
            pass2param(2) = IIf(ccol = 5, "5", "4")
            pass2param(3) = e.Row(1) & ""
            pass2param(4) = e.Row(2) & ""
            pass2param(5) = lastval & ""
            pass2param(6) = e.ProposedValue & ""
            passwdok2 = False
            Dim passform As New passwd2
            passform.ShowDialog()
            If passwdok2 = False Then
                e.ProposedValue = lastval       'revert back
                lastvalerr = True
            End If
        End If

        ' These columns close the gate, so Column_Changed skips the row calculation for them.
        If (ccol = 0 Or ccol = 2 Or ccol = 3 Or ccol = 7) Then
            EnterCellTxt = False
        End If

        Exit Sub
' Reached only when debugon is False: the error is logged and the statement after the failing one
' runs.
ErrorHandler:
        Beep()
        writeerrlog(Me.Name, CStr(Err.Number) & " " & ErrorToString(Err.Number))
        Resume Next
    End Sub

    ''' <summary>
    ''' Runs after the value is stored. It proceeds only while EnterCellTxt is set, then closes the
    ''' gate and recalculates the row unless Column_Changing flagged lastvalerr. It also records the
    ''' current cell as lastrow and lastcol.
    ''' </summary>
    Private Sub myGridTable_Column_Changed(ByVal sender As Object, ByVal e As System.Data.DataColumnChangeEventArgs)

        If testPgmLogicOn = True Then testPgmLogic = testPgmLogic & "myGridTable_Column_Changed-"
        If debugon = True Then
            On Error GoTo 0
        Else
            On Error GoTo ErrorHandler
        End If


        crow = DataGrid1.CurrentCell.RowNumber
        ccol = e.Column.Ordinal
        ' get cell current value
        If Not IsDBNull(e.ProposedValue) Then
            cval = e.ProposedValue
        Else
            cval = System.DBNull.Value
        End If

        If testPgmLogicOn = True Then testPgmLogic = testPgmLogic & CStr(crow) & "," & CStr(ccol) & "," & cval & " | "
        If EnterCellTxt = False Then
            Exit Sub
        End If

        ' get cell last value
        If Not IsDBNull(e.Row(e.Column)) Then
            lastval = e.Row(e.Column)
        Else
            lastval = ""
        End If

        ' Closed before calrowamt, so any column event raised during the calculation returns at
        ' the check above.
        EnterCellTxt = False

        ' calculate
        If lastvalerr = False Then
            calrowamt(crow)
        End If

        lastrow = DataGrid1.CurrentCell.RowNumber
        lastcol = DataGrid1.CurrentCell.ColumnNumber

        lastval = cval
        Exit Sub
ErrorHandler:
        Beep()
        writeerrlog(Me.Name, CStr(Err.Number) & " " & ErrorToString(Err.Number))
        Resume Next
    End Sub

#Region "datagrid table changed"
    ''' <summary>
    ''' Row_Changing and the deleting handler only append to the trace text.
    ''' </summary>
    Private Sub myGridTable_Row_Changing(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs)
        If testPgmLogicOn = True Then testPgmLogic = testPgmLogic & "myGridTable_Row_Changing-" & e.Action.ToString & "," & e.Row.RowState.ToString & " | "
    End Sub
    Private Sub myGridTable_Row_Changed(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs)
        If testPgmLogicOn = True Then testPgmLogic = testPgmLogic & "myGridTable_Row_Changed-" & e.Action.ToString & "," & e.Row.RowState.ToString & " | "
        ' A newly added row asks for the totals to be recalculated and closes the cell gate.
        If e.Row.RowState.ToString = "Added" Then
            recaltotamt = True
            EnterCellTxt = False
        End If
    End Sub


    Private Sub myGridTable_Row_deleting(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs)
        If testPgmLogicOn = True Then testPgmLogic = testPgmLogic & "myGridTable_Row_deleting-" & CStr(DataGrid1.CurrentCell.RowNumber) & " | "
    End Sub

    Private Sub myGridTable_Row_deleted(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs)
        If testPgmLogicOn = True Then testPgmLogic = testPgmLogic & "myGridTable_Row_deleted-" & CStr(DataGrid1.CurrentCell.RowNumber) & " | "
        ' Every deletion also asks for the totals to be recalculated.
        recaltotamt = True
    End Sub
#End Region


End Class
