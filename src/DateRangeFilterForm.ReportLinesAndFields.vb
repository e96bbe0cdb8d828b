' Formats the rows of a date-ordered table into a fixed-width printed report with day, month and
' grand totals, and can copy each printed line into cells of the first Excel worksheet. The amount
' of each row goes into DayAmtTotal. CurrLv1 adds the day total into MonthAmtTotal and CurrLv2
' adds the month total into AmtGTotal, so for each break the day level must run before the month
' level. Rpt_end prints AmtGTotal, which only CurrLv2 increases. The ReiniLv routines reset the
' running totals and labels for the next group. The textbox handlers share the texti field index
' and the textleave flag, which decides whether leaving a field runs TextChanged.
Imports MySql.Data.MySqlClient
Partial Public Class DateRangeFilterForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the row at _reportIndex by fixed item positions, so the column order here depends on
    ''' the query's column order. Null text columns become empty strings and null numeric columns
    ''' become "0".
    ''' </summary>
    Private Sub Rpt_DataProcess()
        Dim daychk As String
        ' The row index moves on before any cell is written, so after the call it points at the
        ' row just filled.
        _excelRowIndex = _excelRowIndex + 1
        daychk = ""
        If Not IsDBNull(_dataTable.Rows(_reportIndex).Item(2)) Then
            daychk = date1.Formatdate2(CDate(_dataTable.Rows(_reportIndex).Item(2)))
        End If
        TMPLINE2 = daychk
        TMPLINE2 = print1.FormatString(TMPLINE2, "L10")
        ' TMPLINE1 builds the whole printed line, while TMPLINE2 holds only the current column's
        ' text.
        TMPLINE1 = TMPLINE2
        If toexcel Then
            xlObj.workbooks(1).worksheets(1).cells(_excelRowIndex, 1).value = TMPLINE2
        End If
        'T5_stockid
        If Not IsDBNull(_dataTable.Rows(_reportIndex).Item(1)) Then
            TMPLINE2 = _dataTable.Rows(_reportIndex).Item(1)
        Else
            TMPLINE2 = ""
        End If
        TMPLINE2 = print1.FormatString(TMPLINE2, "L10")
        TMPLINE1 = TMPLINE1 & Delimiter1 & TMPLINE2
        If toexcel Then
            ' The leading apostrophe makes Excel keep the stock id as text instead of turning it
            ' into a number.
            xlObj.workbooks(1).worksheets(1).cells(_excelRowIndex, 2).value = "'" & TMPLINE2
        End If

        'namek
        If Not IsDBNull(_dataTable.Rows(_reportIndex).Item(7)) Then
            TMPLINE2 = _dataTable.Rows(_reportIndex).Item(7)
        Else
            TMPLINE2 = ""
        End If
        TMPLINE2 = print1.FormatString(TMPLINE2, "L15")
        TMPLINE1 = TMPLINE1 & Delimiter1 & TMPLINE2
        If toexcel Then
            xlObj.workbooks(1).worksheets(1).cells(_excelRowIndex, 3).value = TMPLINE2
        End If

        'namec
        If Not IsDBNull(_dataTable.Rows(_reportIndex).Item(13)) Then
            TMPLINE2 = _dataTable.Rows(_reportIndex).Item(13)
        Else
            TMPLINE2 = ""
        End If
        TMPLINE2 = print1.FormatString(TMPLINE2, "L10")
        TMPLINE1 = TMPLINE1 & Delimiter1 & TMPLINE2
        If toexcel Then
            xlObj.workbooks(1).worksheets(1).cells(_excelRowIndex, 4).value = TMPLINE2
        End If

        'size
        If Not IsDBNull(_dataTable.Rows(_reportIndex).Item(8)) Then
            TMPLINE2 = _dataTable.Rows(_reportIndex).Item(8)
        Else
            TMPLINE2 = ""
        End If
        ' The cell holds the raw size; the printed line carries it padded to 20.
        TMPLINE1 = TMPLINE1 & Delimiter1 & print1.FormatString(TMPLINE2, "L20")
        If toexcel Then
            xlObj.workbooks(1).worksheets(1).cells(_excelRowIndex, 5).value = TMPLINE2
        End If

        'qtyrem
        TMPLINE2 = "0"
        If Not IsDBNull(_dataTable.Rows(_reportIndex).Item(9)) Then
            TMPLINE2 = _dataTable.Rows(_reportIndex).Item(9)
        End If
        ' The value goes through CDbl and back to text, so 12345 becomes "12,345" before it is
        ' padded for the printed line.
        TMPLINE2 = Format(CDbl(TMPLINE2), "###,##0")
        TMPLINE2 = print1.FormatString(TMPLINE2, "R7")
        TMPLINE1 = TMPLINE1 & Delimiter1 & TMPLINE2
        If toexcel Then
            xlObj.workbooks(1).worksheets(1).cells(_excelRowIndex, 6).value = TMPLINE2
        End If

        'unitcost
        TMPLINE2 = "0"
        If Not IsDBNull(_dataTable.Rows(_reportIndex).Item(10)) Then
            TMPLINE2 = _dataTable.Rows(_reportIndex).Item(10)
        End If
        TMPLINE2 = Format(CDbl(TMPLINE2), "###,##0.00")
        TMPLINE2 = print1.FormatString(TMPLINE2, "R10")
        TMPLINE1 = TMPLINE1 & Delimiter1 & TMPLINE2
        If toexcel Then
            ' Excel receives the same formatted, padded string as the printed line, not a numeric
            ' value.
            xlObj.workbooks(1).worksheets(1).cells(_excelRowIndex, 7).value = TMPLINE2
        End If

        'amtrem
        TMPLINE2 = "0"
        If Not IsDBNull(_dataTable.Rows(_reportIndex).Item(11)) Then
            TMPLINE2 = _dataTable.Rows(_reportIndex).Item(11)
            ' Only the amount column feeds the totals, and a null amount adds nothing to the day
            ' total.
            DayAmtTotal = DayAmtTotal + _dataTable.Rows(_reportIndex).Item(11)
        End If
        TMPLINE2 = Format(CDbl(TMPLINE2), "#,###,##0.00")
        TMPLINE2 = print1.FormatString(TMPLINE2, "R12")
        TMPLINE1 = TMPLINE1 & Delimiter1 & TMPLINE2
        If toexcel Then
            xlObj.workbooks(1).worksheets(1).cells(_excelRowIndex, 8).value = TMPLINE2
        End If

        print1.prlineRtn(TMPLINE1) '印資料行
    End Sub

    Private Sub Rpt_end()
        _excelRowIndex = _excelRowIndex + 1
        ' The seven columns before the amount are 82 characters wide. With six delimiters this
        ' makes 88 when Delimiter1 is one character, so the dashes and total line up under the
        ' amount column.
        TMPLINE1 = Space(88)
        TMPLINE2 = "------------"
        TMPLINE1 = TMPLINE1 & Delimiter1 & TMPLINE2
        print1.prlineRtn(TMPLINE1) '印資料行
        TMPLINE2 = "總數"
        TMPLINE2 = print1.FormatString(TMPLINE2, "L88")
        TMPLINE1 = TMPLINE2
        If toexcel Then
            xlObj.workbooks(1).worksheets(1).cells(_excelRowIndex, 1).value = TMPLINE2
        End If
        ' The implicit number-to-string assignment lets the same Format and FormatString steps as
        ' the row amounts be used.
        TMPLINE2 = AmtGTotal
        TMPLINE2 = Format(CDbl(TMPLINE2), "#,###,##0.00")
        TMPLINE2 = print1.FormatString(TMPLINE2, "R12")
        TMPLINE1 = TMPLINE1 & Delimiter1 & TMPLINE2
        If toexcel Then
            xlObj.workbooks(1).worksheets(1).cells(_excelRowIndex, 8).value = TMPLINE2
        End If
        print1.prlineRtn(TMPLINE1) '印資料行
        print1.prlineRtn("") '印資料行
    End Sub

    ''' <summary>
    ''' Unused break levels, kept as empty hooks.
    ''' </summary>
    Private Sub CurrLv5()
    End Sub

    Private Sub CurrLv4()
    End Sub

    Private Sub CurrLv3()
    End Sub

    Private Sub CurrLv2()
        ' The month is added to the grand total before its line prints, so Rpt_end's total
        ' includes every finished month.
        AmtGTotal = AmtGTotal + MonthAmtTotal
        _excelRowIndex = _excelRowIndex + 1
        TMPLINE1 = Space(88)
        TMPLINE2 = "------------"
        TMPLINE1 = TMPLINE1 & Delimiter1 & TMPLINE2
        print1.prlineRtn(TMPLINE1) '印資料行
        ' SaveMonth was set by ReiniLv2 when this month began, with its slashes already removed.
        TMPLINE2 = SaveMonth
        TMPLINE2 = print1.FormatString(TMPLINE2, "L88")
        TMPLINE1 = TMPLINE2
        If toexcel Then
            xlObj.workbooks(1).worksheets(1).cells(_excelRowIndex, 1).value = TMPLINE2
        End If

        TMPLINE2 = MonthAmtTotal
        TMPLINE2 = Format(CDbl(TMPLINE2), "#,###,##0.00")
        TMPLINE2 = print1.FormatString(TMPLINE2, "R12")
        TMPLINE1 = TMPLINE1 & Delimiter1 & TMPLINE2
        If toexcel Then
            xlObj.workbooks(1).worksheets(1).cells(_excelRowIndex, 8).value = TMPLINE2
        End If
        print1.prlineRtn(TMPLINE1) '印資料行
        print1.prlineRtn("") '印資料行
        print1.prlineRtn("") '印資料行
        ' Skips two Excel rows to match the two blank printed lines.
        _excelRowIndex = _excelRowIndex + 2
    End Sub

    Private Sub CurrLv1()
        ' Moves the finished day into the month total. This has to happen before CurrLv2 prints
        ' that month.
        MonthAmtTotal = MonthAmtTotal + DayAmtTotal
        ' This blank printed line has no Excel row. Only the subtotal line advances the row index.
        print1.prlineRtn("") '印資料行
        _excelRowIndex = _excelRowIndex + 1
        TMPLINE2 = SaveDate
        TMPLINE2 = print1.FormatString(TMPLINE2, "L88")
        TMPLINE1 = TMPLINE2
        If toexcel Then
            xlObj.workbooks(1).worksheets(1).cells(_excelRowIndex, 1).value = TMPLINE2
        End If

        TMPLINE2 = DayAmtTotal
        TMPLINE2 = Format(CDbl(TMPLINE2), "#,###,##0.00")
        TMPLINE2 = print1.FormatString(TMPLINE2, "R12")
        TMPLINE1 = TMPLINE1 & Delimiter1 & TMPLINE2
        If toexcel Then
            xlObj.workbooks(1).worksheets(1).cells(_excelRowIndex, 8).value = TMPLINE2
        End If
        print1.prlineRtn(TMPLINE1) '印資料行
        print1.prlineRtn("") '印資料行
        _excelRowIndex = _excelRowIndex + 1

    End Sub

    Private Sub ReiniLv5()
    End Sub

    Private Sub ReiniLv4()
    End Sub

    Private Sub ReiniLv3()
    End Sub

    Private Sub ReiniLv2()
        MonthAmtTotal = 0
        ' CurrLv2Val is stored without its slashes and used as the label on the month subtotal
        ' line.
        SaveMonth = CurrLv2Val
        SaveMonth = SaveMonth.Replace("/", "")
    End Sub

    Private Sub ReiniLv1()
        Dim daychka As String
        daychka = ""
        DayAmtTotal = 0
        ' Uses the same Formatdate2 formatting as the first column in Rpt_DataProcess, so the day
        ' label matches the rows it sums.
        If Not IsDBNull(_dataTable.Rows(_reportIndex).Item(2)) Then
            daychka = date1.Formatdate2(CDate(_dataTable.Rows(_reportIndex).Item(2)))
        End If
        SaveDate = daychka
    End Sub

    ''' <summary>
    ''' For fields 0, 1, 2, 3, 6 and 7, double-clicking hides the textbox and shows its combobox,
    ''' moving the typed text across.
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

    Private Sub TextBox_GotFocus()
        ' Clearing the flag stops a later LostFocus from running TextChanged unless Enter or
        ' validation sets it again.
        textleave = False
        Select Case texti
            Case 0, 2, 6
                ' Fields 0, 2 and 6 accept "*" for all values. Field 4 accepts "*" or a date, and
                ' field 5 accepts only a date.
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
        keypress1s(keypress2)
    End Sub
    Private Sub TextBox_KeyPress(ByRef keyascii As Short)
        ' Enter (13) marks the field as being left, so LostFocus then runs TextChanged.
        If keyascii = 13 Then
            textleave = True
        End If
        ' The jumps let "*" (42) through unchecked in fields 0 and 4. Other keys in fields 4 and 5
        ' go to checknum4, and keys in other fields are not checked.
        If texti <> 0 Then
            GoTo CheckField4Star
        End If
        If keyascii = 42 Then
            GoTo KeyAccepted
        End If
CheckField4Star:
        If texti <> 4 Then
            GoTo CheckDateKeys
        End If
        If keyascii = 42 Then
            GoTo KeyAccepted
        End If
CheckDateKeys:
        Select Case texti
            Case 4, 5
                checknum4(keyascii)
        End Select
        Exit Sub
KeyAccepted:
    End Sub

    ''' <summary>
    ''' texterr is always cleared here, so this routine never reports an error.
    ''' </summary>
    Private Sub TextBox_Validating(ByRef texterr As Boolean)
        Dim parseddate As Date
        Dim retval As Integer
        Dim ss As String
        texterr = False
        textleave = True
        If IsDBNull(textbox(texti).Text) Then
            Exit Sub
        End If
        If textbox(texti).Text = "" Then
            Exit Sub
        End If
        ' A "*" in field 4 stays as typed because it means all dates.
        If texti = 4 And textbox(texti).Text = "*" Then
            Exit Sub
        End If
        Select Case texti
            Case 0, 1
                ss = textbox(texti).Text
                ' The barcode text replaces the field only when CheckBarCode returns True.
                ' Otherwise the typed text stays.
                If CheckBarCode(ss, retval) = True Then
                    textbox(texti).Text = ss
                End If
            Case 4, 5
                ' Date fields are parsed with Formatdate3 and written back with Formatdate2, so
                ' the stored text is always in one form.
                parseddate = date1.Formatdate3(textbox(texti).Text)
                textbox(texti).Text = date1.Formatdate2(parseddate)
        End Select
    End Sub
    Private Sub TextBox_LostFocus()
        ' Only a leave marked by Enter or validation runs TextChanged.
        If textleave = True Then
            TextBox_TextChanged()
        End If
    End Sub

    Private Sub TextBox_TextChanged()
        If textleave = True Then
            ' The flag is reset first, so one leave runs the field logic only once.
            textleave = False
            Select Case texti
                Case 0
            End Select
        End If
    End Sub

    Private Sub ComboBox_DropDown()
        ' Records that the list was opened, for code that reads ChoiceKey.
        ChoiceKey = True
    End Sub
End Class
