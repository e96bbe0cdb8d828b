' Part of the purchase form that tracks the data-grid cursor and prints the current purchase
' document. Each grid handler first copies the current cell's row, column and value into the
' shared crow, ccol and cval, then steers focus or triggers recalculation through flags shared
' with the rest of the form. Printing runs in a fixed order: the print button loads header and
' detail rows, Rpt_MainRtn builds the text lines in print1 through a five-level control-break
' loop, and PrintDocument1's BeginPrint and PrintPage then draw those lines page by page, either
' to the printer or to the preview dialog.
Partial Public Class PurchaseForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument

    ''' <summary>
    ''' Compared with "f1" when the grid is left; that value skips the line recalculation.
    ''' </summary>
    Private prdkeysel As String
    Private printpgmname As String
    ''' <summary>
    ''' _reportIndex is the report loop counter and is also read by Rpt_GetCurrRec as the header row
    ''' to fetch; RecMax_i is the last row index to visit.
    ''' </summary>
    Dim _reportIndex, RecMax_i As Integer
    ''' <summary>
    ''' Group key of the current record for each break level, with level 5 the outermost.
    ''' </summary>
    Dim CurrLv5Val As String
    Dim CurrLv4Val As String
    Dim CurrLv3Val As String
    Dim CurrLv2Val As String
    Dim CurrLv1Val As String
    ''' <summary>
    ''' Group key of the group now open at each level; "" means no group is open, so a record whose
    ''' key is itself "" never starts a break.
    ''' </summary>
    Dim SaveLv5Val As String
    Dim SaveLv4Val As String
    Dim SaveLv3Val As String
    Dim SaveLv2Val As String
    Dim SaveLv1Val As String
    ''' <summary>
    ''' Checked after every report step so the loop can stop early.
    ''' </summary>
    Dim GetRecEOF As Boolean
    Dim toexcel As Boolean
    ''' <summary>
    ''' Counts presses of the print button so a second press while a print is still running returns
    ''' at once; every exit path resets it to 0.
    ''' </summary>
    Dim printingno1 As Integer
    Dim preview As Boolean
    Dim _headerSql As String
    Dim _headerTable As New DataTable
    Dim dbopenrst1p As Integer
    Dim _detailSql As String
    Dim _detailTable As New DataTable
    Dim dbopenrst2p As Integer

    Private Sub DataGrid1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.CurrentCellChanged
        If testPgmLogicOn = True Then
            testPgmLogic = testPgmLogic & "DataGrid1_CurrentCellChanged-"
        End If
        ' In debug mode errors propagate; otherwise ErrSub beeps, logs and resumes at the next
        ' statement.
        If debugon = True Then
            On Error GoTo 0
        Else
            On Error GoTo ErrSub
        End If
        If myGridTable.Rows.Count <= 0 Then
            Exit Sub
        End If
        crow = DataGrid1.CurrentCell.RowNumber
        ccol = DataGrid1.CurrentCell.ColumnNumber
        ' cval is left unchanged for a DBNull cell, so it can still hold the previous cell's
        ' value.
        If IsDBNull(DataGrid1.Item(DataGrid1.CurrentCell)) = False Then
            cval = DataGrid1.Item(DataGrid1.CurrentCell)
        End If
        If testPgmLogicOn = True Then
            testPgmLogic = testPgmLogic & crow & "," & ccol & "," & cval & " | "
        End If
        status.Text = ""
        ' Column 1 shows a key hint for 0 and d.
        If ccol = 1 Then
            status.Text = "0= 離開, d=刪除"
        End If
        ' A pending total recalculation runs here; when the grid is being exited, row edits are
        ' committed with AcceptChanges first.
        If recaltotamt = True Then
            recaltotamt = False
            If datagridexit = True Then
                myGridTable.AcceptChanges()
            End If
            caltotamt()
        End If

        ' Leaving the grid: Up then Ctrl+Tab moves focus out to the next record field, and the
        ' rest of the handler is skipped.
        If datagridexit = True Then
            datagridexit = False
            SendKeys.Send("{Up}")
            SendKeys.Send("^{Tab}") ' 回到下一個記錄欄位
            Exit Sub
        End If

        ' After a validation error on the last cell, the cursor is forced back to that cell.
        If lastvalerr = True Then
            DataGrid1.CurrentCell = New DataGridCell(lastrow, lastcol)
            Exit Sub
        End If
        ' Catches a move straight down from the last edited cell, e.g. lastrow 2, lastcol 3 to
        ' cell (3,3): if column 1 of row 3 is empty or the cell is DBNull, the cursor jumps to
        ' (3,1) so a new line starts at its first entry column.
        If crow = lastrow + 1 And ccol = lastcol Then
            If ccol = 1 Then
                ' Moving down from column 1 instead sends the cursor back to column 4 of the row
                ' just left.
                DataGrid1.CurrentCell = New DataGridCell(lastrow, 4)
                Exit Sub
            End If
            If IsDBNull(DataGrid1.Item(DataGrid1.CurrentCell)) Then
                DataGrid1.CurrentCell = New DataGridCell(crow, 1)
            Else
                If DataGrid1.Item(crow, 1) = "" Then
                    DataGrid1.CurrentCell = New DataGridCell(crow, 1)
                End If
            End If
        End If
        ' Reached only when no redirect happened; clears the error and exit flags for the next
        ' move.
        EnterCellTxt = True
        lastvalerr = False
        datagridexit = False
        Exit Sub
ErrSub:
        Beep()
        writeerrlog(Me.Name, Err.Number & " " & ErrorToString(Err.Number))
        Resume Next
    End Sub

    ''' <summary>
    ''' Only records the cursor position and the trace; no help is shown.
    ''' </summary>
    Private Sub DataGrid1_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles DataGrid1.HelpRequested
        If testPgmLogicOn = True Then
            testPgmLogic = testPgmLogic & "DataGrid1_HelpRequested-"
        End If
        If debugon = True Then
            On Error GoTo 0
        Else
            On Error GoTo ErrSub
        End If
        If myGridTable.Rows.Count <= 0 Then
            Exit Sub
        End If
        crow = DataGrid1.CurrentCell.RowNumber
        ccol = DataGrid1.CurrentCell.ColumnNumber
        If IsDBNull(DataGrid1.Item(DataGrid1.CurrentCell)) = False Then
            cval = DataGrid1.Item(DataGrid1.CurrentCell)
        End If
        If testPgmLogicOn = True Then
            testPgmLogic = testPgmLogic & crow & "," & ccol & "," & cval & " | "
        End If
        Exit Sub
ErrSub:
        Beep()
        writeerrlog(Me.Name, Err.Number & " " & ErrorToString(Err.Number))
        Resume Next
    End Sub

    Private Sub DataGrid1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.Leave
        If testPgmLogicOn = True Then
            testPgmLogic = testPgmLogic & "DataGrid1_Leave-"
        End If
        EnterCellTxt = False
        If debugon = True Then
            On Error GoTo 0
        Else
            On Error GoTo ErrSub
        End If
        If myGridTable.Rows.Count <= 0 Then
            Exit Sub
        End If
        ' defenqprd ends up as the column-1 value of the current row, or "" when that cell is
        ' DBNull or blank.
        defenqprd = ""
        crow = DataGrid1.CurrentCell.RowNumber
        ccol = DataGrid1.CurrentCell.ColumnNumber
        If IsDBNull(DataGrid1.Item(DataGrid1.CurrentCell)) = False Then
            cval = DataGrid1.Item(DataGrid1.CurrentCell)
        End If
        If testPgmLogicOn = True Then
            testPgmLogic = testPgmLogic & crow & "," & ccol & "," & cval & " | "
        End If
        If IsDBNull(DataGrid1.Item(crow, 1)) = False Then
            If Trim(DataGrid1.Item(crow, 1)) <> "" Then
                defenqprd = DataGrid1.Item(crow, 1)
            End If
        End If
        If prdkeysel = "f1" Then
            Exit Sub
        End If
        ' Asks reccalamt to also check for negative stock when the line is recalculated.
        checknegativestock = True
        reccalamt()
        Exit Sub
ErrSub:
        Beep()
        writeerrlog(Me.Name, Err.Number & " " & ErrorToString(Err.Number))
        Resume Next
    End Sub

    ''' <summary>
    ''' Doubles backslashes and single quotes so the value can sit inside a quoted SQL literal, e.g.
    ''' O'K\ becomes O''K\\.
    ''' </summary>
    Private Function EscapeSqlText(ByVal value As String) As String
        Return Replace(Replace(value, "\", "\\"), "'", "''")
    End Function

    Private Sub print_butt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles print_butt.Click
        If PrintDocument1.PrinterSettings.IsValid = False Then
            MsgBox("沒有設定印表機", MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        ' Any failure jumps to errexit, which also resets the print guard and the cursor.
        On Error GoTo errexit
        printingno1 = printingno1 + 1
        If printingno1 > 1 Then
            Exit Sub
        End If
        toexcel = False

        print1.papernotype = 0

        ' Header rows for this shop and purchase number; if none are found, nothing is printed and
        ' the guard is reset.
        _headerSql = "SELECT * FROM purchd1 where shop = '" & EscapeSqlText(shopno) & "' and purch_no = '" & EscapeSqlText(textbox(0).Text) & "' order by purch_no "
        opensqldbase(_headerSql, _headerTable, dbopenrst1p)
        If _headerTable.Rows.Count = 0 Then
            printingno1 = 0
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        ' Detail rows of the same purchase, in row sequence order.
        _detailSql = "SELECT * FROM purchd2 where shop = '" & EscapeSqlText(shopno) & "' and purch_no = '" & EscapeSqlText(textbox(0).Text) & "' order by row_seq "
        opensqldbase(_detailSql, _detailTable, dbopenrst2p)
        ' The report loop visits header rows 0 to RecMax_i; the empty case has already returned.
        RecMax_i = _headerTable.Rows.Count - 1

        ' Builds every print line into print1 before any page is drawn.
        Rpt_MainRtn()

        If preview = True Then
            ' Both branches reset print1 for the page pass before BeginPrint and PrintPage run.
            print1.startprintinit()
            PrintPreviewDialog1.Document = PrintDocument1
            PrintDocument1.PrinterSettings.PrinterName = "Pos Preview"
            PrintPreviewDialog1.Text = "預覽 - " & printpgmname
            PrintPreviewDialog1.WindowState = FormWindowState.Maximized
            PrintPreviewDialog1.ShowInTaskbar = True
            PrintPreviewDialog1.PrintPreviewControl.Zoom = 1
            PrintPreviewDialog1.ShowDialog()
        Else
            print1.startprintinit()
            PrintDocument1.DocumentName = printpgmname
            PrintDocument1.Print()
            ' In preview mode the document is instead disposed and recreated when the preview
            ' dialog closes.
            PrintDocument1.Dispose()
        End If
        printingno1 = 0
        Me.Cursor = Cursors.Default
        Exit Sub
errexit:
        writeerrlog(Me.Name, Err.Number & " " & ErrorToString(Err.Number))
        printingno1 = 0
        Me.Cursor = Cursors.Default
        Exit Sub

    End Sub

    ''' <summary>
    ''' Runs once per print job, before the first PrintPage.
    ''' </summary>
    Private Sub PrintDocument1_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.BeginPrint

        ' Zero margins set here are what PrintPage uses as its drawing origin.
        PrintDocument1.DefaultPageSettings.Margins.Top = 0
        PrintDocument1.DefaultPageSettings.Margins.Left = 0

        ' With a page range, pageno is advanced so the first PrintPage (which increments before
        ' drawing) lands on FromPage; e.g. papernotype 0 and FromPage 3 adds 2, and PrintPage then
        ' prints page 3.
        If PrintDocument1.PrinterSettings.PrintRange = Printing.PrintRange.SomePages Then
            If print1.papernotype = 0 Then
                print1.pageno = print1.pageno + PrintDocument1.PrinterSettings.FromPage - 1
            End If
            ' papernotype 1 adds FromPage for an even start and FromPage-1 for an odd one, e.g. 4
            ' adds 4 and 3 adds 2.
            If print1.papernotype = 1 Then
                If PrintDocument1.PrinterSettings.FromPage = Int(PrintDocument1.PrinterSettings.FromPage / 2) * 2 Then
                    print1.pageno = print1.pageno + PrintDocument1.PrinterSettings.FromPage
                Else
                    print1.pageno = print1.pageno + PrintDocument1.PrinterSettings.FromPage - 1
                End If
            End If
            ' papernotype 2 adds FromPage-2 for an even start and FromPage-1 for an odd one, e.g.
            ' 4 adds 2 and 3 adds 2.
            If print1.papernotype = 2 Then
                If PrintDocument1.PrinterSettings.FromPage = Int(PrintDocument1.PrinterSettings.FromPage / 2) * 2 Then
                    print1.pageno = print1.pageno + PrintDocument1.PrinterSettings.FromPage - 2
                Else
                    print1.pageno = print1.pageno + PrintDocument1.PrinterSettings.FromPage - 1
                End If
            End If
            ' ToPage caps the last page printed.
            If PrintDocument1.PrinterSettings.ToPage < print1.pagemax Then
                print1.pagemax = PrintDocument1.PrinterSettings.ToPage
            End If
            ' Clamping to pagemax-1 keeps at least one page: with pagemax 5 and a start of 7,
            ' pageno becomes 4 and page 5 is printed.
            If print1.pageno > print1.pagemax - 1 Then
                print1.pageno = print1.pagemax - 1
            End If
        End If
    End Sub

    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim line1 As String
        Dim linefont, font1, font2 As System.Drawing.Font
        Dim startx As Single = 0
        Dim starty As Single
        Dim pageY As Single
        Dim i As Int32
        font1 = New System.Drawing.Font("細明體", 9)
        font2 = New System.Drawing.Font("細明體", 9, FontStyle.Underline)
        linefont = font1
        ' The margin bounds are overwritten on the next lines by DefaultPageSettings margins,
        ' which BeginPrint set to zero.
        startx = e.MarginBounds.Left
        starty = e.MarginBounds.Top
        startx = PrintDocument1.DefaultPageSettings.Margins.Left
        starty = PrintDocument1.DefaultPageSettings.Margins.Top

        ' papernotype 0 advances one page per sheet; any other type advances two.
        If print1.papernotype = 0 Then
            print1.pageno = print1.pageno + 1
        Else
            print1.pageno = print1.pageno + 2
        End If

        For i = 1 To print1.linemax
            line1 = print1.prline(i + (print1.pageno - 1) * print1.linemax)
            ' Since i starts at 1, the first line is drawn one line height below the top margin.
            pageY = starty + i * linefont.GetHeight(e.Graphics)
            e.Graphics.DrawString(line1, linefont, Brushes.Black, startx, pageY, New StringFormat())
        Next

        If print1.papernotype = 0 Then
            If print1.pageno >= print1.pagemax Then
                e.HasMorePages = False
            Else
                e.HasMorePages = True
            End If
        Else
            ' For two-page types the job also stops when the next page number would reach pagemax.
            If print1.pageno >= print1.pagemax Or print1.pageno + 1 >= print1.pagemax Then
                e.HasMorePages = False
            Else
                e.HasMorePages = True
            End If
        End If
        ' Fonts are created and disposed on every page.
        font1.Dispose()
        font2.Dispose()

    End Sub

    Private Sub PrintPreviewDialog1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintPreviewDialog1.GotFocus
        PrintPreviewDialog1.Location = New System.Drawing.Point(50, 50)
    End Sub

    ''' <summary>
    ''' Both objects are disposed and replaced after each preview; because they are WithEvents
    ''' fields, assigning new instances reattaches this class's Handles event handlers.
    ''' </summary>
    Private Sub PrintPreviewDialog1_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintPreviewDialog1.Closed
        PrintDocument1.Dispose()
        PrintPreviewDialog1.Dispose()
        PrintDocument1 = New System.Drawing.Printing.PrintDocument
        PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog

    End Sub

    ''' <summary>
    ''' Control-break loop: for each header row, the outermost level whose key changed decides the
    ''' break; the CurrLv routines for that level and all inner levels run inner-first to close the
    ''' old groups, then the ReiniLv routines reopen them and the saved keys are updated for that
    ''' level and below.
    ''' </summary>
    Public Sub Rpt_MainRtn()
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

        GetRecEOF = False

        Rpt_init()

        For _reportIndex = 0 To RecMax_i
            Rpt_GetCurrRec()

            If GetRecEOF = True Then
                Exit For
            End If
            If CurrLv5Val <> SaveLv5Val Then
                ' An empty saved key means this is the first group at this level, so nothing is
                ' closed, only opened.
                If SaveLv5Val = "" Then
                    ReiniLv5()
                    ReiniLv4()
                    ReiniLv3()
                    ReiniLv2()
                    ReiniLv1()
                Else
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
                SaveLv5Val = CurrLv5Val
                SaveLv4Val = CurrLv4Val
                SaveLv3Val = CurrLv3Val
                SaveLv2Val = CurrLv2Val
                SaveLv1Val = CurrLv1Val

                If GetRecEOF = True Then
                    Exit For
                End If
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

                    If GetRecEOF = True Then
                        Exit For
                    End If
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

                        If GetRecEOF = True Then
                            Exit For
                        End If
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

                            If GetRecEOF = True Then
                                Exit For
                            End If
                        Else
                            If CurrLv1Val <> SaveLv1Val Then
                                If SaveLv1Val = "" Then
                                    ReiniLv1()
                                Else
                                    CurrLv1()

                                    ReiniLv1()
                                End If
                                SaveLv1Val = CurrLv1Val

                                If GetRecEOF = True Then
                                    Exit For
                                End If

                            End If
                        End If
                    End If
                End If
            End If

            ' The header routine runs once, after the first record's groups are opened.
            If _reportIndex = 0 Then
                Rpt_HeaderRtn()
            End If

            If GetRecEOF = True Then
                Exit For
            End If

            Rpt_DataProcess()

            If GetRecEOF = True Then
                Exit For
            End If

        Next

        ' After the loop, the open groups are closed from the outermost open level inward and
        ' their saved keys cleared, so each later check finds "" and is skipped. E.g. level-1 keys
        ' A, A, B: row 0 opens A, row 1 matches, row 2 closes A and opens B, and this tail closes
        ' B.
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
        ' Rpt_end runs after the last group is closed, then one empty line is appended.
        Rpt_end()
        print1.prlineRtn("")

    End Sub

    ''' <summary>
    ''' Starts a fresh print1 buffer and sets the page width and lines per page used by PrintPage;
    ''' preview is also cleared here.
    ''' </summary>
    Private Sub Rpt_init()

        print1.printinit()
        print1.pagewidth = 40
        print1.linemax = 999
        preview = False

    End Sub

    Private Sub Rpt_HeaderRtn()

    End Sub

    ''' <summary>
    ''' Only level 1 gets a key, from column 0 of the current header row; levels 2 to 5 stay "", so
    ''' only level-1 breaks occur.
    ''' </summary>
    Private Sub Rpt_GetCurrRec()
        CurrLv1Val = _headerTable.Rows(_reportIndex).Item(0)

    End Sub

End Class
