' Writes the grand-total section at the end of a report, sending each text line through prlineRtn
' and, when toexcel is set, also filling cells on the first worksheet of the open Excel workbook.
' It reads the running totals (_quantityGrandTotal, CostGtot, AmtGtot, PLGtot) and the shared row
' cursor _excelRow, which earlier report routines must have advanced before this runs. After the
' totals line, the Excel-only part lays out a monthly expense block and formulas that subtract it
' from gross profit.
Imports MySql.Data.MySQLClient
Imports System.Drawing.Printing 'for PrintDocument
Partial Public Class DataEntryForm2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds one totals line: a label padded with "L10", then quantity, cost, amount and profit,
    ''' each formatted with thousands separators, padded and joined with Delimiter1. Each piece also
    ''' goes into columns 1 to 5 of the current Excel row.
    ''' </summary>
    Private Sub Rpt_end()
        ' Leaves one empty worksheet row between the detail rows and the totals.
        _excelRow += 1
        TMPLINE1 = Space(11) & "------- ---------- ------------ ------------ "
        prlineRtn(TMPLINE1)

        TMPLINE2 = "總數"
        TMPLINE2 = FormatString(TMPLINE2, "L10")
        TMPLINE1 = TMPLINE2
        If toexcel Then
            xlObj.workbooks(1).worksheets(1).cells(_excelRow, 1).value = TMPLINE2
        End If
        ' Each total is turned into text and back to Double so Format can apply the numeric
        ' pattern; quantity gets no decimals and the money columns get two.
        TMPLINE2 = CStr(_quantityGrandTotal)
        TMPLINE2 = Format(CDbl(TMPLINE2), "###,##0")
        TMPLINE2 = FormatString(TMPLINE2, "R7")
        TMPLINE1 = TMPLINE1 & Delimiter1 & TMPLINE2
        If toexcel Then
            xlObj.workbooks(1).worksheets(1).cells(_excelRow, 2).value = TMPLINE2
        End If

        TMPLINE2 = CStr(CostGtot)
        TMPLINE2 = Format(CDbl(TMPLINE2), "###,##0.00")
        TMPLINE2 = FormatString(TMPLINE2, "R10")
        TMPLINE1 = TMPLINE1 & Delimiter1 & TMPLINE2
        If toexcel Then
            xlObj.workbooks(1).worksheets(1).cells(_excelRow, 3).value = TMPLINE2
        End If

        TMPLINE2 = CStr(AmtGtot)
        TMPLINE2 = Format(CDbl(TMPLINE2), "#,###,##0.00")
        TMPLINE2 = FormatString(TMPLINE2, "R12")
        TMPLINE1 = TMPLINE1 & Delimiter1 & TMPLINE2
        If toexcel Then
            xlObj.workbooks(1).worksheets(1).cells(_excelRow, 4).value = TMPLINE2
        End If

        TMPLINE2 = CStr(PLGtot)
        TMPLINE2 = Format(CDbl(TMPLINE2), "#,###,##0.00")
        TMPLINE2 = FormatString(TMPLINE2, "R12")
        TMPLINE1 = TMPLINE1 & Delimiter1 & TMPLINE2
        If toexcel Then
            xlObj.workbooks(1).worksheets(1).cells(_excelRow, 5).value = TMPLINE2
        End If
        prlineRtn(TMPLINE1)


        prlineRtn("")
        If toexcel Then
            Dim ProfitCell, ExpenseCell, SumCell1, SumCell2 As String
            _excelRow += 2
            TMPLINE2 = "本月毛利"
            xlObj.workbooks(1).worksheets(1).cells(_excelRow, 1).value = TMPLINE2
            TMPLINE2 = CStr(PLGtot)
            TMPLINE2 = Format(CDbl(TMPLINE2), "#,###,##0.00")
            TMPLINE2 = FormatString(TMPLINE2, "R12")
            xlObj.workbooks(1).worksheets(1).cells(_excelRow, 5).value = TMPLINE2
            ' Keeps the column E address of the gross-profit row so the final formula can refer to
            ' it.
            ProfitCell = "E" & CStr(_excelRow)

            _excelRow += 2
            TMPLINE2 = "減 : 每月支出"
            xlObj.workbooks(1).worksheets(1).cells(_excelRow, 1).value = TMPLINE2

            _excelRow += 2
            TMPLINE2 = "租金"
            xlObj.workbooks(1).worksheets(1).cells(_excelRow, 2).value = TMPLINE2
            TMPLINE2 = CStr(0)
            xlObj.workbooks(1).worksheets(1).cells(_excelRow, 4).value = TMPLINE2
            ' The rent row is the top of the expense sum range.
            SumCell1 = "D" & CStr(_excelRow)

            _excelRow += 1
            TMPLINE2 = "薪金"
            xlObj.workbooks(1).worksheets(1).cells(_excelRow, 2).value = TMPLINE2
            TMPLINE2 = CStr(0)
            xlObj.workbooks(1).worksheets(1).cells(_excelRow, 4).value = TMPLINE2

            _excelRow += 1
            TMPLINE2 = "管理費"
            xlObj.workbooks(1).worksheets(1).cells(_excelRow, 2).value = TMPLINE2
            TMPLINE2 = CStr(0)
            xlObj.workbooks(1).worksheets(1).cells(_excelRow, 4).value = TMPLINE2

            _excelRow += 1
            TMPLINE2 = "水電費"
            xlObj.workbooks(1).worksheets(1).cells(_excelRow, 2).value = TMPLINE2
            TMPLINE2 = CStr(0)
            xlObj.workbooks(1).worksheets(1).cells(_excelRow, 4).value = TMPLINE2

            _excelRow += 1
            TMPLINE2 = "電話費"
            xlObj.workbooks(1).worksheets(1).cells(_excelRow, 2).value = TMPLINE2
            TMPLINE2 = CStr(0)
            xlObj.workbooks(1).worksheets(1).cells(_excelRow, 4).value = TMPLINE2

            ' The ten-row jump leaves nine empty rows below the phone row inside the summed range.
            ' For example, if gross profit is on row 16, rent lands on row 20, the expense total
            ' on row 34, and the formula sums D20..D33.
            _excelRow += 10
            TMPLINE2 = "本月支出"
            xlObj.workbooks(1).worksheets(1).cells(_excelRow, 1).value = TMPLINE2
            SumCell2 = "D" & CStr(_excelRow - 1)
            TMPLINE2 = "=sum(" & SumCell1 & ".." & SumCell2 & ")"
            xlObj.workbooks(1).worksheets(1).cells(_excelRow, 5).value = TMPLINE2
            ExpenseCell = "E" & CStr(_excelRow)
            _excelRow += 1
            TMPLINE2 = "本月盈虧"
            xlObj.workbooks(1).worksheets(1).cells(_excelRow, 1).value = TMPLINE2
            ' Subtracts the expense total from gross profit; with the rows above this gives
            ' =+E16-E34.
            TMPLINE2 = "=+" & ProfitCell & "-" & ExpenseCell
            xlObj.workbooks(1).worksheets(1).cells(_excelRow, 5).value = TMPLINE2
        End If
    End Sub
    Private Sub CurrLv5()
    End Sub

    Private Sub CurrLv4()
    End Sub

    Private Sub CurrLv3()
    End Sub


End Class
