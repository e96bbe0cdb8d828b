' Produces a grouped sales report from the rows of ReportTable, sending it to the printer routines
' and, when toexcel is set, to the first worksheet of an Excel workbook. Rpt_MainRtn resets the
' group keys, calls Rpt_init, then reads one row at a time through Rpt_GetCurrRec and compares its
' keys with those of the previous row to detect a change of group. On each change it calls the
' CurrLv routines from level 1 upward, then the ReiniLv routines from the changed level downward,
' before the row goes to Rpt_DataProcess. The header is built once, on the first row, and groups
' still open after the last row are closed before the closing line is written.
Partial Public Class ComboBoxForm
    Inherits Form


    Public Sub Rpt_MainRtn()
        ' Blank keys mean "no group open yet", so the first row is detected by an empty saved key
        ' instead of by a separate flag.
        CurrLv5Val = ""
        CurrLv4Val = ""
        CurrLv3Val = ""
        CurrLv2Val = ""
        CurrLv1Val = ""
        SaveLv5Val = ""
        SaveLv4Val = ""
        SaveLv3Val = ""
        SaveLv2Val = ""
        SaveLv1Val = ""
        ' GetRecEOF is not set by Rpt_GetCurrRec; the loop tests it after every step so that any
        ' called routine that sets it stops the report at once.
        GetRecEOF = False

        Rpt_init()
        For RowIndex = 0 To RecMax_i
            Rpt_GetCurrRec()
            If GetRecEOF = True Then Exit For
            ' Only the highest changed level is handled, and that branch also closes every level
            ' below it, so the nested Else chain handles one break per row.
            If CurrLv5Val <> SaveLv5Val Then
                ' An empty saved key means no earlier group exists to close, so only the ReiniLv
                ' routines run.
                If SaveLv5Val = "" Then
                    ReiniLv5()
                    ReiniLv4()
                    ReiniLv3()
                    ReiniLv2()
                    ReiniLv1()
                Else
                    ' The CurrLv routines run lowest level first, so inner groups close before the
                    ' group that contains them.
                    CurrLv1()
                    CurrLv2()
                    CurrLv3()
                    CurrLv4()
                    CurrLv5()
                    ReiniLv5()
                    ReiniLv4()
                    ReiniLv3()
                    ReiniLv2()
                    ReiniLv1()
                End If
                ' Every saved key at or below the changed level is copied, so the next row
                ' compares against this row's full key set.
                SaveLv5Val = CurrLv5Val
                SaveLv4Val = CurrLv4Val
                SaveLv3Val = CurrLv3Val
                SaveLv2Val = CurrLv2Val
                SaveLv1Val = CurrLv1Val
                If GetRecEOF = True Then Exit For
            Else
                If CurrLv4Val <> SaveLv4Val Then
                    If SaveLv4Val = "" Then
                        ReiniLv4()
                        ReiniLv3()
                        ReiniLv2()
                        ReiniLv1()
                    Else
                        CurrLv1()
                        CurrLv2()
                        CurrLv3()
                        CurrLv4()
                        ReiniLv4()
                        ReiniLv3()
                        ReiniLv2()
                        ReiniLv1()
                    End If
                    SaveLv4Val = CurrLv4Val
                    SaveLv3Val = CurrLv3Val
                    SaveLv2Val = CurrLv2Val
                    SaveLv1Val = CurrLv1Val
                    If GetRecEOF = True Then Exit For
                Else
                    If CurrLv3Val <> SaveLv3Val Then
                        If SaveLv3Val = "" Then
                            ReiniLv3()
                            ReiniLv2()
                            ReiniLv1()
                        Else
                            CurrLv1()
                            CurrLv2()
                            CurrLv3()
                            ReiniLv3()
                            ReiniLv2()
                            ReiniLv1()
                        End If
                        SaveLv3Val = CurrLv3Val
                        SaveLv2Val = CurrLv2Val
                        SaveLv1Val = CurrLv1Val
                        If GetRecEOF = True Then Exit For
                    Else
                        If CurrLv2Val <> SaveLv2Val Then
                            If SaveLv2Val = "" Then
                                ReiniLv2()
                                ReiniLv1()
                            Else
                                CurrLv1()
                                CurrLv2()
                                ReiniLv2()
                                ReiniLv1()
                            End If
                            SaveLv2Val = CurrLv2Val
                            SaveLv1Val = CurrLv1Val
                            If GetRecEOF = True Then Exit For
                        Else
                            If CurrLv1Val <> SaveLv1Val Then
                                If SaveLv1Val = "" Then
                                    ReiniLv1()
                                Else
                                    CurrLv1()
                                    ReiniLv1()
                                End If
                                SaveLv1Val = CurrLv1Val
                                If GetRecEOF = True Then Exit For
                            End If
                        End If
                    End If
                End If
            End If
            ' The header runs after the first row's ReiniLv calls and before that row's data, so
            ' it is printed once before any data line.
            If RowIndex = 0 Then
                Rpt_HeaderRtn()
            End If
            If GetRecEOF = True Then Exit For
            Rpt_DataProcess()
            If GetRecEOF = True Then Exit For
        Next
        ' Closes the groups still open after the last row, starting at the highest level with a
        ' saved key. Each block blanks the saved keys it has closed, so lower blocks skip. For
        ' example, if only levels 2 and 1 are open, the level 2 block calls CurrLv1 and CurrLv2
        ' and clears both keys, and the level 1 block then does nothing.
        If SaveLv5Val <> "" Then
            CurrLv1()
            CurrLv2()
            CurrLv3()
            CurrLv4()
            CurrLv5()
            SaveLv1Val = ""
            SaveLv2Val = ""
            SaveLv3Val = ""
            SaveLv4Val = ""
            SaveLv5Val = ""
        End If

        If SaveLv4Val <> "" Then
            CurrLv1()
            CurrLv2()
            CurrLv3()
            CurrLv4()
            SaveLv1Val = ""
            SaveLv2Val = ""
            SaveLv3Val = ""
            SaveLv4Val = ""
        End If
        If SaveLv3Val <> "" Then
            CurrLv1()
            CurrLv2()
            CurrLv3()
            SaveLv1Val = ""
            SaveLv2Val = ""
            SaveLv3Val = ""
        End If
        If SaveLv2Val <> "" Then
            CurrLv1()
            CurrLv2()
            SaveLv1Val = ""
            SaveLv2Val = ""
        End If
        If SaveLv1Val <> "" Then
            CurrLv1()
            SaveLv1Val = ""
        End If
        Rpt_end()
        print1.prlineRtn("")
        ' Moves ExcelRowIndex past the blank line printed above, so the closing text leaves one
        ' empty sheet row.
        ExcelRowIndex = ExcelRowIndex + 1
        TMPLINE1 = "End of Report"
        print1.CentreStr(TMPLINE1)
        If toexcel = True Then
            ExcelRowIndex = ExcelRowIndex + 1
            xlObj.workbooks(1).worksheets(1).cells(ExcelRowIndex, 1).value = TMPLINE1
        End If
        print1.prlineRtn(TMPLINE1)
        Exit Sub
    End Sub
    ''' <summary>
    ''' Must run before the first row: it sets the page size and zeroes the two grand totals.
    ''' </summary>
    Private Sub Rpt_init()
        printinit()
        linemax = 42
        pagewidth = 140
        AmtGTotal = 0
        AmtPlGTotal = 0
        Exit Sub
    End Sub
    Private Sub Rpt_HeaderRtn()
        TMPLINE1 = coname1
        CentreStr(TMPLINE1)
        ' The title is padded to 125 characters so that the date label follows at the same column
        ' as the end of the column header line.
        TMPLINE1 = FormatString(TMPLINE1, "L125")
        TMPLINE2 = Formatdate2(todate1)
        TMPLINE2 = "日期: " & TMPLINE2
        TMPLINE1 &= TMPLINE2
        userhead(1) = TMPLINE1
        If toexcel = True Then
            xlObj.workbooks(1).worksheets(1).cells(1, 1).value = TMPLINE1
        End If

        TMPLINE1 = printpgmname
        CentreStr(TMPLINE1)
        ' In Excel mode the page label is left out, because a sheet cell does not need it.
        If toexcel = False Then
            TMPLINE1 = FormatString(TMPLINE1, "L125")
            ' "&pnum" is kept as literal text within the header string.
            TMPLINE2 = "頁數: &pnum"
            TMPLINE1 &= TMPLINE2
        End If
        userhead(2) = TMPLINE1
        If toexcel = True Then
            xlObj.workbooks(1).worksheets(1).cells(2, 1).value = TMPLINE1
        End If

        userhead(3) = " "
        TMPLINE2 = "日期"
        ' The widths 10, 10, 15, 10, 20, 7, 10, 10, 12 and 12, joined by single spaces, add up to
        ' 125 characters and match the dash groups of the rule line written to userhead(5).
        TMPLINE2 = FormatString(TMPLINE2, "L10")
        TMPLINE1 = TMPLINE2
        TMPLINE2 = "發票編號"
        TMPLINE2 = FormatString(TMPLINE2, "L10")
        TMPLINE1 &= " " & TMPLINE2
        TMPLINE2 = "貨品編號"
        TMPLINE2 = FormatString(TMPLINE2, "L15")
        TMPLINE1 &= " " & TMPLINE2
        TMPLINE2 = "品牌編號"
        TMPLINE2 = FormatString(TMPLINE2, "L10")
        TMPLINE1 &= " " & TMPLINE2
        TMPLINE2 = "貨品內容"
        TMPLINE2 = FormatString(TMPLINE2, "L20")
        TMPLINE1 &= " " & TMPLINE2
        TMPLINE2 = "數量"
        TMPLINE2 = FormatString(TMPLINE2, "R7")
        TMPLINE1 &= " " & TMPLINE2
        TMPLINE2 = "單價"
        TMPLINE2 = FormatString(TMPLINE2, "R10")
        TMPLINE1 &= " " & TMPLINE2
        TMPLINE2 = "成本"
        TMPLINE2 = FormatString(TMPLINE2, "R10")
        TMPLINE1 &= " " & TMPLINE2
        TMPLINE2 = "金額"
        TMPLINE2 = FormatString(TMPLINE2, "R12")
        TMPLINE1 &= " " & TMPLINE2
        TMPLINE2 = "盈虧"
        TMPLINE2 = FormatString(TMPLINE2, "R12")
        TMPLINE1 &= " " & TMPLINE2
        userhead(4) = TMPLINE1
        ' In Excel each title goes in its own cell of row 4, in the same order as the printed
        ' columns.
        If toexcel = True Then
            xlObj.workbooks(1).worksheets(1).cells(4, 1).value = "日期"
            xlObj.workbooks(1).worksheets(1).cells(4, 2).value = "發票編號"
            xlObj.workbooks(1).worksheets(1).cells(4, 3).value = "貨品編號"
            xlObj.workbooks(1).worksheets(1).cells(4, 4).value = "品牌編號"
            xlObj.workbooks(1).worksheets(1).cells(4, 5).value = "貨品內容"
            xlObj.workbooks(1).worksheets(1).cells(4, 6).value = "數量"
            xlObj.workbooks(1).worksheets(1).cells(4, 7).value = "單價"
            xlObj.workbooks(1).worksheets(1).cells(4, 8).value = "成本"
            xlObj.workbooks(1).worksheets(1).cells(4, 9).value = "金額"
            xlObj.workbooks(1).worksheets(1).cells(4, 10).value = "盈虧"
        End If
        TMPLINE1 = "---------- ---------- --------------- ---------- -------------------- ------- ---------- ---------- ------------ ------------"
        userhead(5) = TMPLINE1
        userheadrtn()
        ' Rows 1 to 5 belong to the header, so the Excel row counter starts from 5 after the
        ' header is written.
        ExcelRowIndex = 5
        Exit Sub
    End Sub
    Private Sub Rpt_GetCurrRec()
        Dim tmpinvdate As String = ""
        ' Column 2 holds the row's date. When it is null, tmpinvdate stays blank and CurrLv2Val
        ' keeps the previous row's value, so the row stays in the current level 2 group.
        If Not IsDBNull(ReportTable.Rows(RowIndex).Item(2)) Then
            tmpinvdate = Formatdate2(CDate(ReportTable.Rows(RowIndex).Item(2)))
            ' The level 2 key is the first seven characters of the formatted date. A formatted
            ' date shorter than seven characters makes Substring throw.
            CurrLv2Val = tmpinvdate.Substring(0, 7)
        End If
        ' The level 1 key joins the level 2 key, an asterisk and the full formatted date, so a
        ' level 1 group never spans two level 2 groups.
        CurrLv1Val = CurrLv2Val & "*" & tmpinvdate
    End Sub
End Class
