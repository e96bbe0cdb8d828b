Imports System.Threading

Public Class InvoiceTests

    ''' <summary>Products P001 (barcode 4891234567890), P002, P003 in stock; opens the invoice screen as the menu does.</summary>
    Private Function OpenInvoice(pgm As String, Optional start As Boolean = True) As InvoiceEntryForm
        If start Then
            TestDb.Start()
            For Each table In {"product", "prd_key", "stock_qty", "invd1", "invd2", "inv_his", "ctrl_invno"}
                Sql("DELETE FROM " & table)
            Next
            Sql("INSERT INTO product (prd_code, prd_desc1, prd_brand, sell_price1) VALUES ('P001', 'Blue Pen 藍筆', 'PILOT', 10), ('P002', 'Notebook 筆記簿', 'MUJI', 25), ('P003', 'Eraser 擦膠', 'MUJI', 4)")
            Sql("INSERT INTO prd_key (prd_key, prd_code, bar_pk) VALUES ('4891234567890', 'P001', 1)")
            ' A shop code that is not a number.
            shopno = "S1"
            Sql("INSERT INTO stock_qty (shop, prd_code, qty) VALUES ('S1', 'P001', 100), ('S1', 'P002', 50), ('S1', 'P003', 20)")
            TestDb.Sh("sqlite3 '" & TestDb.DataDir & "guser.dat' ""UPDATE pgmid SET grade = '0' WHERE pgmid LIKE 'dp00%'""")
        End If
        Dim f = ProgramMenu.OpenProgram(Of InvoiceEntryForm)(pgm)
        Ui.Activate(f)
        Return f
    End Function

    Private Sub Send(text As String, Optional ms As Integer = 400)
        Ui.Run(Sub() SendKeys.Send(text))
        Ui.Wait(ms)
    End Sub

    ''' <summary>Types text into the focused control (a "+" SendKeys can't type) and presses Enter.</summary>
    Private Sub Type(text As String)
        Send(text.Substring(0, 1))
        Ui.Run(Sub() CType(Form.ActiveForm.ActiveControl, TextBox).Text = text)
        Send("{Enter}")
    End Sub

    ''' <summary>A function key on the focused control (Mono's SendKeys can't send them).</summary>
    Private Sub Press(key As Keys, Optional ms As Integer = 400)
        Ui.Run(Sub() GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Form.ActiveForm.ActiveControl, {New KeyEventArgs(key)}))
        Ui.Wait(ms)
    End Sub

    ''' <summary>Enters the lines in the grid, leaves it with "0", pays the first payment in CASH (F2) and presses F12.</summary>
    Private Sub Sale(lines As String(), paid As String)
        For Each line In lines
            Type(line)
        Next
        Type("0")
        Press(Keys.F2)
        Type(paid)
        Press(Keys.F12, 2000)
    End Sub

    ''' <summary>The number the first sale of a database gets: 1, the year, 0000001.</summary>
    Private ReadOnly FirstInvoice As String = "1" & Format(Today, "yy") & "0000001"

    ''' <summary>Saves a sale, then opens the invoice screen in another mode of the menu and reads that invoice.</summary>
    Private Function SavedThenOpened(lines As String(), paid As String, pgm As String) As InvoiceEntryForm
        OpenInvoice("dp001")
        Sale(lines, paid)
        Ui.CloseAll()
        Dim f = OpenInvoice(pgm, start:=False)
        Type(FirstInvoice)
        Return f
    End Function

    Private Function Rows(query As String) As String()
        Return Sql(query).Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", r.ItemArray.Select(Function(x) x.ToString()))).ToArray()
    End Function

    ''' <summary>The text of the receipt PDFs that "Pos Preview" wrote since started.</summary>
    Private Function Receipts(started As Date, count As Integer) As String()
        For i As Integer = 1 To 40
            Dim pdfs = New DirectoryInfo("/var/spool/cups-pdf/out").GetFiles("*.pdf").Where(Function(p) p.LastWriteTime >= started).OrderBy(Function(p) p.LastWriteTime).ToList()
            Dim texts = pdfs.Select(Function(p)
                                        TestDb.Sh("pdftotext -layout '" & p.FullName & "' '" & p.FullName & ".txt'")
                                        Return File.ReadAllText(p.FullName & ".txt")
                                    End Function).Where(Function(t) t.Contains("多謝惠顧")).ToArray()
            If texts.Length >= count Then Return texts
            Thread.Sleep(500)
        Next
        Throw New Exception("no receipt printed")
    End Function

    <Fact>
    Public Sub NewSaleSavesLinesStockHistoryCounterAndPrintsTheReceiptTwice()
        Dim f = OpenInvoice("dp001")
        Dim started = Now.AddSeconds(-1)
        Assert.Equal("NEW", Ui.Get(Function() f.TextBox0.Text))
        Sale({"4891234567890", "3+P002"}, "100")
        Assert.Equal({"CASH 100 15 85 85"}, Rows("SELECT payment_code1, payment_receipt1, cash_exchange1, total_amt1, total_amt2 FROM invd1 WHERE inv_no = '" & FirstInvoice & "'"))
        Assert.Equal({"1 P001 BLUE PEN 藍筆 1 10 10", "2 P002 NOTEBOOK 筆記簿 3 25 75"}, Rows("SELECT row_seq, prd_code, prd_desc, prd_qty, u_sell_price1, u_amt FROM invd2 ORDER BY row_seq"))
        Assert.Equal({"P001 99", "P002 47"}, Rows("SELECT prd_code, qty FROM stock_qty WHERE prd_code < 'P003' ORDER BY prd_code"))
        Assert.Equal({"600201 P001 1 10", "600201 P002 3 75"}, Rows("SELECT trn_type, prd_code, prd_qty, amt FROM inv_his ORDER BY row_seq"))
        Assert.Equal({"1" & Format(Today, "yy") & "0000002"}, Rows("SELECT invno FROM ctrl_invno"))
        ' Two copies, the second "For Account Record" (Ghostscript in cups-pdf writes many of a
        ' receipt's Latin letters and digits as drawings, so the checks keep to its Chinese text).
        Dim printed = Receipts(started, 2)
        Assert.Contains("筆記簿", printed(0))
        Assert.Contains("現金找續", printed(0))
        Assert.Contains("會計記錄", printed(1))
        ' The next sale starts.
        Assert.Equal("NEW", Ui.Get(Function() f.TextBox0.Text))
        Assert.Empty(Messages)
        ' A counter set back, as by a second till that read it before this one saved, gives the
        ' stored number again: the header save fails, the error is shown and the save stops, so
        ' the stored sale keeps its lines and the stock is not moved.
        Sql("UPDATE ctrl_invno SET invno = '" & FirstInvoice & "'")
        Ui.Activate(f)
        ' The cashier tabs from the invoice number into the grid, as the screen does after a save.
        Ui.Run(Sub() f.TextBox0.Focus())
        Send("{Tab}")
        Sale({"P003"}, "10")
        Assert.Contains(Messages, Function(m) m.EndsWith(FirstInvoice & "-"))
        Assert.Equal({"P001", "P002"}, Rows("SELECT prd_code FROM invd2 ORDER BY row_seq"))
        Assert.Equal({"P003 20"}, Rows("SELECT prd_code, qty FROM stock_qty WHERE prd_code = 'P003'"))
    End Sub

    <Fact>
    Public Sub UnpaidBalanceIsRefused()
        Dim f = OpenInvoice("dp001")
        Sale({"P003"}, "1")
        Assert.Contains("付款不足", Messages)
        Assert.Empty(Rows("SELECT inv_no FROM invd1"))
    End Sub

    <Fact>
    Public Sub AmendedQuantityMovesStockAndHistoryAndReprints()
        Dim f = SavedThenOpened({"4891234567890", "1200+P003"}, "5000", "dp002")
        Assert.Equal("1200", Ui.Get(Function() f.DataGrid1(1, 4).ToString()))
        Ui.Run(Sub() f.DataGrid1.CurrentCell = New DataGridCell(1, 4))
        Type("1000")
        Ui.Run(Sub() f.TextBox8.Focus())
        Press(Keys.F12, 2000)
        Assert.Equal({"P001 99", "P003 -980"}, Rows("SELECT prd_code, qty FROM stock_qty WHERE prd_code <> 'P002' ORDER BY prd_code"))
        Assert.Equal({"P001 1 10", "P003 1000 4000"}, Rows("SELECT prd_code, prd_qty, amt FROM inv_his ORDER BY row_seq"))
        Assert.Equal({"5000 990 4010"}, Rows("SELECT payment_receipt1, cash_exchange1, total_amt2 FROM invd1"))
        Dim started = Now.AddSeconds(-1)
        Ui.Run(Sub() f.print_butt.PerformClick())
        Assert.Contains("擦膠", Receipts(started, 1)(0))
    End Sub

    <Fact>
    Public Sub DeletedLinesAreLeftOutOfTheSave()
        Dim f = OpenInvoice("dp001")
        For Each line In {"P001", "P002", "P003"}
            Type(line)
        Next
        ' "D" on a middle line deletes it.
        Ui.Run(Sub() f.DataGrid1.CurrentCell = New DataGridCell(1, 1))
        Type("D")
        Type("0")
        Press(Keys.F2)
        Type("100")
        ' Back in the grid, "D" on the last line blanks it; a line after it, then Alt+S from the grid.
        Ui.Run(Sub()
                   f.DataGrid1.Focus()
                   f.DataGrid1.CurrentCell = New DataGridCell(1, 1)
               End Sub)
        Type("D")
        Ui.Run(Sub() f.DataGrid1.CurrentCell = New DataGridCell(2, 1))
        Type("P002")
        Send("%s", 2000)
        Assert.Empty(Messages)
        Assert.Equal({"1 P001 1", "3 P002 1"}, Rows("SELECT row_seq, prd_code, prd_qty FROM invd2 ORDER BY row_seq"))
        Assert.Equal({"100 65 35"}, Rows("SELECT payment_receipt1, cash_exchange1, total_amt2 FROM invd1"))
    End Sub

    <Fact>
    Public Sub HeldSaleNeedsNoPaymentAndWritesNoHistory()
        Dim f = OpenInvoice("dp001")
        Type("P003")
        Type("0")
        Ui.Run(Sub() f.TextBox17.Focus())
        Send("y")
        Press(Keys.F12, 2000)
        Assert.Empty(Messages)
        Assert.Equal({"Y 0 4"}, Rows("SELECT hold, payment_receipt1, total_amt2 FROM invd1"))
        Assert.Empty(Rows("SELECT prd_code FROM inv_his"))
        Assert.Equal({"19"}, Rows("SELECT qty FROM stock_qty WHERE prd_code = 'P003'"))
    End Sub

    <Fact>
    Public Sub DepositIsTakenThenCompletedOnTheNextBusinessDay()
        Dim f = OpenInvoice("dp001")
        Type("3+P002")
        Type("0")
        Press(Keys.F2)
        Type("30")
        Ui.Run(Sub() f.TextBox18.Focus())
        Send("Y")
        Press(Keys.F12, 2000)
        Assert.Empty(Messages)
        Assert.Equal({"Y 30 N " & Format(Today, "yyyyMMdd")}, Rows("SELECT deposit, deposit_amt1, deposit_completed, DATE_FORMAT(deposit_date, '%Y%m%d') FROM invd1"))
        Assert.Empty(Rows("SELECT prd_code FROM inv_his"))
        Assert.Equal({"50"}, Rows("SELECT qty FROM stock_qty WHERE prd_code = 'P002'"))
        ' The next business day the rest is paid (EPS, F3) and the invoice completes.
        Ui.CloseAll()
        todate1 = Today.AddDays(1)
        f = OpenInvoice("dp002", start:=False)
        Type(FirstInvoice)
        Assert.Equal("45.00", Ui.Get(Function() f.TextBox6.Text))
        Ui.Run(Sub() f.TextBox10.Focus())
        Press(Keys.F3)
        Assert.Equal("易辦事", Ui.Get(Function() f.Label10a.Text))
        Type("45")
        Press(Keys.F12, 2000)
        Assert.Empty(Messages)
        Assert.Equal({"Y Y CASH 30 EPS 45"}, Rows("SELECT deposit, deposit_completed, payment_code1, payment_receipt1, payment_code2, payment_receipt2 FROM invd1"))
        Assert.Equal({"600201 P002 3"}, Rows("SELECT trn_type, prd_code, prd_qty FROM inv_his"))
        Assert.Equal({"47"}, Rows("SELECT qty FROM stock_qty WHERE prd_code = 'P002'"))
    End Sub

    <Fact>
    Public Sub DiscountChangeIsKeptWithTheSupervisorsPasswordAndRevertedWithoutIt()
        Dim f = OpenInvoice("dp001")
        Type("P002")
        ' Types a discount % on the line, then gives passwd2 a user and password (and cancels it if it stays).
        Dim supervisor = Function(discount As String, user As String, password As String) As String
                             Ui.Run(Sub() f.DataGrid1.CurrentCell = New DataGridCell(0, 6))
                             Send(discount)
                             Ui.Run(Sub() SendKeys.Send("{Enter}"))
                             Dim pw As passwd2 = Nothing
                             For i = 1 To 30
                                 Thread.Sleep(200)
                                 pw = Open(Of passwd2)()
                                 If pw IsNot Nothing Then Exit For
                             Next
                             Dim shown = Ui.Get(Function() pw.passlabel01.Text)
                             Ui.Run(Sub()
                                        pw.TextBox1.Text = user
                                        pw.TextBox2.Text = password
                                        pw.Button1.PerformClick()
                                    End Sub)
                             Ui.Wait()
                             If Open(Of passwd2)() IsNot Nothing Then Ui.Run(Sub() pw.Button2.PerformClick())
                             Ui.Wait()
                             Return shown
                         End Function
        Assert.Equal("P002 NOTEBOOK 筆記簿" & vbLf & "折扣%  由  改為 90 ", supervisor("90", "ADMIN", "1234"))
        Assert.Equal(22.5, Ui.Get(Function() CDbl(f.DataGrid1(0, 7))))
        Assert.Equal("P002 NOTEBOOK 筆記簿" & vbLf & "折扣%  由 90 改為 80 ", supervisor("80", "ADMIN", "9999"))
        Assert.Contains("密碼錯誤", Messages)
        Assert.Equal(90.0, Ui.Get(Function() CDbl(f.DataGrid1(0, 6))))
        Ui.Run(Sub() f.DataGrid1.CurrentCell = New DataGridCell(1, 1))
        Sale({}, "22.5")
        Assert.Equal({"90 22.5"}, Rows("SELECT u_discount1, u_amt FROM invd2"))
    End Sub

    <Fact>
    Public Sub EnquiryRefusesChanges()
        Dim f = SavedThenOpened({"P003"}, "10", "dp004")
        Assert.Equal("P003", Ui.Get(Function() f.DataGrid1(0, 1).ToString()))
        Ui.Run(Sub() f.DataGrid1.CurrentCell = New DataGridCell(0, 4))
        Type("5")
        Ui.Run(Sub() f.TextBox8.Focus())
        Send("9")
        Press(Keys.F12, 2000)
        Assert.Equal("1", Ui.Get(Function() f.DataGrid1(0, 4).ToString()))
        Assert.Equal("10.00", Ui.Get(Function() f.TextBox8.Text))
        Assert.Equal({"10 1"}, Rows("SELECT payment_receipt1, (SELECT prd_qty FROM invd2) FROM invd1"))
    End Sub

    <Fact>
    Public Sub ProductEnquiryFindsAProductByPartOfItsName()
        Dim f = OpenInvoice("dp001")
        Ui.Run(Sub() f.enq2_butt.PerformClick())
        Dim enq = Open(Of prdenq2)()
        For Each part In {"記簿", "eras"}
            Ui.Run(Sub()
                       enq.TextBox0.Text = part
                       enq.search_butt.PerformClick()
                   End Sub)
        Next
        Assert.Equal("P003", Ui.Get(Function() enq.DataGrid1(0, 1).ToString()))
        Ui.Run(Sub() enq.copy_butt.PerformClick())
        Assert.Equal("P003", Ui.Get(Function() Clipboard.GetText()))
    End Sub

    <Fact>
    Public Sub OldInvoicesAreBrowsedFromTheDailyClosesTables()
        TestDb.Start()
        Sql("DELETE FROM invh1")
        Sql("DELETE FROM invh2")
        Sql("INSERT INTO invh1 (shop, inv_no, inv_date, inv_ctime, inv_mtime, payment_code1, payment_receipt1, total_amt1, total_amt2) VALUES ('01', 'H001', NOW(), NOW(), NOW(), 'CASH', 50, 50, 50), ('01', 'H002', NOW(), NOW(), NOW(), 'VISA', 20, 20, 20)")
        Sql("INSERT INTO invh2 (shop, inv_no, row_seq, prd_code, prd_desc, prd_qty, u_sell_price1, u_amt) VALUES ('01', 'H001', 1, 'P009', 'OLD PEN', 5, 10, 50), ('01', 'H002', 1, 'P008', 'OLD INK', 1, 20, 20)")
        Dim f = OpenInvoice("dp003", start:=False)
        Type("H001")
        Assert.Equal("P009 50.00", Ui.Get(Function() f.DataGrid1(0, 1).ToString() & " " & f.TextBox8.Text))
        ' The old invoices run newest first (H002, H001): Up from H001 goes to H002.
        Ui.Run(Sub() f.up_butt.PerformClick())
        Assert.Equal("H002 P008", Ui.Get(Function() f.TextBox0.Text & " " & f.DataGrid1(0, 1).ToString()))
    End Sub
End Class
