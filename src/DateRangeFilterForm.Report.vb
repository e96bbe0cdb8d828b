Partial Public Class DateRangeFilterForm
    Inherits System.Windows.Forms.Form

    '-- Current And Save Value Of Group Fields


    Public Sub Rpt_MainRtn()

        '-- Report Main Routine

        '--      1. Declaration Of Local Data Fields

        '--      2. Report General Initialization

        '--      3. Print Report Title And Column Heading

        '--      4. Read Query Table Step Thru All Records

        '--      5. Print Final Group Summary And Grand Summary

        '-- 1. Declaration Of Local Data Fields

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
        ' Cleared on every run so a previous run's end-of-data state cannot stop this loop before
        ' its first record.
        GetRecEOF = False

        Rpt_init()

        ' RecMax_i is an inclusive last index, and Rpt_GetCurrRec reads Rows(_reportIndex), so it
        ' must not exceed Rows.Count - 1. With -1 the body never runs, and no header, detail or
        ' subtotal is printed.
        For _reportIndex = 0 To RecMax_i
            '-- Read Next Record
            Rpt_GetCurrRec()

            If GetRecEOF Then
                Exit For
            End If
            '-- (Condition (4_2)) Check If Level 5 Field Data Changed
            If CurrLv5Val <> SaveLv5Val Then
                '-- (Condition (6_1)) Ignore First Record Short Circuit Logic
                If SaveLv5Val = "" Then
                    '-- (Action (1_64)) Initialize Group Summaries For Level 5
                    ReiniLv5()

                    '-- (Action (1_70)) Initialize Group Summaries For Level 4
                    ReiniLv4()

                    '-- (Action (1_76)) Initialize Group Summaries For Level 3
                    ReiniLv3()

                    '-- (Action (1_82)) Initialize Group Summaries For Level 2
                    ReiniLv2()

                    '-- (Action (1_88)) Initialize Group Summaries For Level 1
                    ReiniLv1()
                Else
                    '-- (Action (1_66)) Execute Level 1 Group Summaries
                    CurrLv1()

                    '-- (Action (1_72)) Execute Level 2 Group Summaries
                    CurrLv2()

                    '-- (Action (1_78)) Execute Level 3 Group Summaries
                    CurrLv3()

                    '-- (Action (1_67)) Execute Level 4 Group Summaries
                    CurrLv4()

                    '-- (Action (1_63)) Execute Level 5 Group Summaries
                    CurrLv5()

                    '-- (Action (1_64)) Initialize Group Summaries For Level 5
                    ReiniLv5()

                    '-- (Action (1_70)) Initialize Group Summaries For Level 4
                    ReiniLv4()

                    '-- (Action (1_76)) Initialize Group Summaries For Level 3
                    ReiniLv3()

                    '-- (Action (1_82)) Initialize Group Summaries For Level 2
                    ReiniLv2()

                    '-- (Action (1_88)) Initialize Group Summaries For Level 1
                    ReiniLv1()
                End If

                SaveLv5Val = CurrLv5Val
                SaveLv4Val = CurrLv4Val
                SaveLv3Val = CurrLv3Val
                SaveLv2Val = CurrLv2Val
                SaveLv1Val = CurrLv1Val
                '-- This Code Is Generated To Handle
                '-- Control Break Or When EOF Reached
                If GetRecEOF Then
                    Exit For
                End If
                '-- Else (Condition (4_2))
            Else

                '-- (Condition (4_4)) Check If Level 4 Field Data Changed
                If CurrLv4Val <> SaveLv4Val Then
                    '-- (Condition (6_1)) Ignore First Record Short Circuit Logic
                    If SaveLv4Val = "" Then
                        '-- (Action (1_70)) Initialize Group Summaries For Level 4
                        ReiniLv4()

                        '-- (Action (1_76)) Initialize Group Summaries For Level 3
                        ReiniLv3()

                        '-- (Action (1_82)) Initialize Group Summaries For Level 2
                        ReiniLv2()

                        '-- (Action (1_88)) Initialize Group Summaries For Level 1
                        ReiniLv1()
                    Else
                        '-- (Action (1_66)) Execute Level 1 Group Summaries
                        CurrLv1()

                        '-- (Action (1_72)) Execute Level 2 Group Summaries
                        CurrLv2()

                        '-- (Action (1_78)) Execute Level 3 Group Summaries
                        CurrLv3()

                        '-- (Action (1_67)) Execute Level 4 Group Summaries
                        CurrLv4()

                        '-- (Action (1_70)) Initialize Group Summaries For Level 4
                        ReiniLv4()

                        '-- (Action (1_76)) Initialize Group Summaries For Level 3
                        ReiniLv3()

                        '-- (Action (1_82)) Initialize Group Summaries For Level 2
                        ReiniLv2()

                        '-- (Action (1_88)) Initialize Group Summaries For Level 1
                        ReiniLv1()
                    End If

                    SaveLv4Val = CurrLv4Val
                    SaveLv3Val = CurrLv3Val
                    SaveLv2Val = CurrLv2Val
                    SaveLv1Val = CurrLv1Val
                    '-- This Code Is Generated To Handle
                    '-- Control Break Or When EOF Reached
                    If GetRecEOF Then
                        Exit For
                    End If
                    '-- Else (Condition (4_4))
                Else

                    '-- (Condition (4_6)) Check If Level 3 Field Data Changed
                    If CurrLv3Val <> SaveLv3Val Then
                        '-- (Condition (6_1)) Ignore First Record Short Circuit Logic
                        If SaveLv3Val = "" Then
                            '-- (Action (1_76)) Initialize Group Summaries For Level 3
                            ReiniLv3()

                            '-- (Action (1_82)) Initialize Group Summaries For Level 2
                            ReiniLv2()

                            '-- (Action (1_88)) Initialize Group Summaries For Level 1
                            ReiniLv1()
                        Else
                            '-- (Action (1_66)) Execute Level 1 Group Summaries
                            CurrLv1()

                            '-- (Action (1_72)) Execute Level 2 Group Summaries
                            CurrLv2()

                            '-- (Action (1_79)) Execute Level 3 Group Summaries
                            CurrLv3()

                            '-- (Action (1_76)) Initialize Group Summaries For Level 3
                            ReiniLv3()

                            '-- (Action (1_82)) Initialize Group Summaries For Level 2
                            ReiniLv2()

                            '-- (Action (1_88)) Initialize Group Summaries For Level 1
                            ReiniLv1()
                        End If

                        SaveLv3Val = CurrLv3Val
                        SaveLv2Val = CurrLv2Val
                        SaveLv1Val = CurrLv1Val
                        '-- This Code Is Generated To Handle
                        '-- Control Break Or When EOF Reached
                        If GetRecEOF Then
                            Exit For
                        End If
                        '-- Else (Condition (4_6))
                    Else

                        '-- (Condition (4_8)) Check If Level 2 Field Data Changed
                        If CurrLv2Val <> SaveLv2Val Then
                            '-- (Condition (6_1)) Ignore First Record Short Circuit Logic
                            If SaveLv2Val = "" Then
                                '-- (Action (1_82)) Initialize Group Summaries For Level 2
                                ReiniLv2()

                                '-- (Action (1_88)) Initialize Group Summaries For Level 1
                                ReiniLv1()
                            Else
                                '-- (Action (1_66)) Execute Level 1 Group Summaries
                                CurrLv1()

                                '-- (Action (1_73)) Execute Level 2 Group Summaries
                                CurrLv2()

                                '-- (Action (1_82)) Initialize Group Summaries For Level 2
                                ReiniLv2()

                                '-- (Action (1_88)) Initialize Group Summaries For Level 1
                                ReiniLv1()
                            End If

                            ' The saved keys are copied only after the summaries print, so those
                            ' summaries still describe the group being closed. Copying earlier
                            ' would hide the break from them.
                            SaveLv2Val = CurrLv2Val
                            SaveLv1Val = CurrLv1Val
                            '-- This Code Is Generated To Handle
                            '-- Control Break Or When EOF Reached
                            If GetRecEOF Then
                                Exit For
                            End If
                            '-- Else (Condition (4_8))
                        Else

                            '-- (Condition (4_10)) Check If Level 1 Field Data Changed
                            If CurrLv1Val <> SaveLv1Val Then
                                '-- (Condition (6_1)) Ignore First Record Short Circuit Logic
                                If SaveLv1Val = "" Then
                                    '-- (Action (1_88)) Initialize Group Summaries For Level 1
                                    ReiniLv1()
                                Else
                                    '-- (Action (1_67)) Execute Level 1 Group Summaries
                                    CurrLv1()

                                    '-- (Action (1_89)) Initialize Group Summaries For Level 1
                                    ReiniLv1()
                                End If

                                SaveLv1Val = CurrLv1Val
                                '-- This Code Is Generated To Handle
                                '-- Control Break Or When EOF Reached
                                If GetRecEOF Then
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            '-- If In Same Page
            '--      Print Normally
            '-- Set Up New Page
            If _reportIndex = 0 Then
                ' An empty saved key means no group is open yet. The first record's break only
                ' resets counters and prints nothing, so printing the header after the break
                ' checks still puts it above all output.
                Rpt_HeaderRtn()
            End If

            If GetRecEOF Then
                Exit For
            End If

            '-- (Action (1_63)) Report Detail Line

            Rpt_DataProcess()
            If GetRecEOF Then
                Exit For
            End If
        Next _reportIndex

        '-- Print Last Set Of Summaries For Groups Not Yet Closed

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

        ' Moves past the last detail row. In Excel mode the extra step below leaves one blank row
        ' before "End of Report".
        _excelRowIndex += 1

        TMPLINE1 = "End of Report"
        print1.CentreStr(TMPLINE1)

        If toexcel Then
            _excelRowIndex += 1
            xlObj.workbooks(1).worksheets(1).cells(_excelRowIndex, 1).value = TMPLINE1
        End If

        print1.prlineRtn(TMPLINE1)

    End Sub

    Private Sub Rpt_init()

        print1.printinit()
        ' The line limit is set on print1 before any header or detail line goes out.
        print1.linemax = 60
        ' Reset on every run so a repeated report does not carry over the previous grand total.
        ' The field is Public, so other code can read it after the run.
        AmtGTotal = 0

    End Sub

    Private Sub Rpt_HeaderRtn()

        '-- Print 1 User Defined Header --
        '--  >> Company Name
        '--  >> Report Name & Date
        '--  >> Page Number
        '--  >> Column Headings
        TMPLINE1 = Init1.coname1
        print1.CentreStr(TMPLINE1)
        ' The company name is padded to 86 characters so the date label always starts at the same
        ' column.
        TMPLINE1 = print1.FormatString(TMPLINE1, "L86")
        TMPLINE2 = date1.Formatdate2(Init1.todate1)
        TMPLINE2 = "日期: " & TMPLINE2
        TMPLINE1 = TMPLINE1 & TMPLINE2
        print1.userhead(1) = TMPLINE1

        If toexcel Then
            xlObj.workbooks(1).worksheets(1).cells(1, 1).value = TMPLINE1
        End If

        TMPLINE1 = printpgmname
        print1.CentreStr(TMPLINE1)
        ' Only printed output gets the page label. In Excel mode, row 2 holds just the centred
        ' report name.
        If Not toexcel Then
            TMPLINE1 = print1.FormatString(TMPLINE1, "L86")
            TMPLINE2 = "頁數: &pnum"
            TMPLINE1 = TMPLINE1 & TMPLINE2
        End If
        print1.userhead(2) = TMPLINE1

        If toexcel Then
            xlObj.workbooks(1).worksheets(1).cells(2, 1).value = TMPLINE1
        End If

        print1.userhead(3) = " "

        TMPLINE2 = "日期"
        TMPLINE2 = print1.FormatString(TMPLINE2, "L10")
        TMPLINE1 = TMPLINE2

        TMPLINE2 = "發票編號"
        TMPLINE2 = print1.FormatString(TMPLINE2, "L10")
        TMPLINE1 = TMPLINE1 & " " & TMPLINE2

        TMPLINE2 = "貨品編號"
        TMPLINE2 = print1.FormatString(TMPLINE2, "L15")
        TMPLINE1 = TMPLINE1 & " " & TMPLINE2

        TMPLINE2 = "品牌編號"
        TMPLINE2 = print1.FormatString(TMPLINE2, "L10")
        TMPLINE1 = TMPLINE1 & " " & TMPLINE2

        TMPLINE2 = "貨品內容"
        TMPLINE2 = print1.FormatString(TMPLINE2, "L20")
        TMPLINE1 = TMPLINE1 & " " & TMPLINE2

        TMPLINE2 = "數量"
        TMPLINE2 = print1.FormatString(TMPLINE2, "R7")
        TMPLINE1 = TMPLINE1 & " " & TMPLINE2

        TMPLINE2 = "單價"
        TMPLINE2 = print1.FormatString(TMPLINE2, "R10")
        TMPLINE1 = TMPLINE1 & " " & TMPLINE2

        TMPLINE2 = "金額"
        TMPLINE2 = print1.FormatString(TMPLINE2, "R12")
        TMPLINE1 = TMPLINE1 & " " & TMPLINE2

        print1.userhead(4) = TMPLINE1

        ' Headings go one per cell in row 4, in the printed column order. Rows 1 and 2 hold the
        ' title lines, and row 3 stays blank like userhead(3).
        If toexcel Then
            xlObj.workbooks(1).worksheets(1).cells(4, 1).value = "日期"
            xlObj.workbooks(1).worksheets(1).cells(4, 2).value = "發票編號"
            xlObj.workbooks(1).worksheets(1).cells(4, 3).value = "貨品編號"
            xlObj.workbooks(1).worksheets(1).cells(4, 4).value = "品牌編號"
            xlObj.workbooks(1).worksheets(1).cells(4, 5).value = "貨品內容"
            xlObj.workbooks(1).worksheets(1).cells(4, 6).value = "數量"
            xlObj.workbooks(1).worksheets(1).cells(4, 7).value = "單價"
            xlObj.workbooks(1).worksheets(1).cells(4, 8).value = "金額"
        End If

        ' Dash widths match the column formats above: 10+10+15+10+20+7+10+12 = 94 characters, plus
        ' 7 separating spaces, gives 101. Change a width in both places together.
        TMPLINE1 = "---------- ---------- --------------- ---------- -------------------- ------- ---------- ------------"
        print1.userhead(5) = TMPLINE1

        print1.userheadrtn()
        ' Excel rows 1 to 5 belong to the header, and the dash line is never written to Excel.
        ' Later rows are counted from 5.
        _excelRowIndex = 5

    End Sub

    Private Sub Rpt_GetCurrRec()

        '-- Read Record

        Dim ls As String = ""
        ' A null date leaves ls empty and CurrLv2Val still holding the previous row's month. The
        ' row then stays in the open month, and its day key is that month followed by "*" alone.
        If (IsDBNull(_dataTable.Rows(_reportIndex).Item(2))) = False Then
            ls = date1.Formatdate2(_dataTable.Rows(_reportIndex).Item(2))
            ' The month key is the first seven characters of the formatted date, so Formatdate2
            ' must return at least seven characters or Substring throws.
            CurrLv2Val = ls.Substring(0, 7)
        End If
        ' The day key joins the month key and the full date. A day break therefore also fires
        ' whenever the month changes, even if the day text matched.
        CurrLv1Val = CurrLv2Val & "*" & ls

    End Sub

End Class
