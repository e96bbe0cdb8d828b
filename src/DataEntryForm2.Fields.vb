' Writes a two-level (date and month) control-break report and handles input for a row of indexed
' criteria boxes. CurrLv1 prints one line per date and adds the day totals into the month totals.
' CurrLv2 prints the month subtotal and adds it into the grand totals. ReiniLv1 and ReiniLv2 reset
' the matching totals and capture the next break label. Each printed line also goes cell by cell
' to the first worksheet when toexcel is set, and per-control events store the control's index in
' texti before calling a shared routine.
Imports MySql.Data.MySqlClient
Imports System.Data.SqlTypes
Partial Public Class DataEntryForm2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Prints the month subtotal line and adds the month totals into the grand totals. The day
    ''' totals reach MonthQty and the other month totals only inside CurrLv1, so CurrLv1 must run
    ''' for a month's last date before this routine, or that day is missing from both the subtotal
    ''' and the grand total.
    ''' </summary>
    Private Sub CurrLv2()
        _quantityGrandTotal += MonthQty
        CostGtot += MonthCost
        AmtGtot += MonthAmt
        PLGtot += MonthPL
        ' _excelRow always points at the last row written. It advances once here for the subtotal
        ' row, because the dashed rule below is printed but never sent to the worksheet.
        _excelRow = _excelRow + 1
        ' The dash groups are 7, 10, 12 and 12 characters wide, the same widths as the R7, R10,
        ' R12 and R12 codes used for the four numbers below.
        TMPLINE1 = Space(11) + "------- ---------- ------------ ------------ "
        print1.prlineRtn(TMPLINE1)
        TMPLINE2 = SaveMonth
        TMPLINE2 = print1.FormatString(TMPLINE2, "L10")
        TMPLINE1 = TMPLINE2
        ' Each field is written to its worksheet cell as the padded text, not as a number, so the
        ' sheet receives the same characters as the printed line.
        If toexcel Then
            xlObj.workbooks(1).worksheets(1).cells(_excelRow, 1).value = TMPLINE2
        End If
        TMPLINE2 = MonthQty
        ' Worked example for cost: Format(1234.5, "###,##0.00") gives "1,234.50", and
        ' print1.FormatString then fits that into the R10 field.
        TMPLINE2 = Format(CDbl(TMPLINE2), "###,##0")
        TMPLINE2 = print1.FormatString(TMPLINE2, "R7")
        TMPLINE1 = TMPLINE1 + Delimiter1 + TMPLINE2
        If toexcel Then
            xlObj.workbooks(1).worksheets(1).cells(_excelRow, 2).value = TMPLINE2
        End If
        TMPLINE2 = MonthCost
        TMPLINE2 = Format(CDbl(TMPLINE2), "###,##0.00")
        TMPLINE2 = print1.FormatString(TMPLINE2, "R10")
        TMPLINE1 = TMPLINE1 + Delimiter1 + TMPLINE2
        If toexcel Then
            xlObj.workbooks(1).worksheets(1).cells(_excelRow, 3).value = TMPLINE2
        End If
        TMPLINE2 = MonthAmt
        TMPLINE2 = Format(CDbl(TMPLINE2), "#,###,##0.00")
        TMPLINE2 = print1.FormatString(TMPLINE2, "R12")
        TMPLINE1 = TMPLINE1 + Delimiter1 + TMPLINE2
        If toexcel Then
            xlObj.workbooks(1).worksheets(1).cells(_excelRow, 4).value = TMPLINE2
        End If
        TMPLINE2 = MonthPL
        TMPLINE2 = Format(CDbl(TMPLINE2), "#,###,##0.00")
        TMPLINE2 = print1.FormatString(TMPLINE2, "R12")
        TMPLINE1 = TMPLINE1 + Delimiter1 + TMPLINE2
        If toexcel Then
            xlObj.workbooks(1).worksheets(1).cells(_excelRow, 5).value = TMPLINE2
        End If
        print1.prlineRtn(TMPLINE1)
        print1.prlineRtn("")
        print1.prlineRtn("")
        ' Two blank printed lines follow the subtotal, and the row skips two more. This leaves a
        ' matching two-row gap in the worksheet before the next month's first date.
        _excelRow = _excelRow + 2
    End Sub
    ''' <summary>
    ''' Prints one detail line for the date held in SaveDate. It first adds the day totals into the
    ''' month totals, which is the only place that step happens.
    ''' </summary>
    Private Sub CurrLv1()

        MonthQty += DayQty
        MonthCost += DayCost
        MonthAmt += DayAmt
        MonthPL += DayPL
        ' The row is advanced before writing, so a detail line never overwrites the last row
        ' written by CurrLv2.
        _excelRow = _excelRow + 1
        TMPLINE2 = SaveDate
        TMPLINE2 = print1.FormatString(TMPLINE2, "L10")
        TMPLINE1 = TMPLINE2
        If toexcel Then
            xlObj.workbooks(1).worksheets(1).cells(_excelRow, 1).value = TMPLINE2
        End If
        TMPLINE2 = DayQty
        TMPLINE2 = Format(CDbl(TMPLINE2), "###,##0")
        TMPLINE2 = print1.FormatString(TMPLINE2, "R7")
        TMPLINE1 = TMPLINE1 + Delimiter1 + TMPLINE2
        If toexcel Then
            xlObj.workbooks(1).worksheets(1).cells(_excelRow, 2).value = TMPLINE2
        End If
        TMPLINE2 = DayCost
        TMPLINE2 = Format(CDbl(TMPLINE2), "###,##0.00")
        TMPLINE2 = print1.FormatString(TMPLINE2, "R10")
        TMPLINE1 = TMPLINE1 + Delimiter1 + TMPLINE2
        If toexcel Then
            xlObj.workbooks(1).worksheets(1).cells(_excelRow, 3).value = TMPLINE2
        End If
        TMPLINE2 = DayAmt
        TMPLINE2 = Format(CDbl(TMPLINE2), "#,###,##0.00")
        TMPLINE2 = print1.FormatString(TMPLINE2, "R12")
        TMPLINE1 = TMPLINE1 + Delimiter1 + TMPLINE2
        If toexcel Then
            xlObj.workbooks(1).worksheets(1).cells(_excelRow, 4).value = TMPLINE2
        End If
        TMPLINE2 = DayPL
        TMPLINE2 = Format(CDbl(TMPLINE2), "#,###,##0.00")
        TMPLINE2 = print1.FormatString(TMPLINE2, "R12")
        TMPLINE1 = TMPLINE1 + Delimiter1 + TMPLINE2
        If toexcel Then
            xlObj.workbooks(1).worksheets(1).cells(_excelRow, 5).value = TMPLINE2
        End If
        print1.prlineRtn(TMPLINE1)
    End Sub
    Private Sub ReiniLv5()
    End Sub
    Private Sub ReiniLv4()
    End Sub
    Private Sub ReiniLv3()
    End Sub
    ''' <summary>
    ''' Clears the month totals and takes the next month label from CurrLv2Val with every "/"
    ''' removed. For example, a value of "24/05" becomes "2405", and CurrLv2 prints that form.
    ''' </summary>
    Private Sub ReiniLv2()
        MonthQty = 0
        MonthAmt = 0
        MonthCost = 0
        MonthPL = 0
        SaveMonth = CurrLv2Val
        SaveMonth = SaveMonth.Replace("/", "")
    End Sub
    ''' <summary>
    ''' Clears the day totals and reads the next date label from column 2 of the current
    ''' _reportTable row. A null date gives an empty label, not an error.
    ''' </summary>
    Private Sub ReiniLv1()
        Dim hld As String
        hld = ""
        DayQty = 0
        DayAmt = 0
        DayCost = 0
        DayPL = 0
        ' _reportRowIndex must already point at the row that starts the new date, because only
        ' that row's date is read here.
        If Not IsDBNull(_reportTable.Rows(_reportRowIndex)(2)) Then
            hld = date1.Formatdate2(_reportTable.Rows(_reportRowIndex)(2))
        End If
        SaveDate = hld
    End Sub
    ''' <summary>
    ''' Swaps a text box for its combo box, carrying the typed text across. Only boxes 0 to 3, 6 and
    ''' 7 have combo lookups; the date boxes 4 and 5 do nothing on double-click.
    ''' </summary>
    Private Sub TextBox_DoubleClick()
        Select Case texti
            Case 0 To 3, 6, 7
                ComboBox(texti).Text = textbox(texti).Text
                textbox(texti).Text = ""
                ComboBox(texti).Visible = True
                textbox(texti).Visible = False
        End Select
    End Sub
    ''' <summary>
    ''' Resets textleave so a new edit starts unfinished. It also shows a hint in the status bar:
    ''' boxes 0, 2, 6 and 4 accept "*" for all, and boxes 4 and 5 take dates as YY/MM/DD.
    ''' </summary>
    Private Sub TextBox_GotFocus()
        textleave = False
        Select Case texti
            Case 0, 2, 6
                status.Text = "*= 全部"
            Case 1, 3, 7
                status.Text = ""
            Case 4
                status.Text = "*= 全部, 日期= YY/MM/DD"
            Case 5
                status.Text = "日期= YY/MM/DD"
        End Select
    End Sub
    Private Sub TextBox_KeyDown(ByRef keypress2 As String)
        Init1.keypress1s(keypress2)
    End Sub
    ''' <summary>
    ''' Enter (13) marks the entry as finished through textleave. keyascii is ByRef, so a filter
    ''' that sets it to 0 causes the caller to drop the keystroke.
    ''' </summary>
    Private Sub TextBox_KeyPress(ByRef keyascii As Short)
        If keyascii = 13 Then
            textleave = True
        End If
        ' "*" (42) is returned unfiltered on boxes 0 and 4, so the numeric filter for box 4 cannot
        ' reject the wildcard.
        If texti = 0 And keyascii = 42 Then
            Exit Sub
        End If
        If texti = 4 And keyascii = 42 Then
            Exit Sub
        End If
        Select Case texti
            Case 4, 5
                Init1.checknum4(keyascii)
        End Select
    End Sub
    ''' <summary>
    ''' Normalises the current box's text when focus leaves it. An empty entry, or "*" in box 4, is
    ''' accepted unchanged. Setting textleave here makes the following LostFocus treat the entry as
    ''' complete.
    ''' </summary>
    Private Sub TextBox_Validating(ByRef texterr As Boolean)
        Dim hldate As Date
        Dim hld As String
        Dim tiNdx As Integer
        texterr = False
        textleave = True
        If IsDBNull(textbox(texti).Text) Then
        Else
            If textbox(texti).Text = "" Then
                Exit Sub
            End If
            If texti = 4 And textbox(texti).Text = "*" Then
                Exit Sub
            End If
            Select Case texti
                Case 0 To 1
                    hld = textbox(texti).Text
                    ' CheckBarCode receives hld ByRef and may rewrite it. The box takes the
                    ' rewritten code only when the call returns True, so a failed check leaves the
                    ' typed text as it was.
                    If ProgramRoutines.CheckBarCode(hld, tiNdx) Then
                        textbox(texti).Text = hld
                    End If
                Case 4 To 5
                    ' The typed date is parsed by Formatdate3 and written back through
                    ' Formatdate2. Any accepted spelling therefore ends up in the single display
                    ' form that the picker handlers also produce.
                    hldate = date1.Formatdate3(textbox(texti).Text)
                    textbox(texti).Text = date1.Formatdate2(hldate)
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Runs the finished-entry step only when Enter or validation marked the entry complete. Simply
    ''' tabbing through an untouched box skips it.
    ''' </summary>
    Private Sub TextBox_LostFocus()
        If textleave Then
            TextBox_TextChanged()
        End If
    End Sub
    ''' <summary>
    ''' Consumes the textleave flag before acting. Any later text change then does nothing until
    ''' another Enter or validation raises the flag again.
    ''' </summary>
    Private Sub TextBox_TextChanged()
        If textleave Then
            textleave = False
            Select Case texti
                Case 0
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Opening the list counts as a choice, so a later Leave copies the selection back.
    ''' </summary>
    Private Sub ComboBox_DropDown()
        ChoiceKey = True
    End Sub
    ''' <summary>
    ''' Refills the list from the database each time the combo box gains focus. Each query pair
    ''' serves two boxes: 0–1, 2–3 and 6–7.
    ''' </summary>
    Private Sub ComboBox_GotFocus()
        Dim hldtext As String
        Dim tempstr As String
        Dim xj As Integer
        Select Case texti
            Case 0 To 1
                Init1.opensqldbase(selsqlstr1, seldt1, seldbopenrst1)
                selmaxrow1 = seldt1.Rows.Count - 1
                ComboBox(texti).Items.Clear()
                For xj = 0 To selmaxrow1
                    ' Each item is the key column fitted to 15 characters (10 for the other
                    ' groups), then a space and column 3 fitted to 40 when that column is not
                    ' null. ComboBox_Leave depends on this key width.
                    hldtext = print1.FormatString(seldt1.Rows(xj)(0), "L15")
                    If Not IsDBNull(seldt1.Rows(xj)(3)) Then
                        tempstr = seldt1.Rows(xj)(3)
                        tempstr = print1.FormatString(tempstr, "L40")
                        hldtext = hldtext + " " + tempstr
                    End If
                    ComboBox(texti).Items.Add(hldtext)
                Next
                ' A fresh list starts with no pending choice, so leaving without touching it keeps
                ' the combo box visible.
                ChoiceKey = False
            Case 2 To 3
                Init1.opensqldbase(selsqlstr2, seldt2, seldbopenrst2)
                selmaxrow2 = seldt2.Rows.Count - 1
                ComboBox(texti).Items.Clear()
                For xj = 0 To selmaxrow2
                    hldtext = print1.FormatString(seldt2.Rows(xj)(0), "L10")
                    If Not IsDBNull(seldt2.Rows(xj)(3)) Then
                        tempstr = seldt2.Rows(xj)(3)
                        tempstr = print1.FormatString(tempstr, "L40")
                        hldtext = hldtext + " " + tempstr
                    End If
                    ComboBox(texti).Items.Add(hldtext)
                Next
                ChoiceKey = False
            Case 6 To 7
                Init1.opensqldbase(selsqlstr3, seldt3, seldbopenrst3)
                selmaxrow3 = seldt3.Rows.Count - 1
                ComboBox(texti).Items.Clear()
                For xj = 0 To selmaxrow3
                    hldtext = print1.FormatString(seldt3.Rows(xj)(0), "L10")
                    If Not IsDBNull(seldt3.Rows(xj)(3)) Then
                        tempstr = seldt3.Rows(xj)(3)
                        tempstr = print1.FormatString(tempstr, "L40")
                        hldtext = hldtext + " " + tempstr
                    End If
                    ComboBox(texti).Items.Add(hldtext)
                Next
                ChoiceKey = False
        End Select
    End Sub
    ''' <summary>
    ''' Up, Down, Prior and Next only scroll the list. Setting UpDownkey stops SelectedIndexChanged
    ''' from sending Tab on every step.
    ''' </summary>
    Private Sub ComboBox_KeyDown(ByVal keypress2 As String)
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
        ' Escape cancels the pending choice and clears both the text and the selection.
        If keypress2 = "Escape" Then
            ChoiceKey = False
            ComboBox(texti).Text = ""
            ComboBox(texti).SelectedIndex = -1
        End If
    End Sub
    ''' <summary>
    ''' Enter confirms the choice, and Init1.entertotab receives the key code ByRef as the
    ''' date-picker handlers also use it.
    ''' </summary>
    Private Sub ComboBox_KeyPress(ByRef keyascii As Short)
        If keyascii = 13 Then
            ChoiceKey = True
        End If
        Init1.entertotab(keyascii)
    End Sub
    ''' <summary>
    ''' Copies a confirmed choice back into the text box and shows the box again. When ChoiceKey is
    ''' False, nothing is copied and the combo box stays visible.
    ''' </summary>
    Private Sub ComboBox_Leave()
        Dim hldtext As String
        Select Case texti
            Case 0 To 1
                If ChoiceKey Then
                    ' With nothing selected, an empty combo box falls back to the text box. Typed
                    ' text that matches no item sends focus back into the combo box, so the user
                    ' cannot leave with an unmatched entry.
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
                        ' Only the leading key field is kept. For example, an item starting "A123"
                        ' padded to 15 characters and followed by a description becomes "A123"
                        ' after Substring(0, 15) and Trim.
                        hldtext = ComboBox(texti).Items(ComboBox(texti).SelectedIndex)
                        hldtext = hldtext.Substring(0, 15)
                        ' textleave is cleared before the key is written, so the text change from
                        ' this assignment is not treated as a finished entry.
                        textleave = False
                        textbox(texti).Text = Trim(hldtext)
                        textbox(texti).Visible = True
                        ComboBox(texti).Visible = False
                    End If
                End If
            Case 2 To 3
                If ChoiceKey Then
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
                        hldtext = ComboBox(texti).Items(ComboBox(texti).SelectedIndex)
                        hldtext = hldtext.Substring(0, 10)
                        textleave = False
                        textbox(texti).Text = Trim(hldtext)
                        textbox(texti).Visible = True
                        ComboBox(texti).Visible = False
                    End If
                End If
            Case 6 To 7
                If ChoiceKey Then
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
                        hldtext = ComboBox(texti).Items(ComboBox(texti).SelectedIndex)
                        hldtext = hldtext.Substring(0, 10)
                        textleave = False
                        textbox(texti).Text = Trim(hldtext)
                        textbox(texti).Visible = True
                        ComboBox(texti).Visible = False
                    End If
                End If
        End Select
        ' The choice is consumed and the status hint from TextBox_GotFocus is cleared on every
        ' exit path that reaches here.
        ChoiceKey = False
        status.Text = ""
    End Sub
    ''' <summary>
    ''' A confirmed choice made by click or Enter moves focus on with a Tab, which then triggers
    ''' ComboBox_Leave. UpDownkey is reset after each change, so each scroll key suppresses only one
    ''' change.
    ''' </summary>
    Private Sub ComboBox_SelectedIndexChanged()
        If ChoiceKey And UpDownkey = False Then
            SendKeys.Send("{Tab}")
        End If
        UpDownkey = False
    End Sub
    ''' <summary>
    ''' Typing in the combo box counts as a pending choice, so ComboBox_Leave validates the typed
    ''' text.
    ''' </summary>
    Private Sub ComboBox_TextChanged()
        ChoiceKey = True
    End Sub
    Private Sub DateTimePicker4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DateTimePicker4.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        Init1.entertotab(keyascii)
    End Sub
    ''' <summary>
    ''' Mirrors the picked date into box 4 in the Formatdate2 form. textleave is set before the
    ''' write, so TextBox_TextChanged treats the new text as a finished entry.
    ''' </summary>
    Private Sub DateTimePicker4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker4.TextChanged
        Dim hldate As Date
        hldate = DateTimePicker4.Value
        date1.FormatDate(hldate)
        textleave = True
        textbox(4).Text = date1.Formatdate2(hldate)
    End Sub

    Private Sub DateTimePicker5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DateTimePicker5.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        Init1.entertotab(keyascii)
    End Sub
    Private Sub DateTimePicker5_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker5.TextChanged
        Dim hldate As Date
        hldate = DateTimePicker5.Value
        date1.FormatDate(hldate)
        textleave = True
        textbox(5).Text = date1.Formatdate2(hldate)
    End Sub
    ''' <summary>
    ''' Each per-control handler sets texti first, because every shared routine indexes textbox and
    ''' ComboBox through it.
    ''' </summary>
    Private Sub TExtBox0_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox0.DoubleClick
        texti = 0
        TextBox_DoubleClick()
    End Sub
    Private Sub TextBox0_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox0.GotFocus
        texti = 0
        TextBox_GotFocus()
    End Sub
    Private Sub TextBox0_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox0.KeyDown
        texti = 0
        TextBox_KeyDown(e.KeyCode.ToString)
    End Sub
    Private Sub TextBox0_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox0.KeyPress
        texti = 0
        ' The character is converted to its code and passed ByRef. A code set to 0 by
        ' TextBox_KeyPress marks the key as handled, so it never reaches the box.
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        TextBox_KeyPress(keyascii)
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox0_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox0.Validating
        texti = 0
        TextBox_Validating(texterr)
        If texterr Then
            ' When texterr is set, cancelling keeps focus in box 0, and selecting all of its text
            ' lets the user retype the entry directly.
            e.Cancel = True 'to reject the focus change
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub
    Private Sub TextBox0_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox0.LostFocus
        texti = 0
        TextBox_LostFocus()
    End Sub
    Private Sub TextBox0_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox0.TextChanged
        texti = 0
        TextBox_TextChanged()
    End Sub

    Private Sub TExtBox1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.DoubleClick
        texti = 1
        TextBox_DoubleClick()
    End Sub
    Private Sub TextBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.GotFocus
        texti = 1
        TextBox_GotFocus()
    End Sub
    Private Sub TextBox1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        texti = 1
        TextBox_KeyDown(e.KeyCode.ToString)
    End Sub

End Class
