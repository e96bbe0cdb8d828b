Imports System.Threading

Public Class InvoiceTests

    ''' <summary>Products P001 (barcode 4891234567890), P002, P003 in stock; opens the invoice screen as the menu does.</summary>
    Private Function OpenInvoice(pgm As String, Optional start As Boolean = True) As InvoiceEntryForm
        If start Then
            TestDb.Start()
            Sql("INSERT INTO product (prd_code, prd_desc1, prd_brand, sell_price1) VALUES ('P001', 'Blue Pen 藍筆', 'PILOT', 10), ('P002', 'Notebook 筆記簿', 'MUJI', 25), ('P003', 'Eraser 擦膠', 'MUJI', 4)")
            Sql("INSERT INTO prd_key (prd_key, prd_code, bar_pk) VALUES ('4891234567890', 'P001', 1)")
            Sql("INSERT INTO stock_qty (shop, prd_code, qty) VALUES ('01', 'P001', 100), ('01', 'P002', 50), ('01', 'P003', 20)")
            TestDb.Sh("sqlite3 '" & TestDb.DataDir & "guser.dat' ""UPDATE pgmid SET grade = '0' WHERE pgmid LIKE 'dp00%'""")
        End If
        Ui.Run(Sub()
                   Dim menu As New mainfrm2
                   menu.Show()
                   For Each group As TreeNode In menu.TreeView1.Nodes
                       For Each node As TreeNode In group.Nodes
                           If Trim(CType(node.Tag, DataRow).Item(0)) = pgm Then menu.openpgm(node.Tag) : Exit Sub
                       Next
                   Next
               End Sub)
        Dim f = Open(Of InvoiceEntryForm)()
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
        Dim invno = "1" & Format(Today, "yy") & "0000001"
        Assert.Equal({"CASH 100 15 85 85"}, Rows("SELECT payment_code1, payment_receipt1, cash_exchange1, total_amt1, total_amt2 FROM invd1 WHERE inv_no = '" & invno & "'"))
        Assert.Equal({"1 P001 BLUE PEN 藍筆 1 10 10", "2 P002 NOTEBOOK 筆記簿 3 25 75"}, Rows("SELECT row_seq, prd_code, prd_desc, prd_qty, u_sell_price1, u_amt FROM invd2 ORDER BY row_seq"))
        Assert.Equal({"P001 99", "P002 47"}, Rows("SELECT prd_code, qty FROM stock_qty WHERE prd_code < 'P003' ORDER BY prd_code"))
        Assert.Equal({"600201 P001 1 10", "600201 P002 3 75"}, Rows("SELECT trn_type, prd_code, prd_qty, amt FROM inv_his ORDER BY row_seq"))
        Assert.Equal({"1" & Format(Today, "yy") & "0000002"}, Rows("SELECT invno FROM ctrl_invno"))
        ' (Ghostscript in cups-pdf writes some of the receipt's first glyphs as pictures, not text.)
        Dim printed = Receipts(started, 2)
        Assert.Contains("NOTEBOOK 筆記簿", printed(0))
        Assert.Matches("總金額 +: +85\.0", printed(0))
        Assert.Matches("現金找續 : +15\.0", printed(0))
        Assert.Contains("會計記錄", printed(1))
        ' The next sale starts.
        Assert.Equal("NEW", Ui.Get(Function() f.TextBox0.Text))
        Assert.Empty(Messages)
    End Sub
End Class
