' Builds the text lines of a sales-and-profit report and, when toexcel is set, the matching
' worksheet cells. Rpt_DataProcess turns the current ReportTable row into one detail line, CurrLv2
' prints a month subtotal and adds it into the grand totals, and Rpt_end prints those grand
' totals. All three share ExcelRowIndex and advance it before writing, so sheet rows follow the
' printed lines. Each field is formatted into TMPLINE2, appended to TMPLINE1 after Delimiter1,
' copied to its worksheet column, and the finished line goes to prlineRtn. The grand totals hold
' only what CurrLv2 has added, so CurrLv2 must run for each month before Rpt_end.
Partial Public Class ComboBoxForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the row at RowIndex, so the caller sets RowIndex first. Missing text fields become
    ''' empty strings and missing numbers become "0" before formatting.
    ''' </summary>
    Private Sub Rpt_DataProcess()
        Dim TMPAMT As Double
        Dim inv_date As String = ""
        ExcelRowIndex = ExcelRowIndex + 1

        ' A null date leaves inv_date empty instead of passing DBNull to Formatdate2; the date
        ' starts the line, so TMPLINE1 is assigned rather than appended below.
        If IsDBNull(ReportTable.Rows(RowIndex).Item(2)) = False Then inv_date = Formatdate2(ReportTable.Rows(RowIndex).Item(2))    '日期
        TMPLINE2 = inv_date
        TMPLINE2 = FormatString(TMPLINE2, "L10")
        TMPLINE1 = TMPLINE2
        If toexcel Then ' Export to Excel
            xlObj.workbooks(1).worksheets(1).cells(ExcelRowIndex, 1).value = TMPLINE2
        End If

        If IsDBNull(ReportTable.Rows(RowIndex).Item(1)) = False Then TMPLINE2 = ReportTable.Rows(RowIndex).Item(1) Else TMPLINE2 = "" 'inv_no  '單號
        TMPLINE2 = FormatString(TMPLINE2, "L10")
        TMPLINE1 = TMPLINE1 & Delimiter1 & TMPLINE2
        If toexcel Then ' Export to Excel
            ' The leading apostrophe makes Excel store the invoice number as text, so leading
            ' zeros are kept and the value is not read as a number.
            xlObj.workbooks(1).worksheets(1).cells(ExcelRowIndex, 2).value = "'" & TMPLINE2
        End If

        If IsDBNull(ReportTable.Rows(RowIndex).Item(7)) = False Then TMPLINE2 = ReportTable.Rows(RowIndex).Item(7) Else TMPLINE2 = "" ' Customer code
        TMPLINE2 = FormatString(TMPLINE2, "L15")
        TMPLINE1 = TMPLINE1 & Delimiter1 & TMPLINE2
        If toexcel Then ' Export to Excel
            xlObj.workbooks(1).worksheets(1).cells(ExcelRowIndex, 3).value = TMPLINE2
        End If

        If IsDBNull(ReportTable.Rows(RowIndex).Item(13)) = False Then TMPLINE2 = ReportTable.Rows(RowIndex).Item(13) Else TMPLINE2 = "" ' Customer name
        TMPLINE2 = FormatString(TMPLINE2, "L10")
        TMPLINE1 = TMPLINE1 & Delimiter1 & TMPLINE2
        If toexcel Then ' Export to Excel
            xlObj.workbooks(1).worksheets(1).cells(ExcelRowIndex, 4).value = TMPLINE2
        End If

        If IsDBNull(ReportTable.Rows(RowIndex).Item(8)) = False Then TMPLINE2 = ReportTable.Rows(RowIndex).Item(8) Else TMPLINE2 = "" ' Prod code
        ' The product code gets its width code only when printing; with toexcel set, it goes
        ' unpadded into both the line and the cell.
        If Not toexcel Then TMPLINE2 = FormatString(TMPLINE2, "L20")
        TMPLINE1 = TMPLINE1 & Delimiter1 & TMPLINE2
        If toexcel Then ' Export to Excel
            xlObj.workbooks(1).worksheets(1).cells(ExcelRowIndex, 5).value = TMPLINE2
        End If

        TMPLINE2 = "0"
        If IsDBNull(ReportTable.Rows(RowIndex).Item(9)) = False Then TMPLINE2 = ReportTable.Rows(RowIndex).Item(9) ' Quantity
        ' A null quantity keeps the preset "0", so CDbl always gets a numeric string here.
        TMPLINE2 = Format(CDbl(TMPLINE2), "###,##0")
        TMPLINE2 = FormatString(TMPLINE2, "R7")
        TMPLINE1 = TMPLINE1 & Delimiter1 & TMPLINE2
        If toexcel Then ' Export to Excel
            xlObj.workbooks(1).worksheets(1).cells(ExcelRowIndex, 6).value = TMPLINE2
        End If

        TMPLINE2 = "0"
        If IsDBNull(ReportTable.Rows(RowIndex).Item(10)) = False Then TMPLINE2 = ReportTable.Rows(RowIndex).Item(10) ' Unit
        TMPLINE2 = Format(CDbl(TMPLINE2), "###,##0.00")
        TMPLINE2 = FormatString(TMPLINE2, "R10")
        TMPLINE1 = TMPLINE1 & Delimiter1 & TMPLINE2
        If toexcel Then ' Export to Excel
            xlObj.workbooks(1).worksheets(1).cells(ExcelRowIndex, 7).value = TMPLINE2
        End If

        TMPLINE2 = "0"
        If IsDBNull(ReportTable.Rows(RowIndex).Item(12)) = False Then TMPLINE2 = ReportTable.Rows(RowIndex).Item(12) ' Unit cost
        TMPLINE2 = Format(CDbl(TMPLINE2), "###,##0.00")
        TMPLINE2 = FormatString(TMPLINE2, "R10")
        TMPLINE1 = TMPLINE1 & Delimiter1 & TMPLINE2
        If toexcel Then ' Export to Excel
            xlObj.workbooks(1).worksheets(1).cells(ExcelRowIndex, 8).value = TMPLINE2
        End If

        TMPLINE2 = "0"
        If IsDBNull(ReportTable.Rows(RowIndex).Item(11)) = False Then
            TMPLINE2 = ReportTable.Rows(RowIndex).Item(11) ' Amount
            ' Only non-null amounts feed DayAmtTotal, while the profit below is added to
            ' DayPlAmtTotal on every row.
            DayAmtTotal = DayAmtTotal + ReportTable.Rows(RowIndex).Item(11)
        End If
        TMPLINE2 = Format(CDbl(TMPLINE2), "#,###,##0.00")
        TMPLINE2 = FormatString(TMPLINE2, "R12")
        TMPLINE1 = TMPLINE1 & Delimiter1 & TMPLINE2
        If toexcel Then ' Export to Excel
            xlObj.workbooks(1).worksheets(1).cells(ExcelRowIndex, 9).value = TMPLINE2
        End If

        TMPLINE2 = "0"
        TMPAMT = 0
        ' Null quantity, amount and cost are written back as 0 into ReportTable itself so the
        ' arithmetic below never meets DBNull. The table stays changed after this call.
        If IsDBNull(ReportTable.Rows(RowIndex).Item(9)) = True Then ReportTable.Rows(RowIndex).Item(9) = 0
        If IsDBNull(ReportTable.Rows(RowIndex).Item(11)) = True Then ReportTable.Rows(RowIndex).Item(11) = 0
        If IsDBNull(ReportTable.Rows(RowIndex).Item(12)) = True Then ReportTable.Rows(RowIndex).Item(12) = 0
        ' Profit is amount minus cost times quantity, e.g. amount 500, cost 40, quantity 10 gives
        ' 100. When the quantity is 0, the cost is subtracted once, e.g. amount 50, cost 30 gives
        ' 20.
        If Not ReportTable.Rows(RowIndex).Item(9) = 0 Then
            TMPAMT = ReportTable.Rows(RowIndex).Item(11) - (ReportTable.Rows(RowIndex).Item(12) * ReportTable.Rows(RowIndex).Item(9))
        Else
            TMPAMT = ReportTable.Rows(RowIndex).Item(11) - ReportTable.Rows(RowIndex).Item(12)
        End If
        DayPlAmtTotal += TMPAMT
        TMPLINE2 = Format(TMPAMT, "#,###,##0.00")
        TMPLINE2 = FormatString(TMPLINE2, "R12")
        TMPLINE1 = TMPLINE1 & Delimiter1 & TMPLINE2
        If toexcel Then ' Export to Excel
            xlObj.workbooks(1).worksheets(1).cells(ExcelRowIndex, 10).value = TMPLINE2
        End If

        prlineRtn(TMPLINE1)

    End Sub

    ''' <summary>
    ''' Prints the grand-total block. It uses one Excel row, because the dash separator is printed
    ''' but not written to the sheet.
    ''' </summary>
    Private Sub Rpt_end()
        ExcelRowIndex = ExcelRowIndex + 1

        ' The 99 spaces match the L99 label and the eight detail fields before the amount: widths
        ' 10+10+15+10+20+7+10+10 = 92, plus seven delimiters, give 99 when Delimiter1 is one
        ' character. The dashes then sit over the amount and profit columns.
        TMPLINE1 = Space(99)
        TMPLINE2 = "------------ ------------"
        TMPLINE1 = TMPLINE1 & Delimiter1 & TMPLINE2
        prlineRtn(TMPLINE1)

        TMPLINE2 = "總數"
        TMPLINE2 = FormatString(TMPLINE2, "L99")
        TMPLINE1 = TMPLINE2
        If toexcel Then ' Export to Excel
            xlObj.workbooks(1).worksheets(1).cells(ExcelRowIndex, 1).value = TMPLINE2
        End If

        ' The amount total goes to column 9 and the profit total to column 10, the same columns
        ' the detail rows use.
        TMPLINE2 = AmtGTotal
        TMPLINE2 = Format(CDbl(TMPLINE2), "#,###,##0.00")
        TMPLINE2 = FormatString(TMPLINE2, "R12")
        TMPLINE1 = TMPLINE1 & Delimiter1 & TMPLINE2
        If toexcel Then ' Export to Excel
            xlObj.workbooks(1).worksheets(1).cells(ExcelRowIndex, 9).value = TMPLINE2
        End If

        TMPLINE2 = AmtPlGTotal
        TMPLINE2 = Format(CDbl(TMPLINE2), "#,###,##0.00")
        TMPLINE2 = FormatString(TMPLINE2, "R12")
        TMPLINE1 = TMPLINE1 & Delimiter1 & TMPLINE2
        If toexcel Then ' Export to Excel
            xlObj.workbooks(1).worksheets(1).cells(ExcelRowIndex, 10).value = TMPLINE2
        End If

        prlineRtn(TMPLINE1)
        prlineRtn("")
    End Sub

    Private Sub CurrLv5()

    End Sub

    Private Sub CurrLv4()

    End Sub

    Private Sub CurrLv3()

    End Sub

    ''' <summary>
    ''' Adds the month totals into the grand totals before printing them, so calling it twice for
    ''' the same month counts that month twice.
    ''' </summary>
    Private Sub CurrLv2()
        AmtGTotal = AmtGTotal + MonthAmtTotal
        AmtPlGTotal = AmtPlGTotal + MonthPlAmtTotal
        ExcelRowIndex = ExcelRowIndex + 1

        TMPLINE1 = Space(99)
        TMPLINE2 = "------------ ------------"
        TMPLINE1 = TMPLINE1 & Delimiter1 & TMPLINE2
        prlineRtn(TMPLINE1)

        ' SaveMonth serves as the label of the subtotal row, padded to the same 99-character width
        ' as the separator.
        TMPLINE2 = SaveMonth
        TMPLINE2 = FormatString(TMPLINE2, "L99")
        TMPLINE1 = TMPLINE2
        If toexcel Then ' Export to Excel
            xlObj.workbooks(1).worksheets(1).cells(ExcelRowIndex, 1).value = TMPLINE2
        End If

        TMPLINE2 = MonthAmtTotal
        TMPLINE2 = Format(CDbl(TMPLINE2), "#,###,##0.00")
        TMPLINE2 = FormatString(TMPLINE2, "R12")
        TMPLINE1 = TMPLINE1 & Delimiter1 & TMPLINE2
        If toexcel Then ' Export to Excel
            xlObj.workbooks(1).worksheets(1).cells(ExcelRowIndex, 9).value = TMPLINE2
        End If

        TMPLINE2 = MonthPlAmtTotal
        TMPLINE2 = Format(CDbl(TMPLINE2), "#,###,##0.00")
        TMPLINE2 = FormatString(TMPLINE2, "R12")
        TMPLINE1 = TMPLINE1 & Delimiter1 & TMPLINE2
        If toexcel Then ' Export to Excel
            xlObj.workbooks(1).worksheets(1).cells(ExcelRowIndex, 10).value = TMPLINE2
        End If

        prlineRtn(TMPLINE1)
        prlineRtn("")

        ' Two blank printed lines follow the block, and the two skipped Excel rows keep the sheet
        ' spaced like the printout.
        prlineRtn("")
        ExcelRowIndex = ExcelRowIndex + 2

    End Sub

End Class
