Imports System.Threading

Public Class DailyCloseTests
    ''' <summary>Types text into the focused control of the active form and presses Enter.</summary>
    Private Sub Type(text As String)
        Ui.Run(Sub() SendKeys.Send(text.Substring(0, 1)))
        Ui.Wait(400)
        Ui.Run(Sub() CType(Form.ActiveForm.ActiveControl, TextBox).Text = text)
        Ui.Run(Sub() SendKeys.Send("{Enter}"))
        Ui.Wait(400)
    End Sub

    ''' <summary>A function key on the focused control (Mono's SendKeys can't send them).</summary>
    Private Sub Press(key As Keys)
        Ui.Run(Sub() GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Form.ActiveForm.ActiveControl, {New KeyEventArgs(key)}))
        Ui.Wait(400)
    End Sub

    ''' <summary>The program's start on a day with no sales and no closes yet.</summary>
    Private Sub Start()
        TestDb.Start()
        For Each table In {"invd1", "invd2", "invh1", "invh2", "inv_his", "ctrl_invno", "his_invamt", "post_todate", "stock_qty", "stock_qty_his", "product"}
            Sql("DELETE FROM " & table)
        Next
    End Sub

    ''' <summary>The invoice screen, opened from the menu in the given mode.</summary>
    Private Function Invoices(pgm As String) As InvoiceEntryForm
        Dim f = ProgramMenu.OpenProgram(Of InvoiceEntryForm)(pgm)
        Ui.Activate(f)
        Return f
    End Function

    ''' <summary>
    ''' Three sales on the invoice screen: P001 + P002 paid 40 CASH (F2, change 5), 2 x P002 paid 50
    ''' VISA (F4), and P003 held (Hold Y, no payment). Then the close (dp007) is opened and posted;
    ''' returns the preview it showed first.
    ''' </summary>
    Private Function CloseDay() As String
        Start()
        Sql("INSERT INTO product (prd_code, prd_desc1, sell_price1) VALUES ('P001', '藍筆', 10), ('P002', '筆記簿', 25), ('P003', '擦膠', 4)")
        Sql("INSERT INTO stock_qty (shop, prd_code, qty) VALUES ('01', 'P001', 100), ('01', 'P002', 50), ('01', 'P003', 20)")
        Dim inv = Invoices("dp001")
        For Each sale In {({"P001", "P002"}, Keys.F2, "40"), ({"2+P002"}, Keys.F4, "50"), ({"P003"}, Keys.None, "Y")}
            For Each line In sale.Item1
                Type(line)
            Next
            Type("0")
            If sale.Item2 = Keys.None Then Ui.Run(Sub() inv.TextBox17.Focus()) Else Press(sale.Item2)
            Type(sale.Item3)
            Press(Keys.F12)
            ' The screen then tabs from the invoice number into the grid; here that key can come while
            ' the receipt's print has the focus, so the cashier clicks into the grid.
            Ui.Wait(1000)
            Ui.Activate(inv)
            Ui.Run(Sub() inv.DataGrid1.Focus())
        Next
        Ui.CloseAll()
        Dim f = ProgramMenu.OpenProgram(Of DailyCloseForm)("dp007")
        Dim preview = Ui.Get(Function() f.TextBox1.Text)
        Ui.Answers.Enqueue(DialogResult.Yes)
        Ui.Run(Sub() f.post_butt.PerformClick())
        Return preview
    End Function

    Private Function Rows(query As String) As String()
        Return Sql(query).Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", r.ItemArray.Select(Function(x) x.ToString()))).ToArray()
    End Function

    ''' <summary>
    ''' The report's lines as the program sent them to the printer (print1's buffer), once "Pos Preview"
    ''' has written a PDF with marker since started. (Ghostscript in cups-pdf turns some glyph runs into
    ''' pictures, so the PDF's text is not read line by line.)
    ''' </summary>
    Private Function PrintedReport(started As Date, marker As String) As String
        For i As Integer = 1 To 40
            For Each p In New DirectoryInfo("/var/spool/cups-pdf/out").GetFiles("*.pdf").Where(Function(x) x.LastWriteTime >= started)
                TestDb.Sh("pdftotext -layout '" & p.FullName & "' '" & p.FullName & ".txt'")
                If File.ReadAllText(p.FullName & ".txt").Contains(marker) Then Return String.Join(vbLf, print1.prline.Take(print1.linectr + 1))
            Next
            Thread.Sleep(500)
        Next
        Throw New Exception("no report printed")
    End Function

    <Fact>
    Public Sub CloseMovesTheDayToHistoryBacksUpAndPrintsItsReport()
        Dim started = Now.AddSeconds(-1)
        Dim preview = CloseDay()
        Dim inv1 = "1" & Format(Today, "yy") & "0000001", inv2 = "1" & Format(Today, "yy") & "0000002"
        Assert.Matches("最後一張發票 : " & inv2 & "(.|\n)*VISA 信用卡 +\(1\) +50\.0(.|\n)*銷售總額 +\(2\) +85\.0", preview)
        Assert.Contains("是否要進行 " & Format(Today, "yyyy/MM/dd") & " 日結 ? ", Messages)
        ' The held invoice stays; the two paid ones are in history with their lines.
        Assert.Equal({"1" & Format(Today, "yy") & "0000003 Y"}, Rows("SELECT inv_no, hold FROM invd1"))
        Assert.Equal({"P003"}, Rows("SELECT prd_code FROM invd2"))
        Assert.Equal({inv1 & " CASH 40 5", inv2 & " VISA 50 0"}, Rows("SELECT inv_no, payment_code1, payment_receipt1, cash_exchange1 FROM invh1 ORDER BY inv_no"))
        Assert.Equal({inv1 & " P001 1", inv1 & " P002 1", inv2 & " P002 2"}, Rows("SELECT inv_no, prd_code, prd_qty FROM invh2 ORDER BY inv_no, row_seq"))
        Assert.Equal({"00 0 2", "CASH 35 1", "DEPOSIT 0 0", "VISA 50 1"}, Rows("SELECT payment_code, amt, NoInv FROM his_invamt WHERE inv_date = CURDATE() ORDER BY payment_code"))
        Assert.Equal(1, Sql("SELECT * FROM post_todate WHERE post_date = CURDATE()").Rows.Count)
        Assert.Equal({"P001 99", "P002 47", "P003 19"}, Rows("SELECT prd_code, qty FROM stock_qty_his WHERE post_date = CURDATE() ORDER BY prd_code"))
        ' The backup was dumped before the move; the marker file is gone and the screen closed.
        Assert.Contains("'" & inv2 & "'", File.ReadAllText(TestDb.DataDir & "backup/posbackup" & Trim(File.ReadAllLines(TestDb.DataDir & "backup.txt")(0)) & ".sql"))
        Assert.False(File.Exists(TestDb.DataDir & "updating.txt"))
        Assert.Null(Open(Of DailyCloseForm)())
        Dim report = PrintedReport(started, "------------------------- -----------")
        For Each line In {"現金 +\(1\) +35\.0", "VISA 信用卡 +\(1\) +50\.0", "銷售總額 +\(2\) +85\.0", "- - 日結完成 - -"}
            Assert.Matches(line, report)
        Next
        ' The old-invoices screen (dp003) finds a moved invoice.
        Dim old = Invoices("dp003")
        Type(inv2)
        Assert.Equal("VISA", Ui.Get(Function() old.TextBox7.Text))
    End Sub

    <Fact>
    Public Sub PreviewLeavesTheDatesOfAnEarlierDaysSaleAsTheyAre()
        Start()
        Sql("INSERT INTO product (prd_code, prd_desc1, sell_price1) VALUES ('P001', '藍筆', 10)")
        Sql("INSERT INTO stock_qty (shop, prd_code, qty) VALUES ('01', 'P001', 100)")
        Invoices("dp001")
        Type("P001")
        Type("0")
        Press(Keys.F2)
        Type("10")
        Press(Keys.F12)
        Ui.Wait(1000)
        Ui.CloseAll()
        Sql("UPDATE invd1 SET inv_date = CURDATE() - INTERVAL 1 DAY")
        Sql("UPDATE inv_his SET inv_date = CURDATE() - INTERVAL 1 DAY")
        ' Opening the close shows its preview; leaving it posts nothing.
        ProgramMenu.OpenProgram(Of DailyCloseForm)("dp007")
        Ui.CloseAll()
        Assert.Equal({"1"}, Rows("SELECT DISTINCT DATEDIFF(CURDATE(), inv_date) FROM invd1"))
        Assert.Equal({"1"}, Rows("SELECT DISTINCT DATEDIFF(CURDATE(), inv_date) FROM inv_his"))
    End Sub

    <Fact>
    Public Sub ReprintPrintsTheSameTotals()
        CloseDay()
        Dim started = Now
        Dim f = ProgramMenu.OpenProgram(Of ReprintDailyReportForm)("dp008")
        Assert.Equal(Format(Today.AddDays(-1), "yyyy/MM/dd"), Ui.Get(Function() f.TextBox0.Text))
        Ui.Run(Sub()
                   f.TextBox0.Text = Format(Today, "yyMMdd")
                   f.TextBox1.Focus()
               End Sub)
        Ui.Answers.Enqueue(DialogResult.Yes)
        Ui.Run(Sub() f.post_butt.PerformClick())
        Dim report = PrintedReport(started, "CASH")
        Assert.Contains("日結日期 : " & Format(Today, "yyyy/MM/dd"), report)
        ' The same totals, by payment code.
        For Each line In {"CASH +\(1\) +35\.0", "VISA +\(1\) +50\.0", "銷售總額 +\(2\) +85\.0", "- - 重印日結完成 - -"}
            Assert.Matches(line, report)
        Next
        Assert.Null(Open(Of ReprintDailyReportForm)())
    End Sub

    <Fact>
    Public Sub NoInvoicesNothingToCloseAndNoCloseToReprint()
        Start()
        Dim f = ProgramMenu.OpenProgram(Of DailyCloseForm)("dp007")
        Assert.Equal({Format(Today, "yyyy/MM/dd") & " 沒有發票"}, Messages)
        Assert.False(Ui.Get(Function() f.post_butt.Enabled))
        Ui.CloseAll()
        Dim r = ProgramMenu.OpenProgram(Of ReprintDailyReportForm)("dp008")
        Ui.Answers.Enqueue(DialogResult.Yes)
        Ui.Run(Sub() r.post_butt.PerformClick())
        Assert.Contains("沒有資料記錄, 請再選擇 !!", Messages)
        Assert.True(Ui.Get(Function() r.post_butt.Enabled))
    End Sub
End Class
