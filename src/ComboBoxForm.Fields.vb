' Builds the day-level break lines of a report and drives eight paired input fields, each a text
' box with a drop-down combo box at the same index (fields 4 and 5 have no combo swap). CurrLv1
' prints, and optionally writes to Excel, the day subtotal that ReiniLv1 started, and rolls it
' into the month totals that ReiniLv2 resets. Every control event handler first stores its index
' in the shared field texti and then calls one common routine, which reads texti to choose the
' control and behaviour. The flags textleave, ChoiceKey and UpDownkey carry state between events,
' so the order in which focus, key, text and selection events fire decides whether an entry is
' treated as finished or a list item as chosen.
Partial Public Class ComboBoxForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Closes one day group: it adds the day totals into the month totals, then prints a blank
    ''' line, a line with the saved date and both day totals joined by Delimiter1, and another blank
    ''' line. When toexcel is set, the same three strings go to worksheet 1, columns 1, 9 and 10.
    ''' ExcelRowIndex moves by two per call and the totals land on the first of those rows; starting
    ''' at 10, the cells go to row 11 and the index ends at 12.
    ''' </summary>
    Private Sub CurrLv1()  'currentrecord level 1 logic 


        ' These additions have to run before ReiniLv1 zeros the day totals, or that day's amounts
        ' never reach the month totals.
        MonthAmtTotal = MonthAmtTotal + DayAmtTotal
        MonthPlAmtTotal = MonthPlAmtTotal + DayPlAmtTotal


        prlineRtn("")
        ExcelRowIndex = ExcelRowIndex + 1

        ' SaveDate was set by ReiniLv1 from the row that opened this group. It is an empty string
        ' when that row's date was null, in which case only the FormatString padding is printed.
        TMPLINE2 = SaveDate
        TMPLINE2 = FormatString(TMPLINE2, "L99")
        ' TMPLINE1 collects the whole printed line while TMPLINE2 holds each piece in turn, so
        ' every piece is both appended to TMPLINE1 and, when toexcel is set, sent to Excel.
        TMPLINE1 = TMPLINE2

        If toexcel Then
            ' The cell receives the padded text, not a date value.
            xlObj.workbooks(1).worksheets(1).cells(ExcelRowIndex, 1).value = TMPLINE2
        End If


        TMPLINE2 = DayAmtTotal
        ' The total is converted with CDbl and grouped with two decimals, so 1234567.5 becomes
        ' "1,234,567.50" and 0 becomes "0.00", because the digit before the point is required.
        ' FormatString then applies its "R12" code.
        TMPLINE2 = Format(CDbl(TMPLINE2), "#,###,##0.00")
        TMPLINE2 = FormatString(TMPLINE2, "R12")

        TMPLINE1 = TMPLINE1 & Delimiter1 & TMPLINE2

        If toexcel Then
            xlObj.workbooks(1).worksheets(1).cells(ExcelRowIndex, 9).value = TMPLINE2
        End If

        ' The second total goes through the same conversion and formatting and lands in column 10.
        TMPLINE2 = DayPlAmtTotal
        TMPLINE2 = Format(CDbl(TMPLINE2), "#,###,##0.00")
        TMPLINE2 = FormatString(TMPLINE2, "R12")

        TMPLINE1 = TMPLINE1 & Delimiter1 & TMPLINE2

        If toexcel Then
            xlObj.workbooks(1).worksheets(1).cells(ExcelRowIndex, 10).value = TMPLINE2
        End If

        ' The line is printed only after all three pieces have been appended, so the date and both
        ' totals always come out on one line.
        prlineRtn(TMPLINE1)

        prlineRtn("")
        ExcelRowIndex = ExcelRowIndex + 1

    End Sub

    Private Sub ReiniLv5()  'reinitial level 5 subtotal

    End Sub

    Private Sub ReiniLv4()  'reinitial level 4 subtotal

    End Sub

    Private Sub ReiniLv3()  'reinitial level 3 subtotal

    End Sub

    ''' <summary>
    ''' Starts a new month group. It zeros the month totals and keeps CurrLv2Val with every slash
    ''' removed, so "AB/CD" is stored as "ABCD".
    ''' </summary>
    Private Sub ReiniLv2()  'reinitial level 2 subtotal

        MonthAmtTotal = 0
        MonthPlAmtTotal = 0
        SaveMonth = CurrLv2Val
        SaveMonth = SaveMonth.Replace("/", "")

    End Sub

    ''' <summary>
    ''' Starts a new day group. It zeros the day totals and records the date from column 2 of the
    ''' row at RowIndex in SaveDate, so RowIndex must already point at the first row of the new
    ''' group.
    ''' </summary>
    Private Sub ReiniLv1()  'reinitial level 1 subtotal
        Dim date1 As String

        date1 = ""

        DayAmtTotal = 0
        DayPlAmtTotal = 0

        ' The null check keeps CDate from being handed a DBNull; for a null date SaveDate stays
        ' empty.
        If Not IsDBNull(ReportTable.Rows(RowIndex).Item(2)) Then
            date1 = Formatdate2(CDate(ReportTable.Rows(RowIndex).Item(2)))
        End If

        SaveDate = date1

    End Sub

    ''' <summary>
    ''' Fields 0 to 3, 6 and 7 swap to their combo box. The text moves into the combo and the text
    ''' box is cleared and hidden. Fields 4 and 5 are date fields, so a double-click does nothing
    ''' there.
    ''' </summary>
    Private Sub TextBox_DoubleClick()
        Select Case texti
            Case 0, 1, 2, 3, 6, 7
                ComboBox(texti).Text = textbox(texti).Text
                textbox(texti).Text = ""
                ComboBox(texti).Visible = True
                textbox(texti).Visible = False
        End Select
    End Sub

    ''' <summary>
    ''' Clearing textleave means that arriving in a field never counts as a finished entry. The
    ''' status hint depends on the field: fields 0, 2 and 6 show the "*" hint, field 4 shows the "*"
    ''' hint plus the date pattern, field 5 shows only the date pattern, and fields 1, 3 and 7 clear
    ''' it.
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

    ''' <summary>
    ''' Key-down only passes the key name, as produced by KeyCode.ToString, on to keypress1s; the
    ''' field index is already in texti.
    ''' </summary>
    Private Sub TextBox_KeyDown(ByRef keypress2 As String)
        keypress1s(keypress2)
    End Sub

    ''' <summary>
    ''' Enter (13) sets textleave so the following LostFocus and TextChanged treat the entry as
    ''' finished. Callers suppress the character when keyascii comes back as 0, which is how
    ''' checknum4 can reject a key through the ByRef parameter.
    ''' </summary>
    Private Sub TextBox_KeyPress(ByRef keyascii As Short)
        If keyascii = 13 Then
            textleave = True
        End If
        ' For field 4, a "*" returns here and so skips checknum4, which lets the wildcard through
        ' a field that otherwise only passes what checknum4 allows. In field 0 the early exit
        ' changes nothing, because that field never reaches checknum4.
        Select Case texti
            Case 0
                If keyascii = Asc("*") Then Exit Sub
            Case 4
                If keyascii = Asc("*") Then Exit Sub
        End Select
        Select Case texti
            Case 4, 5
                checknum4(keyascii)
        End Select
    End Sub

    ''' <summary>
    ''' The caller cancels the Validating event when texterr comes back True. Empty text, and a "*"
    ''' in field 4, are accepted unchanged by the early exits.
    ''' </summary>
    Private Sub TextBox_Validating(ByRef texterr As Boolean)
        Dim date1 As Date
        Dim itemerr As Boolean
        Dim itemno As Integer
        Dim barcode As String

        texterr = False

        ' Setting textleave here means leaving a field through validation counts as a finished
        ' entry, so the LostFocus that follows runs the text-changed routine.
        textleave = True

        If IsDBNull(textbox(texti).Text) Then
            Exit Sub
        End If

        If textbox(texti).Text = "" Then
            Exit Sub
        End If

        Select Case texti
            Case 4
                If textbox(texti).Text = "*" Then
                    Exit Sub
                End If
        End Select


        ' For fields 0 and 1, the text is replaced with the barcode variable's value after
        ' ProgramRoutines.CheckBarCode returns True, and left as typed otherwise. Fields 4 and 5
        ' are parsed with Formatdate3 and rewritten with Formatdate2, the same layout the date
        ' pickers write.
        Select Case texti
            Case 0, 1
                barcode = textbox(texti).Text
                If ProgramRoutines.CheckBarCode(barcode, itemno) Then
                    textbox(texti).Text = barcode
                Else
                    Exit Sub
                End If
            Case 4, 5
                date1 = Formatdate3(textbox(texti).Text)
                textbox(texti).Text = Formatdate2(date1)
        End Select

    End Sub

    ''' <summary>
    ''' The text-changed routine runs on focus loss only when textleave was set by Enter, by
    ''' Validating or by a date picker. A plain tab-through with no validation leaves it alone.
    ''' </summary>
    Private Sub TextBox_LostFocus()
        If Not textleave Then
            Exit Sub
        End If
        TextBox_TextChanged()
    End Sub

    ''' <summary>
    ''' textleave is consumed here: resetting it to false keeps a second TextChanged or LostFocus
    ''' from handling the same entry twice.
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
    ''' Opening the list counts as making a choice, so ComboBox_Leave will copy the selected item
    ''' back to the text box.
    ''' </summary>
    Private Sub ComboBox_DropDown()
        ChoiceKey = True
    End Sub

    ''' <summary>
    ''' Refills the list from a query each time the combo gets focus. Fields 0 and 1 use query 1
    ''' with 15-wide codes, fields 2 and 3 use query 2, and fields 6 and 7 use query 3, both with
    ''' 10-wide codes. An empty result gives a max row of -1, so the loop adds nothing.
    ''' </summary>
    Private Sub ComboBox_GotFocus()
        Dim i As Integer
        Dim findbill As String
        Dim findbill1 As String

        Select Case texti
            Case 0, 1
                opensqldbase(selsqlstr1, seldt1, seldbopenrst1)
                selmaxrow1 = seldt1.Rows.Count - 1

                ComboBox(texti).Items.Clear()
                For i = 0 To selmaxrow1
                    ' Each item is column 0 padded by FormatString with "L15", followed by a space
                    ' and column 3 padded with "L40" when column 3 is not null. ComboBox_Leave
                    ' later cuts the first 15 characters back out as the code.
                    findbill = FormatString(seldt1.Rows(i).Item(0), "L15")
                    If Not IsDBNull(seldt1.Rows(i).Item(3)) Then
                        findbill1 = seldt1.Rows(i).Item(3)
                        findbill1 = FormatString(findbill1, "L40")
                        findbill = findbill & " " & findbill1
                    End If

                    ComboBox(texti).Items.Add(findbill)
                Next i
                ' ChoiceKey is reset after filling, so only what the user does afterwards marks a
                ' choice.
                ChoiceKey = False

            Case 2, 3
                opensqldbase(selsqlstr2, seldt2, seldbopenrst2)
                selmaxrow2 = seldt2.Rows.Count - 1

                ComboBox(texti).Items.Clear()
                For i = 0 To selmaxrow2
                    ' The "L10" width here has to match the Substring(0, 10) in ComboBox_Leave for
                    ' fields 2 and 3.
                    findbill = FormatString(seldt2.Rows(i).Item(0), "L10")
                    If Not IsDBNull(seldt2.Rows(i).Item(3)) Then
                        findbill1 = seldt2.Rows(i).Item(3)
                        findbill1 = FormatString(findbill1, "L40")
                        findbill = findbill & " " & findbill1
                    End If

                    ComboBox(texti).Items.Add(findbill)
                Next i
                ChoiceKey = False

            Case 6, 7
                opensqldbase(selsqlstr3, seldt3, seldbopenrst3)
                selmaxrow3 = seldt3.Rows.Count - 1

                ComboBox(texti).Items.Clear()
                For i = 0 To selmaxrow3
                    ' Fields 6 and 7 share the 10-wide layout, with the same match to Substring(0,
                    ' 10) in ComboBox_Leave.
                    findbill = FormatString(seldt3.Rows(i).Item(0), "L10")
                    If Not IsDBNull(seldt3.Rows(i).Item(3)) Then
                        findbill1 = seldt3.Rows(i).Item(3)
                        findbill1 = FormatString(findbill1, "L40")
                        findbill = findbill & " " & findbill1
                    End If

                    ComboBox(texti).Items.Add(findbill)
                Next i
                ChoiceKey = False

        End Select

    End Sub

    ''' <summary>
    ''' Up, Down, Prior and Next, the key names for the arrow and page keys, set UpDownkey so that
    ''' browsing the list does not trigger the automatic Tab in SelectedIndexChanged. Escape drops
    ''' the choice and clears both the text and the selection.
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
        If keypress2 = "Escape" Then
            ChoiceKey = False
            ComboBox(texti).Text = ""
            ComboBox(texti).SelectedIndex = -1
        End If
    End Sub

    ''' <summary>
    ''' Enter marks the current item as chosen before entertotab runs. The caller suppresses the key
    ''' if keyascii comes back as 0.
    ''' </summary>
    Private Sub ComboBox_KeyPress(ByRef keyascii As Short)
        If keyascii = 13 Then
            ChoiceKey = True
        End If
        entertotab(keyascii)
    End Sub

    ''' <summary>
    ''' Acts only when ChoiceKey is set. With no item selected, empty text swaps back to the text
    ''' box, while text that matches no item pulls focus back to the combo. Otherwise the item's
    ''' code prefix is trimmed into the text box and the combo is hidden. When ChoiceKey is false,
    ''' the combo stays visible.
    ''' </summary>
    Private Sub ComboBox_Leave()
        Dim stringa As String
        Dim itemerr As Boolean
        Dim itemno As Integer

        Select Case texti
            Case 0, 1
                If ChoiceKey Then
                    If ComboBox(texti).SelectedIndex = -1 Then
                        If ComboBox(texti).Text = "" Then
                            textbox(texti).Visible = True
                            ComboBox(texti).Visible = False
                        Else
                            ComboBox(texti).Focus()
                        End If
                        ' This exit also skips the clearing of ChoiceKey and status at the end, so
                        ' the choice flag stays set while focus is held on the combo.
                        Exit Sub
                    End If
                    stringa = ComboBox(texti).Items(ComboBox(texti).SelectedIndex)
                    ' The cut relies on the L15 padding from ComboBox_GotFocus giving every item
                    ' at least 15 characters; a shorter item string would make Substring throw.
                    stringa = stringa.Substring(0, 15)
                    ' textleave is cleared before the text box is written, so the TextChanged
                    ' raised by that write is not treated as a finished typed entry.
                    textleave = False
                    textbox(texti).Text = Trim(stringa)
                    textbox(texti).Visible = True
                    ComboBox(texti).Visible = False
                End If
            Case 2, 3
                If ChoiceKey Then
                    If ComboBox(texti).SelectedIndex = -1 Then
                        If ComboBox(texti).Text = "" Then
                            textbox(texti).Visible = True
                            ComboBox(texti).Visible = False
                        Else
                            ComboBox(texti).Focus()
                        End If
                        Exit Sub
                    End If
                    stringa = ComboBox(texti).Items(ComboBox(texti).SelectedIndex)
                    ' Fields 2 and 3 take the 10-character code prefix built with "L10" in
                    ' ComboBox_GotFocus.
                    stringa = stringa.Substring(0, 10)
                    textleave = False
                    textbox(texti).Text = Trim(stringa)
                    textbox(texti).Visible = True
                    ComboBox(texti).Visible = False
                End If
            Case 6, 7
                If ChoiceKey Then
                    If ComboBox(texti).SelectedIndex = -1 Then
                        If ComboBox(texti).Text = "" Then
                            textbox(texti).Visible = True
                            ComboBox(texti).Visible = False
                        Else
                            ComboBox(texti).Focus()
                        End If
                        Exit Sub
                    End If
                    stringa = ComboBox(texti).Items(ComboBox(texti).SelectedIndex)
                    ' Fields 6 and 7 also take a 10-character prefix, matching their "L10" list
                    ' items.
                    stringa = stringa.Substring(0, 10)
                    textleave = False
                    textbox(texti).Text = Trim(stringa)
                    textbox(texti).Visible = True
                    ComboBox(texti).Visible = False
                End If
        End Select

        ChoiceKey = False
        status.Text = ""
    End Sub

    ''' <summary>
    ''' Sends Tab only for a change made by clicking, typing or Enter, not by arrow or page keys.
    ''' UpDownkey is cleared every time, so it holds back just one change. Pressing Down moves the
    ''' selection without a Tab, while clicking an item after DropDown sends a Tab, which moves
    ''' focus and runs ComboBox_Leave.
    ''' </summary>
    Private Sub ComboBox_SelectedIndexChanged()
        If ChoiceKey And Not UpDownkey Then
            SendKeys.Send("{Tab}")
        End If
        UpDownkey = False
    End Sub

    ''' <summary>
    ''' Any text change, including typing, counts as a choice, so ComboBox_Leave checks the typed
    ''' text against the selection.
    ''' </summary>
    Private Sub ComboBox_TextChanged()
        ChoiceKey = True
    End Sub


    ''' <summary>
    ''' Key presses in the field-4 date picker are only passed to entertotab.
    ''' </summary>
    Private Sub DateTimePicker4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DateTimePicker4.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)
        entertotab(keyascii)
    End Sub

    ''' <summary>
    ''' Mirrors every change of the field-4 picker into text box 4, in the same Formatdate2 layout
    ''' that TextBox_Validating produces for typed dates.
    ''' </summary>
    Private Sub DateTimePicker4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker4.TextChanged
        Dim date1 As Date
        date1 = DateTimePicker4.Value
        FormatDate(date1)
        ' Set textleave before writing the textbox, so the TextChanged this write raises is
        ' treated as a finished entry. The date is written in Formatdate2's layout.
        textleave = True
        textbox(4).Text = Formatdate2(date1)
    End Sub

    Private Sub DateTimePicker5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DateTimePicker5.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)
        entertotab(keyascii)
    End Sub

    ''' <summary>
    ''' Mirrors the field-5 picker into text box 5. Because textleave is set before the write, the
    ''' resulting TextBox5_TextChanged consumes the flag as a finished entry.
    ''' </summary>
    Private Sub DateTimePicker5_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker5.TextChanged
        Dim date1 As Date
        date1 = DateTimePicker5.Value
        FormatDate(date1)
        textleave = True
        textbox(5).Text = Formatdate2(date1)
    End Sub

    ''' <summary>
    ''' texti must be set before the shared routine is called, because every shared routine reads it
    ''' to choose the control.
    ''' </summary>
    Private Sub TExtBox0_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox0.DoubleClick

        texti = 0
        TextBox_DoubleClick()

    End Sub

    ''' <summary>
    ''' Shows field 0's "*" hint and clears textleave.
    ''' </summary>
    Private Sub TextBox0_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox0.GotFocus

        texti = 0
        TextBox_GotFocus()

    End Sub

    Private Sub TextBox0_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox0.KeyDown

        texti = 0

        Dim keypress2 As String

        keypress2 = e.KeyCode.ToString
        TextBox_KeyDown(keypress2)

    End Sub

    ''' <summary>
    ''' If the shared routine sets keyascii to 0, Handled stops the character from reaching the text
    ''' box.
    ''' </summary>
    Private Sub TextBox0_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox0.KeyPress

        texti = 0

        Dim keyascii As Short = Asc(e.KeyChar)
        TextBox_KeyPress(keyascii)
        If keyascii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' texterr is a shared field passed ByRef. A True result cancels the focus change and selects
    ''' all of the text for retyping.
    ''' </summary>
    Private Sub TextBox0_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox0.Validating

        texti = 0

        TextBox_Validating(texterr)
        If texterr Then
            e.Cancel = True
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

    ''' <summary>
    ''' Double-clicking field 1 swaps it to its combo, which ComboBox_GotFocus fills from query 1.
    ''' </summary>
    Private Sub TExtBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.DoubleClick

        texti = 1
        TextBox_DoubleClick()

    End Sub

    Private Sub TextBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.GotFocus

        texti = 1
        TextBox_GotFocus()

    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown

        texti = 1

        Dim keypress2 As String

        keypress2 = e.KeyCode.ToString
        TextBox_KeyDown(keypress2)

    End Sub

    ''' <summary>
    ''' Field 1 has no "*" exception and no checknum4 filter, so every key reaches the box, and
    ''' Enter only sets textleave.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress

        texti = 1

        Dim keyascii As Short = Asc(e.KeyChar)
        TextBox_KeyPress(keyascii)
        If keyascii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Field 1 is checked with CheckBarCode in the shared routine, the same as field 0.
    ''' </summary>
    Private Sub TextBox1_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox1.Validating

        texti = 1

        TextBox_Validating(texterr)
        If texterr Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If

    End Sub

    Private Sub TextBox1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.LostFocus

        texti = 1
        TextBox_LostFocus()

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

        texti = 1
        TextBox_TextChanged()

    End Sub

    Private Sub TExtBox2_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.DoubleClick

        texti = 2
        TextBox_DoubleClick()

    End Sub

    Private Sub TextBox2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.GotFocus

        texti = 2
        TextBox_GotFocus()

    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown

        texti = 2

        Dim keypress2 As String

        keypress2 = e.KeyCode.ToString
        TextBox_KeyDown(keypress2)

    End Sub

    ''' <summary>
    ''' Field 2's characters pass through unfiltered; only Enter changes any state.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress

        texti = 2

        Dim keyascii As Short = Asc(e.KeyChar)
        TextBox_KeyPress(keyascii)
        If keyascii = 0 Then
            e.Handled = True
        End If

    End Sub

    Private Sub TextBox2_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox2.Validating

        texti = 2

        TextBox_Validating(texterr)
        If texterr Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If

    End Sub

    Private Sub TextBox2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.LostFocus

        texti = 2
        TextBox_LostFocus()

    End Sub

    ''' <summary>
    ''' Field 2's text changes run through the shared routine, which only consumes textleave.
    ''' </summary>
    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

        texti = 2
        TextBox_TextChanged()

    End Sub

    Private Sub TExtBox3_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.DoubleClick

        texti = 3
        TextBox_DoubleClick()

    End Sub

    Private Sub TextBox3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.GotFocus

        texti = 3
        TextBox_GotFocus()

    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown

        texti = 3

        Dim keypress2 As String

        keypress2 = e.KeyCode.ToString
        TextBox_KeyDown(keypress2)

    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress

        texti = 3

        Dim keyascii As Short = Asc(e.KeyChar)
        TextBox_KeyPress(keyascii)
        If keyascii = 0 Then
            e.Handled = True
        End If

    End Sub

    Private Sub TextBox3_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox3.Validating

        texti = 3

        TextBox_Validating(texterr)
        If texterr Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If

    End Sub

    Private Sub TextBox3_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.LostFocus

        texti = 3
        TextBox_LostFocus()

    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

        texti = 3
        TextBox_TextChanged()

    End Sub

    ''' <summary>
    ''' Field 4 is a date field, so double-clicking leaves it as a text box.
    ''' </summary>
    Private Sub TExtBox4_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.DoubleClick

        texti = 4
        TextBox_DoubleClick()

    End Sub

    Private Sub TextBox4_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.GotFocus

        texti = 4
        TextBox_GotFocus()

    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown

        texti = 4

        Dim keypress2 As String

        keypress2 = e.KeyCode.ToString
        TextBox_KeyDown(keypress2)

    End Sub

    ''' <summary>
    ''' In field 4, "*" skips checknum4, while every other key goes through it and is suppressed if
    ''' it comes back as 0.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress

        texti = 4

        Dim keyascii As Short = Asc(e.KeyChar)
        TextBox_KeyPress(keyascii)
        If keyascii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Field 4 accepts empty text or "*" as is; any other text is parsed by Formatdate3 and
    ''' rewritten in Formatdate2's layout.
    ''' </summary>
    Private Sub TextBox4_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox4.Validating

        texti = 4

        TextBox_Validating(texterr)
        If texterr Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If

    End Sub

    Private Sub TextBox4_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.LostFocus

        texti = 4
        TextBox_LostFocus()

    End Sub

    Private Sub TextBox4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged

        texti = 4
        TextBox_TextChanged()

    End Sub

    Private Sub TExtBox5_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.DoubleClick

        texti = 5
        TextBox_DoubleClick()

    End Sub

    Private Sub TextBox5_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.GotFocus

        texti = 5
        TextBox_GotFocus()

    End Sub

    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown

        texti = 5

        Dim keypress2 As String

        keypress2 = e.KeyCode.ToString
        TextBox_KeyDown(keypress2)

    End Sub

    ''' <summary>
    ''' Every key in field 5 goes through checknum4, because this date field has no wildcard
    ''' exception.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress

        texti = 5

        Dim keyascii As Short = Asc(e.KeyChar)
        TextBox_KeyPress(keyascii)
        If keyascii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Field 5's text, when not empty, is normalised to Formatdate2's date layout.
    ''' </summary>
    Private Sub TextBox5_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox5.Validating

        texti = 5

        TextBox_Validating(texterr)
        If texterr Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If

    End Sub

    Private Sub TextBox5_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.LostFocus

        texti = 5
        TextBox_LostFocus()

    End Sub

    Private Sub TextBox5_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.TextChanged

        texti = 5
        TextBox_TextChanged()

    End Sub

    ''' <summary>
    ''' Field 6 swaps to a combo that is filled from query 3 with 10-wide codes.
    ''' </summary>
    Private Sub TExtBox6_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.DoubleClick

        texti = 6
        TextBox_DoubleClick()

    End Sub

    Private Sub TextBox6_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.GotFocus

        texti = 6
        TextBox_GotFocus()

    End Sub

    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown

        texti = 6

        Dim keypress2 As String

        keypress2 = e.KeyCode.ToString
        TextBox_KeyDown(keypress2)

    End Sub

    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress

        texti = 6

        Dim keyascii As Short = Asc(e.KeyChar)
        TextBox_KeyPress(keyascii)
        If keyascii = 0 Then
            e.Handled = True
        End If

    End Sub

    Private Sub TextBox6_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox6.Validating

        texti = 6

        TextBox_Validating(texterr)
        If texterr Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If

    End Sub

    Private Sub TextBox6_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.LostFocus

        texti = 6
        TextBox_LostFocus()

    End Sub

    Private Sub TextBox6_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.TextChanged

        texti = 6
        TextBox_TextChanged()

    End Sub

    Private Sub TExtBox7_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.DoubleClick

        texti = 7
        TextBox_DoubleClick()

    End Sub

    ''' <summary>
    ''' Field 7 has no hint, so gaining focus clears the status text.
    ''' </summary>
    Private Sub TextBox7_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.GotFocus

        texti = 7
        TextBox_GotFocus()

    End Sub

    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown

        texti = 7

        Dim keypress2 As String

        keypress2 = e.KeyCode.ToString
        TextBox_KeyDown(keypress2)

    End Sub

    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress

        texti = 7

        Dim keyascii As Short = Asc(e.KeyChar)
        TextBox_KeyPress(keyascii)
        If keyascii = 0 Then
            e.Handled = True
        End If

    End Sub

    Private Sub TextBox7_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox7.Validating

        texti = 7

        TextBox_Validating(texterr)
        If texterr Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If

    End Sub

    Private Sub TextBox7_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.LostFocus

        texti = 7
        TextBox_LostFocus()

    End Sub

    Private Sub TextBox7_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.TextChanged

        texti = 7
        TextBox_TextChanged()

    End Sub

    ''' <summary>
    ''' Opening combo 0's list sets ChoiceKey, so leaving it copies the selection back into text box
    ''' 0.
    ''' </summary>
    Private Sub ComboBox0_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox0.DropDown

        texti = 0
        ComboBox_DropDown()

    End Sub

    Private Sub ComboBox0_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox0.GotFocus

        texti = 0
        ComboBox_GotFocus()

    End Sub

    ''' <summary>
    ''' Key names such as Up or Escape reach the shared combo routine as KeyCode strings.
    ''' </summary>
    Private Sub ComboBox0_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox0.KeyDown

        texti = 0

        Dim keypress2 As String

        keypress2 = e.KeyCode.ToString
        ComboBox_KeyDown(keypress2)

    End Sub

    Private Sub ComboBox0_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox0.KeyPress

        texti = 0

        Dim keyascii As Short = Asc(e.KeyChar)
        ComboBox_KeyPress(keyascii)
        If keyascii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Leaving combo 0 copies the 15-character code prefix into text box 0 when a choice was made.
    ''' </summary>
    Private Sub ComboBox0_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox0.Leave

        texti = 0
        ComboBox_Leave()

    End Sub

    ''' <summary>
    ''' texti is set first so the automatic Tab logic works on combo 0.
    ''' </summary>
    Private Sub ComboBox0_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox0.SelectedIndexChanged

        texti = 0
        ComboBox_SelectedIndexChanged()

    End Sub

    Private Sub ComboBox0_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox0.TextChanged

        texti = 0
        ComboBox_TextChanged()

    End Sub

    Private Sub ComboBox1_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.DropDown

        texti = 1
        ComboBox_DropDown()

    End Sub

    Private Sub ComboBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.GotFocus

        texti = 1
        ComboBox_GotFocus()

    End Sub

    Private Sub ComboBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox1.KeyDown

        texti = 1

        Dim keypress2 As String

        keypress2 = e.KeyCode.ToString
        ComboBox_KeyDown(keypress2)

    End Sub

    Private Sub ComboBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox1.KeyPress

        texti = 1

        Dim keyascii As Short = Asc(e.KeyChar)
        ComboBox_KeyPress(keyascii)
        If keyascii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Combo 1 uses the same 15-character prefix rule as combo 0.
    ''' </summary>
    Private Sub ComboBox1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.Leave

        texti = 1
        ComboBox_Leave()

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

        texti = 1
        ComboBox_SelectedIndexChanged()

    End Sub

    Private Sub ComboBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.TextChanged

        texti = 1
        ComboBox_TextChanged()

    End Sub

    Private Sub ComboBox2_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.DropDown

        texti = 2
        ComboBox_DropDown()

    End Sub

    ''' <summary>
    ''' Combo 2 reloads its list from query 2 every time it gets focus, discarding any earlier
    ''' items.
    ''' </summary>
    Private Sub ComboBox2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.GotFocus

        texti = 2
        ComboBox_GotFocus()

    End Sub

    Private Sub ComboBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox2.KeyDown

        texti = 2

        Dim keypress2 As String

        keypress2 = e.KeyCode.ToString
        ComboBox_KeyDown(keypress2)

    End Sub

    ''' <summary>
    ''' Enter in combo 2 marks a choice before entertotab runs; a keyascii returned as 0 suppresses
    ''' the key.
    ''' </summary>
    Private Sub ComboBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox2.KeyPress

        texti = 2

        Dim keyascii As Short = Asc(e.KeyChar)
        ComboBox_KeyPress(keyascii)
        If keyascii = 0 Then
            e.Handled = True
        End If

    End Sub

End Class
