' Builds a fixed-width printed listing, and optionally an Excel sheet, from the rows of
' _dataTable, and handles input events for the indexed text boxes and combo boxes that hold the
' report criteria. Rpt_MainRtn drives the report: it walks rows by _reportIndex and runs a
' five-level control-break scheme that compares current level values against saved ones. It builds
' the headers on the first row and prints each row through Rpt_DataProcess, which sets GetRecEOF
' to stop the loop. Text goes through print1 and Excel output through xlObj, with
' _excelObjectIndex holding the last spreadsheet row written. The event handlers share texti to
' pick the active control, and the flags textleave, ChoiceKey and UpDownkey to coordinate focus,
' validation and list selection.
Partial Public Class DataEntryForm
    Inherits System.Windows.Forms.Form


    Public Sub Rpt_MainRtn()
        ' Current and saved level values start empty. An empty saved value means no group is open
        ' at that level, so the first change there only reinitialises and closes nothing.
        CurrLv5Val = "" : CurrLv4Val = "" : CurrLv3Val = "" : CurrLv2Val = "" : CurrLv1Val = ""
        SaveLv5Val = "" : SaveLv4Val = "" : SaveLv3Val = "" : SaveLv2Val = "" : SaveLv1Val = ""
        GetRecEOF = False
        Rpt_init()
        ' The loop bound is only a ceiling; the real stop is GetRecEOF. For example, with selmaxno
        ' = 3, rows 0, 1 and 2 print, and after row 2 the flag ends the loop.
        For _reportIndex = 0 To RecMax_i
            Rpt_GetCurrRec()
            If GetRecEOF = True Then Exit For
            ' The ElseIf chain checks from level 5 down, so only the highest changed level is
            ' handled; a change at an outer level closes and reinitialises every inner level too.
            If CurrLv5Val <> SaveLv5Val Then
                If SaveLv5Val = "" Then
                    ReiniLv5() : ReiniLv4() : ReiniLv3() : ReiniLv2() : ReiniLv1()
                Else
                    ' Closing runs from level 1 outward to the changed level, then reinitialising
                    ' runs from that level back down to level 1, so inner groups close before the
                    ' groups that contain them.
                    CurrLv1() : CurrLv2() : CurrLv3() : CurrLv4() : CurrLv5()
                    ReiniLv5() : ReiniLv4() : ReiniLv3() : ReiniLv2() : ReiniLv1()
                End If
                ' The changed level and every level below it are saved, so the next record
                ' compares against the group just opened.
                SaveLv5Val = CurrLv5Val : SaveLv4Val = CurrLv4Val : SaveLv3Val = CurrLv3Val : SaveLv2Val = CurrLv2Val : SaveLv1Val = CurrLv1Val
                If GetRecEOF = True Then Exit For
            ElseIf CurrLv4Val <> SaveLv4Val Then
                If SaveLv4Val = "" Then
                    ReiniLv4() : ReiniLv3() : ReiniLv2() : ReiniLv1()
                Else
                    CurrLv1() : CurrLv2() : CurrLv3() : CurrLv4()
                    ReiniLv4() : ReiniLv3() : ReiniLv2() : ReiniLv1()
                End If
                SaveLv4Val = CurrLv4Val : SaveLv3Val = CurrLv3Val : SaveLv2Val = CurrLv2Val : SaveLv1Val = CurrLv1Val
                If GetRecEOF = True Then Exit For
            ElseIf CurrLv3Val <> SaveLv3Val Then
                If SaveLv3Val = "" Then
                    ReiniLv3() : ReiniLv2() : ReiniLv1()
                Else
                    CurrLv1() : CurrLv2() : CurrLv3()
                    ReiniLv3() : ReiniLv2() : ReiniLv1()
                End If
                SaveLv3Val = CurrLv3Val : SaveLv2Val = CurrLv2Val : SaveLv1Val = CurrLv1Val
                If GetRecEOF = True Then Exit For
            ElseIf CurrLv2Val <> SaveLv2Val Then
                If SaveLv2Val = "" Then
                    ReiniLv2() : ReiniLv1()
                Else
                    CurrLv1() : CurrLv2()
                    ReiniLv2() : ReiniLv1()
                End If
                SaveLv2Val = CurrLv2Val : SaveLv1Val = CurrLv1Val
                If GetRecEOF = True Then Exit For
            ElseIf CurrLv1Val <> SaveLv1Val Then
                If SaveLv1Val = "" Then
                    ReiniLv1()
                Else
                    CurrLv1()
                    ReiniLv1()
                End If
                SaveLv1Val = CurrLv1Val
                If GetRecEOF = True Then Exit For
            End If
            ' Headers are built only for the first row, after break handling. Rpt_HeaderRtn sets
            ' _excelObjectIndex to 5, so the first data row lands in Excel row 6.
            If _reportIndex = 0 Then Rpt_HeaderRtn()
            If GetRecEOF = True Then Exit For
            Rpt_DataProcess()
            If GetRecEOF = True Then Exit For
        Next
        ' After the loop, any level still holding a saved value is closed. Each block clears the
        ' saved values it closed, so the checks below it find them empty and do not close the same
        ' levels again.
        If SaveLv5Val <> "" Then
            CurrLv1() : CurrLv2() : CurrLv3() : CurrLv4() : CurrLv5() : SaveLv1Val = "" : SaveLv2Val = "" : SaveLv3Val = "" : SaveLv4Val = "" : SaveLv5Val = ""
        End If
        If SaveLv4Val <> "" Then
            CurrLv1() : CurrLv2() : CurrLv3() : CurrLv4() : SaveLv1Val = "" : SaveLv2Val = "" : SaveLv3Val = "" : SaveLv4Val = ""
        End If
        If SaveLv3Val <> "" Then
            CurrLv1() : CurrLv2() : CurrLv3() : SaveLv1Val = "" : SaveLv2Val = "" : SaveLv3Val = ""
        End If
        If SaveLv2Val <> "" Then
            CurrLv1() : CurrLv2() : SaveLv1Val = "" : SaveLv2Val = ""
        End If
        If SaveLv1Val <> "" Then
            CurrLv1() : SaveLv1Val = ""
        End If
        Rpt_end()
        print1.prlineRtn("")
        ' This row is skipped, and the next increment happens before writing. If the last data row
        ' was 10, "End of Report" goes to row 12 and row 11 stays blank.
        _excelObjectIndex = _excelObjectIndex + 1
        TMPLINE1 = "End of Report"
        print1.CentreStr(TMPLINE1)
        If toexcel = True Then
            _excelObjectIndex = _excelObjectIndex + 1
            xlObj.workbooks(1).worksheets(1).cells(_excelObjectIndex, 1).value = TMPLINE1
        End If
        print1.prlineRtn(TMPLINE1)
    End Sub

    ''' <summary>
    ''' Resets print1 for a new run and sets its linemax to 60 before any header or detail line is
    ''' produced.
    ''' </summary>
    Private Sub Rpt_init()
        print1.printinit()
        print1.linemax = 60
    End Sub

    ''' <summary>
    ''' Fills print1.userhead(1) to (5): company name padded to 86 plus the date, program name, a
    ''' blank line, column titles and a dash ruler. Excel receives rows 1, 2 and 4 only.
    ''' </summary>
    Private Sub Rpt_HeaderRtn()
        TMPLINE1 = Init1.coname1
        print1.CentreStr(TMPLINE1)
        TMPLINE1 = print1.FormatString(TMPLINE1, "L86")
        TMPLINE2 = date1.Formatdate2(Init1.todate1)
        TMPLINE2 = "日期: " & TMPLINE2
        TMPLINE1 = TMPLINE1 & TMPLINE2
        print1.userhead(1) = TMPLINE1
        If toexcel = True Then
            xlObj.workbooks(1).worksheets(1).cells(1, 1).value = TMPLINE1
        End If
        TMPLINE1 = printpgmname
        print1.CentreStr(TMPLINE1)
        ' The "&pnum" page placeholder is appended only for text output, so the Excel cell holds
        ' just the program name.
        If toexcel = False Then
            TMPLINE1 = print1.FormatString(TMPLINE1, "L86")
            TMPLINE2 = "頁數: &pnum"
            TMPLINE1 = TMPLINE1 & TMPLINE2
        End If
        print1.userhead(2) = TMPLINE1
        If toexcel = True Then
            xlObj.workbooks(1).worksheets(1).cells(2, 1).value = TMPLINE1
        End If
        print1.userhead(3) = " "
        ' Column widths 15, 10, 20 and 12 match the widths Rpt_DataProcess uses and the dash
        ' groups in the ruler below.
        TMPLINE2 = "貨品編號"
        TMPLINE2 = print1.FormatString(TMPLINE2, "L15")
        TMPLINE1 = TMPLINE2
        TMPLINE2 = "品牌編號"
        TMPLINE2 = print1.FormatString(TMPLINE2, "L10")
        TMPLINE1 = TMPLINE1 & " " & TMPLINE2
        TMPLINE2 = "貨品內容"
        TMPLINE2 = print1.FormatString(TMPLINE2, "L20")
        TMPLINE1 = TMPLINE1 & " " & TMPLINE2
        ' selqty picks the last column: quantity when True and amount when False. Rpt_DataProcess
        ' uses the same flag to read field 3 or field 4.
        If selqty = True Then
            TMPLINE2 = "數量"
        Else
            TMPLINE2 = "金額"
        End If
        TMPLINE2 = print1.FormatString(TMPLINE2, "R12")
        TMPLINE1 = TMPLINE1 & " " & TMPLINE2
        print1.userhead(4) = TMPLINE1
        If toexcel = True Then
            xlObj.workbooks(1).worksheets(1).cells(4, 1).value = "貨品編號"
            xlObj.workbooks(1).worksheets(1).cells(4, 2).value = "品牌編號"
            xlObj.workbooks(1).worksheets(1).cells(4, 3).value = "貨品內容"
            If selqty = True Then
                xlObj.workbooks(1).worksheets(1).cells(4, 4).value = "數量"
            Else
                xlObj.workbooks(1).worksheets(1).cells(4, 4).value = "金額"
            End If
        End If
        TMPLINE1 = "--------------- ---------- -------------------- ------------"
        print1.userhead(5) = TMPLINE1
        print1.userheadrtn()
        _excelObjectIndex = 5
    End Sub


    Private Sub Rpt_GetCurrRec()

    End Sub

    ''' <summary>
    ''' Writes the row at _reportIndex. Fields 0 to 2 become text, with DBNull turned into an empty
    ''' string, and the last column is quantity or amount. Each value also goes to Excel row
    ''' _excelObjectIndex, columns 1 to 4.
    ''' </summary>
    Private Sub Rpt_DataProcess()
        Dim prtlin As String = ""

        _excelObjectIndex = _excelObjectIndex + 1
        If IsDBNull(_dataTable.Rows(_reportIndex)(0)) = False Then
            TMPLINE2 = _dataTable.Rows(_reportIndex)(0)
        Else
            TMPLINE2 = ""
        End If
        TMPLINE2 = print1.FormatString(TMPLINE2, "L15")
        TMPLINE1 = TMPLINE2
        If toexcel = True Then
            xlObj.workbooks(1).worksheets(1).cells(_excelObjectIndex, 1).value = TMPLINE2
        End If
        If IsDBNull(_dataTable.Rows(_reportIndex)(1)) = False Then
            TMPLINE2 = _dataTable.Rows(_reportIndex)(1)
        Else
            TMPLINE2 = ""
        End If
        TMPLINE2 = print1.FormatString(TMPLINE2, "L10")
        TMPLINE1 = TMPLINE1 & Delimiter1 & TMPLINE2
        If toexcel = True Then
            xlObj.workbooks(1).worksheets(1).cells(_excelObjectIndex, 2).value = TMPLINE2
        End If
        If IsDBNull(_dataTable.Rows(_reportIndex)(2)) = False Then
            TMPLINE2 = _dataTable.Rows(_reportIndex)(2)
        Else
            TMPLINE2 = ""
        End If
        ' The description is padded to 20 only for text output, so the Excel cell keeps the raw
        ' field value. The code and brand columns are padded in both outputs.
        If toexcel = False Then
            TMPLINE2 = print1.FormatString(TMPLINE2, "L20")
        End If
        TMPLINE1 = TMPLINE1 & Delimiter1 & TMPLINE2
        If toexcel = True Then
            xlObj.workbooks(1).worksheets(1).cells(_excelObjectIndex, 3).value = TMPLINE2
        End If
        ' "0" stays when the chosen numeric field is DBNull, so CDbl always gets a number string.
        ' Quantity 1234567 becomes "1,234,567", amount 1234.5 becomes "1,234.50", and zero becomes
        ' "0" or "0.00".
        TMPLINE2 = "0"
        If selqty = True Then
            If IsDBNull(_dataTable.Rows(_reportIndex)(3)) = False Then
                TMPLINE2 = _dataTable.Rows(_reportIndex)(3)
            End If
            TMPLINE2 = Format(CDbl(TMPLINE2), "#,###,##0")
        Else
            If IsDBNull(_dataTable.Rows(_reportIndex)(4)) = False Then
                TMPLINE2 = _dataTable.Rows(_reportIndex)(4)
            End If
            TMPLINE2 = Format(CDbl(TMPLINE2), "#,###,##0.00")
        End If
        TMPLINE2 = print1.FormatString(TMPLINE2, "R12")
        TMPLINE1 = TMPLINE1 & Delimiter1 & TMPLINE2
        If toexcel = True Then
            xlObj.workbooks(1).worksheets(1).cells(_excelObjectIndex, 4).value = TMPLINE2
        End If
        print1.prlineRtn(TMPLINE1)
        ' The check runs after the row is printed, so the row at the current index is always read
        ' and output before the loop is told to stop.
        If _reportIndex + 1 >= selmaxno Then
            GetRecEOF = True
        End If

    End Sub


    Private Sub Rpt_end()
    End Sub

    Private Sub CurrLv5()
    End Sub
    Private Sub CurrLv4()
    End Sub
    Private Sub CurrLv3()
    End Sub
    Private Sub CurrLv2()
    End Sub
    Private Sub CurrLv1()
    End Sub
    Private Sub ReiniLv5()
    End Sub
    Private Sub ReiniLv4()
    End Sub
    Private Sub ReiniLv3()
    End Sub
    Private Sub ReiniLv2()
    End Sub
    Private Sub ReiniLv1()
    End Sub

    ''' <summary>
    ''' Fields 0, 1, 2, 3, 8 and 9 swap their text box for a combo box that starts with the typed
    ''' text. These are the same indices whose lists ComboBox_GotFocus loads.
    ''' </summary>
    Private Sub TextBox_DoubleClick()
        Select Case texti
            Case 0, 1, 2, 3, 8, 9
                ComboBox(texti).Text = textbox(texti).Text
                textbox(texti).Text = ""
                ComboBox(texti).Visible = True
                textbox(texti).Visible = False
        End Select
    End Sub
    ''' <summary>
    ''' Clearing textleave stops LostFocus from running TextChanged until Enter or validation sets
    ''' it again. The status hint shows whether "*" means all, and the YY/MM/DD date form for fields
    ''' 4 and 5.
    ''' </summary>
    Private Sub TextBox_GotFocus()
        textleave = False
        Select Case texti
            Case 0, 2, 8
                status.Text = "*= 全部"
            Case 1, 3, 9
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
    ''' Enter (13) sets textleave. An asterisk (42) in field 0 or field 4 is let through unchecked;
    ''' otherwise keys in fields 4 and 5 go through Init1.checknum4.
    ''' </summary>
    Private Sub TextBox_KeyPress(ByRef keyascii As Short)
        If keyascii = 13 Then
            textleave = True
        End If
        If (texti = 0 And keyascii = 42) Then
        ElseIf (texti = 4 And keyascii = 42) Then
        Else
            Select Case texti
                Case 4, 5
                    Init1.checknum4(keyascii)
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Empty text, and "*" in field 4, are left as typed. Fields 0 and 1 are replaced only when
    ''' CheckBarCode returns True. Fields 4 and 5 are parsed by Formatdate3 and rewritten by
    ''' Formatdate2, so dates come back in one form.
    ''' </summary>
    Private Sub TextBox_Validating(ByRef texterr As Boolean)
        Dim tmpstr1 As String
        Dim tmpint1 As Integer
        Dim tmpdate1 As System.DateTime

        texterr = False
        textleave = True
        If IsDBNull(textbox(texti).Text) Then
            Exit Sub
        End If
        If textbox(texti).Text = "" Then Exit Sub
        If texti = 4 And textbox(texti).Text = "*" Then Exit Sub
        Select Case texti
            Case 0, 1
                tmpstr1 = textbox(texti).Text
                If ProgramRoutines.CheckBarCode(tmpstr1, tmpint1) = True Then
                    textbox(texti).Text = tmpstr1
                End If
            Case 4, 5
                tmpdate1 = date1.Formatdate3(textbox(texti).Text)
                textbox(texti).Text = date1.Formatdate2(tmpdate1)
        End Select
    End Sub

    ''' <summary>
    ''' TextBox_TextChanged runs only when textleave is set, and it clears the flag, so its work
    ''' happens once per Enter or validation.
    ''' </summary>
    Private Sub TextBox_LostFocus()
        If textleave = True Then
            TextBox_TextChanged()
        End If
    End Sub
    Private Sub TextBox_TextChanged()
        If textleave = True Then
            textleave = False
            Select Case texti
                Case 0
            End Select
        End If
    End Sub

    Private Sub ComboBox_DropDown()
        ChoiceKey = True
    End Sub
    ''' <summary>
    ''' The list is requeried on every focus. Fields 0 and 1 use selsqlstr1, fields 2 and 3
    ''' selsqlstr2, and fields 8 and 9 selsqlstr3. Each item is column 0 padded (15 for the first
    ''' set, 10 for the others), followed by column 3 padded to 40 when that column is not null.
    ''' </summary>
    Private Sub ComboBox_GotFocus()
        Dim i As Integer
        Dim tmpstr1 As String
        Dim tmpstr2 As String

        Select Case texti
            Case 0, 1
                Init1.opensqldbase(selsqlstr1, seldt1, seldbopenrst1)
                ' Count minus one gives -1 for an empty result, so the fill loop below does not
                ' run and the list stays cleared.
                selmaxrow1 = seldt1.Rows.Count - 1
                ComboBox(texti).Items.Clear()
                For i = 0 To selmaxrow1
                    tmpstr1 = print1.FormatString(seldt1.Rows(i)(0), "L15")
                    If IsDBNull(seldt1.Rows(i)(3)) = False Then
                        tmpstr2 = seldt1.Rows(i)(3)
                        tmpstr2 = print1.FormatString(tmpstr2, "L40")
                        tmpstr1 = tmpstr1 & " " & tmpstr2
                    End If
                    ComboBox(texti).Items.Add(tmpstr1)
                Next
                ChoiceKey = False
            Case 2, 3
                Init1.opensqldbase(selsqlstr2, seldt2, seldbopenrst2)
                selmaxrow2 = seldt2.Rows.Count - 1
                ComboBox(texti).Items.Clear()
                For i = 0 To selmaxrow2
                    tmpstr1 = print1.FormatString(seldt2.Rows(i)(0), "L10")
                    If IsDBNull(seldt2.Rows(i)(3)) = False Then
                        tmpstr2 = seldt2.Rows(i)(3)
                        tmpstr2 = print1.FormatString(tmpstr2, "L40")
                        tmpstr1 = tmpstr1 & " " & tmpstr2
                    End If
                    ComboBox(texti).Items.Add(tmpstr1)
                Next
                ChoiceKey = False
            Case 8, 9
                Init1.opensqldbase(selsqlstr3, seldt3, seldbopenrst3)
                selmaxrow3 = seldt3.Rows.Count - 1
                ComboBox(texti).Items.Clear()
                For i = 0 To selmaxrow3
                    tmpstr1 = print1.FormatString(seldt3.Rows(i)(0), "L10")
                    If IsDBNull(seldt3.Rows(i)(3)) = False Then
                        tmpstr2 = seldt3.Rows(i)(3)
                        tmpstr2 = print1.FormatString(tmpstr2, "L40")
                        tmpstr1 = tmpstr1 & " " & tmpstr2
                    End If
                    ComboBox(texti).Items.Add(tmpstr1)
                Next
                ChoiceKey = False
        End Select
    End Sub
    ''' <summary>
    ''' Navigation keys set UpDownkey. Escape clears ChoiceKey, the text and the selection, so no
    ''' item stays chosen.
    ''' </summary>
    Private Sub ComboBox_KeyDown(ByVal keypress2 As String)
        If keypress2 = "Up" Then UpDownkey = True
        If keypress2 = "Down" Then UpDownkey = True
        If keypress2 = "Prior" Then UpDownkey = True
        If keypress2 = "Next" Then UpDownkey = True
        If keypress2 = "Escape" Then
            ChoiceKey = False
            ComboBox(texti).Text = ""
            ComboBox(texti).SelectedIndex = -1
        End If
    End Sub
    ''' <summary>
    ''' Enter marks a choice as made, and every key code is then passed to Init1.entertotab.
    ''' </summary>
    Private Sub ComboBox_KeyPress(ByRef keyascii As Short)
        If keyascii = 13 Then
            ChoiceKey = True
        End If
        Init1.entertotab(keyascii)
    End Sub

End Class
