' Produces a grouped profit-and-loss report from the rows of _reportTable, sending it to print1
' and, when toexcel is set, to the first worksheet of xlObj. Rpt_MainRtn drives a five-level
' control-break loop. Rpt_GetCurrRec builds break keys from each row's date, key changes close
' finished groups through the CurrLv routines and open new ones through the ReiniLv routines, and
' Rpt_DataProcess adds the row into the Day totals. The Curr/Save key pairs, _reportRowIndex,
' _excelRow, GetRecEOF and the totals are shared fields that carry state between these routines,
' so the calls must keep this order.
Partial Public Class DataEntryForm2
    Inherits Form

    Public Sub Rpt_MainRtn()
        ' All keys start empty, so the first row opens every group instead of closing one.
        CurrLv5Val = "" : CurrLv4Val = "" : CurrLv3Val = "" : CurrLv2Val = "" : CurrLv1Val = ""
        SaveLv5Val = "" : SaveLv4Val = "" : SaveLv3Val = "" : SaveLv2Val = "" : SaveLv1Val = ""
        ' GetRecEOF is checked after each step, and once it is True the loop stops before the next
        ' step; the final flush still runs.
        GetRecEOF = False
        Rpt_init()
        For _reportRowIndex = 0 To RecMax_i
            Rpt_GetCurrRec()
            If GetRecEOF Then Exit For
            ' Levels are tested outermost first, and a change at one level closes and restarts
            ' that level and every level inside it. Because CurrLv1Val begins with CurrLv2Val, any
            ' Lv2 change also changes Lv1, and the Lv2 branch handles both.
            If CurrLv5Val <> SaveLv5Val Then
                ' An empty saved key means no group of this level is open yet, so there is nothing
                ' to close.
                If SaveLv5Val = "" Then
                    ReiniLv5() : ReiniLv4() : ReiniLv3() : ReiniLv2() : ReiniLv1()
                Else
                    ' Groups are closed innermost first, so inner totals finish before the outer
                    ' groups that contain them; they are then reopened outermost first.
                    CurrLv1() : CurrLv2() : CurrLv3() : CurrLv4() : CurrLv5()
                    ReiniLv5() : ReiniLv4() : ReiniLv3() : ReiniLv2() : ReiniLv1()
                End If
                ' Inner keys are saved too, so the next row does not read a stale inner key as a
                ' second change.
                SaveLv5Val = CurrLv5Val : SaveLv4Val = CurrLv4Val : SaveLv3Val = CurrLv3Val : SaveLv2Val = CurrLv2Val : SaveLv1Val = CurrLv1Val
                If GetRecEOF Then Exit For
            ElseIf CurrLv4Val <> SaveLv4Val Then
                If SaveLv4Val = "" Then
                    ReiniLv4() : ReiniLv3() : ReiniLv2() : ReiniLv1()
                Else
                    CurrLv1() : CurrLv2() : CurrLv3() : CurrLv4()
                    ReiniLv4() : ReiniLv3() : ReiniLv2() : ReiniLv1()
                End If
                SaveLv4Val = CurrLv4Val : SaveLv3Val = CurrLv3Val : SaveLv2Val = CurrLv2Val : SaveLv1Val = CurrLv1Val
                If GetRecEOF Then Exit For
            ElseIf CurrLv3Val <> SaveLv3Val Then
                If SaveLv3Val = "" Then
                    ReiniLv3() : ReiniLv2() : ReiniLv1()
                Else
                    CurrLv1() : CurrLv2() : CurrLv3()
                    ReiniLv3() : ReiniLv2() : ReiniLv1()
                End If
                SaveLv3Val = CurrLv3Val : SaveLv2Val = CurrLv2Val : SaveLv1Val = CurrLv1Val
                If GetRecEOF Then Exit For
            ElseIf CurrLv2Val <> SaveLv2Val Then
                If SaveLv2Val = "" Then
                    ReiniLv2() : ReiniLv1()
                Else
                    CurrLv1() : CurrLv2()
                    ReiniLv2() : ReiniLv1()
                End If
                SaveLv2Val = CurrLv2Val : SaveLv1Val = CurrLv1Val
                If GetRecEOF Then Exit For
            ElseIf CurrLv1Val <> SaveLv1Val Then
                If SaveLv1Val = "" Then
                    ReiniLv1()
                Else
                    CurrLv1()
                    ReiniLv1()
                End If
                SaveLv1Val = CurrLv1Val
                If GetRecEOF Then Exit For
            End If

            ' The header is built on the first row only, after the branches above have opened its
            ' groups.
            If _reportRowIndex = 0 Then Rpt_HeaderRtn()
            If GetRecEOF Then Exit For
            Rpt_DataProcess()
            If GetRecEOF Then Exit For
        Next _reportRowIndex

        ' After the last row, the outermost level that still has a saved key is closed along with
        ' every level inside it. Clearing those keys keeps the later tests from closing the same
        ' groups twice. For example, with only the Lv1 and Lv2 keys set, only the Lv2 block runs,
        ' calling CurrLv1 and then CurrLv2.
        If SaveLv5Val <> "" Then
            CurrLv1() : CurrLv2() : CurrLv3() : CurrLv4() : CurrLv5()
            SaveLv1Val = "" : SaveLv2Val = "" : SaveLv3Val = "" : SaveLv4Val = "" : SaveLv5Val = ""
        End If
        If SaveLv4Val <> "" Then
            CurrLv1() : CurrLv2() : CurrLv3() : CurrLv4()
            SaveLv1Val = "" : SaveLv2Val = "" : SaveLv3Val = "" : SaveLv4Val = ""
        End If
        If SaveLv3Val <> "" Then
            CurrLv1() : CurrLv2() : CurrLv3()
            SaveLv1Val = "" : SaveLv2Val = "" : SaveLv3Val = ""
        End If
        If SaveLv2Val <> "" Then
            CurrLv1() : CurrLv2()
            SaveLv1Val = "" : SaveLv2Val = ""
        End If
        If SaveLv1Val <> "" Then
            CurrLv1()
            SaveLv1Val = ""
        End If

        Rpt_end()

        ' _excelRow is raised once here and again inside the toexcel block, so the closing text
        ' lands two rows below the last used Excel row.
        print1.prlineRtn("")
        _excelRow = _excelRow + 1
        TMPLINE1 = "End of Report"
        print1.CentreStr(TMPLINE1)
        If toexcel Then
            _excelRow += 1
            xlObj.workbooks(1).worksheets(1).cells(_excelRow, 1).value = TMPLINE1
        End If
        print1.prlineRtn(TMPLINE1)

    End Sub
    Private Sub Rpt_init()
        print1.printinit()
        ' Pages are 42 lines by 140 columns, and the grand totals are reset once per report.
        print1.linemax = 42
        print1.pagewidth = 140
        _quantityGrandTotal = 0 : AmtGtot = 0 : CostGtot = 0 : PLGtot = 0
    End Sub
    Private Sub Rpt_HeaderRtn()
        TMPLINE1 = coname1 : print1.CentreStr(TMPLINE1)
        TMPLINE1 = print1.FormatString(TMPLINE1, "L125")
        TMPLINE2 = Formatdate2(todate1)
        TMPLINE2 = "日期: " & TMPLINE2
        TMPLINE1 = TMPLINE1 & TMPLINE2
        print1.userhead(1) = TMPLINE1
        If toexcel Then
            xlObj.workbooks(1).worksheets(1).cells(1, 1).value = TMPLINE1
        End If

        TMPLINE1 = printpgmname : print1.CentreStr(TMPLINE1)
        ' The page-number token is added only for printed output, so the Excel copy gets the bare
        ' program name.
        If Not toexcel Then
            TMPLINE1 = print1.FormatString(TMPLINE1, "L125")
            TMPLINE2 = "頁數: &pnum"
            TMPLINE1 = TMPLINE1 & TMPLINE2
        End If
        print1.userhead(2) = TMPLINE1
        If toexcel Then
            xlObj.workbooks(1).worksheets(1).cells(2, 1).value = TMPLINE1
        End If
        print1.userhead(3) = " "

        TMPLINE2 = "日期" : TMPLINE2 = print1.FormatString(TMPLINE2, "L10")
        TMPLINE1 = TMPLINE2
        TMPLINE2 = "數量" : TMPLINE2 = print1.FormatString(TMPLINE2, "R7")
        TMPLINE1 = TMPLINE1 & " " & TMPLINE2
        TMPLINE2 = "成本" : TMPLINE2 = print1.FormatString(TMPLINE2, "R10")
        TMPLINE1 = TMPLINE1 & " " & TMPLINE2
        TMPLINE2 = "金額" : TMPLINE2 = print1.FormatString(TMPLINE2, "R12")
        TMPLINE1 = TMPLINE1 & " " & TMPLINE2
        TMPLINE2 = "盈虧" : TMPLINE2 = print1.FormatString(TMPLINE2, "R12")
        TMPLINE1 = TMPLINE1 & " " & TMPLINE2
        print1.userhead(4) = TMPLINE1
        If toexcel Then
            xlObj.workbooks(1).worksheets(1).cells(4, 1).value = "日期"
            xlObj.workbooks(1).worksheets(1).cells(4, 2).value = "數量"
            xlObj.workbooks(1).worksheets(1).cells(4, 3).value = "成本"
            xlObj.workbooks(1).worksheets(1).cells(4, 4).value = "金額"
            xlObj.workbooks(1).worksheets(1).cells(4, 5).value = "盈虧"
        End If
        TMPLINE1 = "---------- ------- ---------- ------------ ------------ "
        print1.userhead(5) = TMPLINE1
        print1.userheadrtn()
        ' _excelRow is left at the last header row, so data rows follow it.
        _excelRow = 5
    End Sub
    Private Sub Rpt_GetCurrRec()
        Dim xdt1 As String
        xdt1 = ""
        ' A null date leaves CurrLv2Val at the previous row's value and makes CurrLv1Val that
        ' value plus "*", so the row forms its own Lv1 group inside the previous Lv2 group.
        If Not IsDBNull(_reportTable.Rows(_reportRowIndex).Item(2)) Then
            xdt1 = Formatdate2(_reportTable.Rows(_reportRowIndex).Item(2))
            ' The Lv2 key is the first seven characters of the formatted date; a string shorter
            ' than seven characters makes Substring throw ArgumentOutOfRangeException.
            CurrLv2Val = xdt1.Substring(0, 7)
        End If
        CurrLv1Val = CurrLv2Val & "*" & xdt1

    End Sub
    Private Sub Rpt_DataProcess()
        ' Column 9 is summed into DayQty, column 11 into DayAmt and column 12 into DayCost; null
        ' cells are skipped.
        If Not IsDBNull(_reportTable.Rows(_reportRowIndex).Item(9)) Then
            DayQty = DayQty + _reportTable.Rows(_reportRowIndex).Item(9)
        End If

        If Not IsDBNull(_reportTable.Rows(_reportRowIndex).Item(12)) Then
            ' A null quantity is written back as 0 in the table itself, so later reads of this row
            ' see 0.
            If IsDBNull(_reportTable.Rows(_reportRowIndex).Item(9)) Then _reportTable.Rows(_reportRowIndex).Item(9) = 0
            ' With a non-zero quantity, column 12 is a per-unit cost and is multiplied out; with
            ' quantity 0 it is the whole cost. Quantity 3 at cost 2.5 adds 7.5, while quantity 0
            ' at cost 4 adds 4.
            If Not _reportTable.Rows(_reportRowIndex).Item(9) = 0 Then
                DayCost = DayCost + (_reportTable.Rows(_reportRowIndex).Item(12) * _reportTable.Rows(_reportRowIndex).Item(9))
            Else
                DayCost = DayCost + _reportTable.Rows(_reportRowIndex).Item(12)
            End If
        End If
        If Not IsDBNull(_reportTable.Rows(_reportRowIndex).Item(11)) Then
            DayAmt = DayAmt + _reportTable.Rows(_reportRowIndex).Item(11)
        End If

        Dim DayGP As Double = 0
        ' Nulls in all three columns become 0, so the profit arithmetic below never meets DBNull.
        If IsDBNull(_reportTable.Rows(_reportRowIndex).Item(9)) Then _reportTable.Rows(_reportRowIndex).Item(9) = 0
        If IsDBNull(_reportTable.Rows(_reportRowIndex).Item(11)) Then _reportTable.Rows(_reportRowIndex).Item(11) = 0
        If IsDBNull(_reportTable.Rows(_reportRowIndex).Item(12)) Then _reportTable.Rows(_reportRowIndex).Item(12) = 0

        ' Profit uses the same cost rule: amount 10, quantity 3 and cost 2.5 give 10 − 7.5 = 2.5,
        ' while quantity 0 and cost 4 give 6.
        If Not _reportTable.Rows(_reportRowIndex).Item(9) = 0 Then
            DayGP = _reportTable.Rows(_reportRowIndex).Item(11) - (_reportTable.Rows(_reportRowIndex).Item(12) * _reportTable.Rows(_reportRowIndex).Item(9))
        Else
            DayGP = _reportTable.Rows(_reportRowIndex).Item(11) - _reportTable.Rows(_reportRowIndex).Item(12)
        End If

        ' DayGP is local, so only the running DayPL keeps this row's profit.
        DayPL = DayPL + DayGP


    End Sub

End Class
