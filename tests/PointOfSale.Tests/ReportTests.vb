Imports System.Reflection

''' <summary>
''' The four sales reports on sales history rows written as InvoiceEntryForm's save writes them
''' (inv_his, trn_type 600201), opened from the menu, with each output.
''' </summary>
Public Class ReportTests

    ''' <summary>Four sale lines of this shop before today, and three rows the reports leave out.</summary>
    Private Sub Sales()
        ' The history table is emptied after the start, so the reports see only the seven rows
        ' inserted below.
        TestDb.Start()
        Sql("DELETE FROM inv_his")
        ' Today's date in the form the insert uses, for the one row the reports must leave out
        ' because it is not before today.
        Dim today As String = Format(Now, "yyyy-MM-dd")
        ' Kept rows: A0001 (2×30=60, 4×10=40), A0002 (3×30=90) and A0003 (1×80=80), 270 in all.
        ' Profit is amount less qty × average_cost, so 36+24+54+50 = 164. Each of the last three
        ' rows differs from a kept row only by shop 02, trn_type 600301 or today's date, and all
        ' three use P009, so any leak shows up by that code.
        Sql("INSERT INTO inv_his (shop, inv_no, inv_date, inv_ctime, post_date, trn_type, row_seq, prd_code, prd_desc, prd_qty, u_price_sell, amt, average_cost, prd_brand, prd_category, customer_code) VALUES " &
            "('01', 'A0001', '2025-10-05', '2025-10-05 10:00', '2025-10-05', '600201', 1, 'P001', 'Black tea', 2, 30, 60, 12, 'B1', 'C1', '')," &
            "('01', 'A0001', '2025-10-05', '2025-10-05 10:00', '2025-10-05', '600201', 2, 'P002', 'Green tea', 4, 10, 40, 4, 'B2', 'C1', '')," &
            "('01', 'A0002', '2025-10-06', '2025-10-06 11:00', '2025-10-06', '600201', 1, 'P001', 'Black tea', 3, 30, 90, 12, 'B1', 'C1', '')," &
            "('01', 'A0003', '2025-11-02', '2025-11-02 12:00', '2025-11-02', '600201', 1, 'P003', 'Coffee', 1, 80, 80, 30, 'B2', 'C2', '')," &
            "('02', 'B0001', '2025-10-05', '2025-10-05 10:00', '2025-10-05', '600201', 1, 'P009', 'Other shop', 9, 1, 9, 1, 'B1', 'C1', '')," &
            "('01', 'A0004', '2025-10-05', '2025-10-05 10:00', '2025-10-05', '600301', 1, 'P009', 'Other type', 9, 1, 9, 1, 'B1', 'C1', '')," &
            "('01', 'A0005', '" & today & "', '" & today & " 09:00', '" & today & "', '600201', 1, 'P009', 'Today', 9, 1, 9, 1, 'B1', 'C1', '')")
    End Sub

    ''' <summary>Opens a report from the menu as a user does.</summary>
    Private Function OpenReport(Of T As Form)(pgm As String) As T
        Dim report = ProgramMenu.OpenProgram(Of T)(pgm)
        ' A missing form fails the test here at once, instead of later on a null reference.
        Assert.NotNull(report)
        Return report
    End Function

    ''' <summary>Types into the report's fields (ControlName, text, ...), leaving each as a user does.</summary>
    Private Sub Fill(report As Form, ParamArray fields As String())
        Ui.Run(Sub()
                   report.Activate()
                   ' fields alternates control name and text, so the loop steps by two; Find
                   ' searches nested containers, and a name that matches nothing throws on (0).
                   For i As Integer = 0 To fields.Length - 1 Step 2
                       Dim box = report.Controls.Find(fields(i), True)(0)
                       box.Focus()
                       box.Text = fields(i + 1)
                       ' Moving focus on runs the field's leave handling as a Tab would; that is
                       ' what turns 20251001 into 2025/10/01 in the brand test.
                       report.SelectNextControl(box, True, True, True, True)
                   Next
               End Sub)
    End Sub

    Private Sub Choose(report As Form, radio As String)
        Ui.Run(Sub() CType(report.Controls.Find(radio, True)(0), RadioButton).Checked = True)
    End Sub

    Private Sub Ok(report As Form)
        Ui.Run(Sub() CType(report.Controls.Find("ok_butt", True)(0), Button).PerformClick())
    End Sub

    ''' <summary>The lines of the text file the report wrote (txt\ form name and title .txt).</summary>
    Private Function TextFile(name As String) As String()
        Return File.ReadAllLines(TestDb.DataDir & "txt/" & name & ".txt")
    End Function

    ''' <summary>The report's lines with their runs of spaces made single.</summary>
    Private Function Squeeze(lines As IEnumerable(Of String)) As List(Of String)
        ' Column alignment depends on field widths, so every run of spaces becomes one; blank
        ' columns then vanish, which is why a day total reads only date, amount and profit.
        Return lines.Select(Function(l) Text.RegularExpressions.Regex.Replace(l.Trim(), " +", " ")).ToList()
    End Function

    <Fact>
    Public Sub SalesDetailWithProfitWritesLinesDayMonthAndGrandTotalsToTextFile()
        Sales()
        Dim report = OpenReport(Of ComboBoxForm)("rp001")
        ' RadioBut_print3 is the choice whose output is read back below from the text file.
        Choose(report, "RadioBut_print3")
        Ok(report)
        Dim lines = Squeeze(TextFile("ComboBoxForm銷售明細 (成本, 毛利)"))
        Assert.Contains("2025/10/05 A0001 P001 B1 Black tea 2 30.00 12.00 60.00 36.00", lines)
        Assert.Contains("2025/10/05 A0001 P002 B2 Green tea 4 10.00 4.00 40.00 24.00", lines)
        ' 2025/10/05 gives 60+40 = 100 amount and 36+24 = 60 profit; month 202510 adds 90 and 54
        ' to reach 190 and 114.
        Assert.Contains("2025/10/05 100.00 60.00", lines)
        Assert.Contains("2025/10/06 90.00 54.00", lines)
        Assert.Contains("202510 190.00 114.00", lines)
        Assert.Contains("202511 80.00 50.00", lines)
        Assert.Contains("總數 270.00 164.00", lines)
        Assert.DoesNotContain(lines, Function(l) l.Contains("P009"))
        Assert.True(Ui.Get(Function() report.IsDisposed))
        Assert.NotNull(Open(Of mainfrm2)())
    End Sub

    <Fact>
    Public Sub SalesDetailPreviewForOneBrandAndDateRangeListsOnlyThoseSales()
        Sales()
        Dim report = OpenReport(Of DateRangeFilterForm)("or501")
        ' Brand B2 within October leaves a single line, P002 on A0001 at 4 × 10.00 = 40.00; P003
        ' is also B2 but falls in November.
        Fill(report, "TextBox2", "B2", "TextBox4", "20251001", "TextBox5", "20251031")
        Assert.Equal("2025/10/01", Ui.Get(Function() report.TextBox4.Text))
        ' The preview is modal: the click is posted, and the test looks at the open dialog.
        Ui.Run(Sub() report.BeginInvoke(New MethodInvoker(Sub() report.ok_butt.PerformClick())))
        Dim preview As PrintPreviewDialog = Nothing
        ' The loop polls up to 50 times at 200 ms. The dialog alone is not enough, because the
        ' page list stays Nothing until the preview has rendered.
        For i As Integer = 1 To 50
            Ui.Wait(200)
            preview = Open(Of PrintPreviewDialog)()
            If preview IsNot Nothing AndAlso Ui.Get(Function() PreviewPages(preview)) IsNot Nothing Then Exit For
        Next
        Assert.NotNull(preview)
        Assert.Equal("預覽 - 銷售明細", Ui.Get(Function() preview.Text))
        Dim pages = Ui.Get(Function() PreviewPages(preview))
        Assert.Equal(1, pages.Length)
        Dim page = CType(pages(0).Image, Bitmap)
        ' Samples every fourth pixel down a line a tenth of the way across the page; one pixel
        ' darker than 0.5 brightness shows that something was drawn on the page.
        Assert.Contains(Enumerable.Range(0, page.Height \ 4), Function(y) page.GetPixel(page.Width \ 10, y * 4).GetBrightness() < 0.5)
        ' The page is drawn from these lines.
        Dim lines = Squeeze(print1.prline.Skip(1).Take(print1.linectr))
        Assert.Contains("2025/10/05 A0001 P002 B2 Green tea 4 10.00 40.00", lines)
        Assert.Contains("202510 40.00", lines)
        Assert.Contains("總數 40.00", lines)
        Assert.DoesNotContain(lines, Function(l) l.Contains("P001") OrElse l.Contains("P003"))
        ' Closing the preview readies the report for another run.
        Ui.Run(Sub() preview.Close())
        Ui.Wait()
        Assert.True(Ui.Get(Function() report.ok_butt.Enabled))
        Assert.False(Ui.Get(Function() report.IsDisposed))
    End Sub

    Private Function PreviewPages(preview As PrintPreviewDialog) As Printing.PreviewPageInfo()
        ' Reads PrintPreviewControl's non-public page_infos field by reflection, under the name
        ' the runtime's implementation gives it.
        Return CType(GetType(PrintPreviewControl).GetField("page_infos", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(preview.PrintPreviewControl), Printing.PreviewPageInfo())
    End Function

    <Fact>
    Public Sub DailySummaryPrintsADayLineEachWithMonthAndGrandTotals()
        Sales()
        Dim report = OpenReport(Of DataEntryForm2)("rp002")
        ' RadioBut_print2 sends this report to the printer, and the PDF it produces is read back
        ' below.
        Choose(report, "RadioBut_print2")
        ' Taken before the click so the PDF search can pass over files written earlier.
        Dim started = Now
        Ok(report)
        Assert.True(Ui.Get(Function() report.IsDisposed))
        ' For 2025/10/05: qty 2+4 = 6, cost 2×12 + 4×4 = 40, amount 100, profit 60. The grand
        ' total of 10, 106, 270 and 164 adds the same columns over all three days.
        Dim lines = PrintedPdf("2025/10/05 6 40.00 100.00 60.00", started)
        Assert.Contains("2025/10/06 3 36.00 90.00 54.00", lines)
        Assert.Contains("202510 9 76.00 190.00 114.00", lines)
        Assert.Contains("2025/11/02 1 30.00 80.00 50.00", lines)
        Assert.Contains("202511 1 30.00 80.00 50.00", lines)
        Assert.Contains("總數 10 106.00 270.00 164.00", lines)
    End Sub

    ''' <summary>The lines of the PDF that the printer "Pos Preview" wrote after started, the one holding line.</summary>
    Private Function PrintedPdf(line As String, started As Date) As List(Of String)
        For i As Integer = 1 To 60
            ' Sixty polls at 500 ms allow about 30 s; files written up to one second before
            ' started also count.
            For Each pdf In New DirectoryInfo("/var/spool/cups-pdf/out").GetFiles("*.pdf").Where(Function(f) f.LastWriteTime >= started.AddSeconds(-1))
                Dim txt = Path.GetTempFileName()
                TestDb.Sh("pdftotext -raw '" & pdf.FullName & "' '" & txt & "' 2>/dev/null")
                Dim lines = Squeeze(File.ReadAllLines(txt))
                ' Several PDFs may fall in the time window, so the wanted one is recognised by
                ' holding the whole squeezed line.
                If lines.Contains(line) Then Return lines
            Next
            Threading.Thread.Sleep(500)
        Next
        Throw New Exception("no PDF printed")
    End Function

    <Fact>
    Public Sub TopProductsRankByQuantityOrByAmountUpToTheNumberAsked()
        Sales()
        Dim report = OpenReport(Of DataEntryForm)("or504")
        Assert.Equal("20", Ui.Get(Function() report.TextBox6.Text))
        Fill(report, "TextBox6", "2")
        Choose(report, "RadioBut_print3")
        Ok(report)
        ' By quantity, P001 has 2+3 = 5, P002 has 4 and P003 has 1, so the top two are P001 and
        ' P002.
        Assert.Equal({"P001 B1 Black tea 5", "P002 B2 Green tea 4"}, Squeeze(TextFile("DataEntryForm銷售排行")).Where(Function(l) l.StartsWith("P0")))
        report = OpenReport(Of DataEntryForm)("or504")
        Fill(report, "TextBox6", "2")
        ' RadioButton72 ranks by amount instead: P001 60+90 = 150, P003 80, P002 40.
        Choose(report, "RadioButton72")
        Choose(report, "RadioBut_print3")
        Ok(report)
        Assert.Equal({"P001 B1 Black tea 150.00", "P003 B2 Coffee 80.00"}, Squeeze(TextFile("DataEntryForm銷售排行")).Where(Function(l) l.StartsWith("P0")))
    End Sub

    ''' <summary>
    ''' The Excel export ends the program, so each runs in a process of its own (ReportExport), all
    ''' four at once; each copies txt\blank.xls to its workbook and writes the cells.
    ''' </summary>
    <Fact>
    Public Sub ExcelExportsWriteEachReportIntoItsWorkbookAndEndTheProgram()
        Sales()
        ' All four exports run at once as separate processes; or501 gets brand B1 and or504 a top
        ' count of 2, each passed as name=value.
        Dim children = {Export("rp001"), Export("rp002"), Export("or501", "TextBox2=B1"), Export("or504", "TextBox6=2")}
        For Each child In children
            Assert.True(child.WaitForExit(120000), "export still running")
            Assert.True(child.ExitCode = 0, child.StandardOutput.ReadToEnd() & child.StandardError.ReadToEnd())
        Next
        Dim detail = Sheet("ComboBoxForm銷售明細 (成本, 毛利)")
        Assert.Equal({"日期", "發票編號", "貨品編號", "品牌編號", "貨品內容", "數量", "單價", "成本", "金額", "盈虧"}, detail(3))
        Assert.Contains(detail, Function(r) r.SequenceEqual({"2025/10/05", "A0001", "P001", "B1", "Black tea", "2", "30.00", "12.00", "60.00", "36.00"}))
        Assert.Contains(detail, Function(r) r.SequenceEqual({"總數", "", "", "", "", "", "", "", "270.00", "164.00"}))
        Dim daily = Sheet("DataEntryForm2每日銷售總結")
        Assert.Contains(daily, Function(r) r.SequenceEqual({"總數", "10", "106.00", "270.00", "164.00"}))
        ' The rows after the totals are located relative to the profit row rather than by fixed
        ' indexes.
        Dim profit = Array.FindIndex(daily, Function(r) r(0) = "本月毛利")
        Assert.Equal({"本月毛利", "", "", "", "164.00"}, daily(profit))
        Assert.Equal({"", "租金", "", "0"}, daily(profit + 4))
        ' Sheet rows count from 1, so the profit row at index p is row p+1. The expenses sum
        ' covers D(p+5)..D(p+18), which are indexes p+4 to p+17, and sits itself at row p+19. With
        ' p = 30 it sums D35..D48.
        Assert.Equal({"本月支出", "", "", "", "=sum(D" & profit + 5 & "..D" & profit + 18 & ")"}, daily(profit + 18))
        ' The month's result is the profit in E(p+1) less the expenses total in E(p+19).
        Assert.Equal({"本月盈虧", "", "", "", "=+E" & profit + 1 & "-E" & profit + 19}, daily(profit + 19))
        Dim brand = Sheet("DateRangeFilterForm銷售明細")
        ' Brand B1 with no date range given keeps P001's 60 + 90 = 150; the B1 row of shop 02 is
        ' left out.
        Assert.Contains(brand, Function(r) r.SequenceEqual({"總數", "", "", "", "", "", "", "150.00"}))
        Assert.DoesNotContain(brand, Function(r) r.Contains("P002"))
        Dim top = Sheet("DataEntryForm銷售排行")
        Assert.Equal({"P001", "B1", "Black tea", "5"}, top(5))
        Assert.Equal({"P002", "B2", "Green tea", "4"}, top(6))
        Assert.Equal("End of Report", top(8)(0))
    End Sub

    Private Function Export(pgm As String, ParamArray fields As String()) As Process
        Dim exe = Path.Combine(Path.GetDirectoryName(GetType(ReportTests).Assembly.Location), "ReportExport.exe")
        ' The arguments are the exe path, the program code and each field=value pair, each wrapped
        ' in double quotes for mono's command line.
        Dim args = String.Join(" ", {exe, pgm}.Concat(fields).Select(Function(a) """" & a & """"))
        Return Process.Start(New ProcessStartInfo("mono", args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
    End Function

    ''' <summary>The cells of a workbook the export saved (tab-separated text), trimmed, a row each.</summary>
    Private Function Sheet(name As String) As String()()
        Return File.ReadAllLines(TestDb.DataDir & "txt/" & name & ".xls").Select(Function(l) l.Split(ControlChars.Tab).Select(Function(c) c.Trim()).ToArray()).ToArray()
    End Function
End Class
