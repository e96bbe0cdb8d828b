Public Class PurchaseTests

    Private ReadOnly Number As String = "1" & Format(Today, "yy") & "0000001"

    Private Sub Send(ParamArray keys() As String)
        For Each k In keys
            Ui.Run(Sub() SendKeys.Send(k))
            Ui.Wait(300)
        Next
    End Sub

    ''' <summary>
    ''' The purchase screen opened from the menu by user ADMIN after the program's start, with no
    ''' purchases, vendor VU1, products PU1 (10 in stock, 10 bought earlier at 10.00) and PU2.
    ''' </summary>
    Private Function OpenPurchase(Optional arrange As Boolean = True) As PurchaseForm
        If arrange Then
            TestDb.Start()
            For Each q In {"DELETE FROM purchd1", "DELETE FROM purchd2", "DELETE FROM purch_his", "DELETE FROM ctrl_purchno",
                           "DELETE FROM product WHERE prd_code LIKE 'PU%'", "DELETE FROM product2 WHERE prd_code LIKE 'PU%'",
                           "DELETE FROM stock_qty WHERE prd_code LIKE 'PU%'", "DELETE FROM vendor WHERE vendor_code = 'VU1'",
                           "INSERT INTO vendor (vendor_code, vendor_name) VALUES ('VU1', '大華公司')",
                           "INSERT INTO product (prd_code, prd_desc1, prd_brand, prd_category) VALUES ('PU1', '原子筆', 'BR1', 'C1'), ('PU2', '筆記本', 'BR2', 'C2')",
                           "INSERT INTO stock_qty (shop, prd_code, qty) VALUES ('" & shopno & "', 'PU1', 10)",
                           "INSERT INTO purch_his (shop, purch_no, purch_date, trn_type, row_seq, prd_code, prd_qty, u_price, shop_actual) VALUES ('" & shopno & "', 'OLD', '2020-01-01', '600204', 1, 'PU1', 10, 10, '" & shopno & "')"}
                Sql(q)
            Next
        End If
        Dim f = ProgramMenu.OpenProgram(Of PurchaseForm)("dp005")
        Ui.Activate(f)
        Return f
    End Function

    ''' <summary>
    ''' New, two lines typed into the grid (PU1 5 at 12.50; PU2 3 at 20.00, 90%), vendor VU1. Mono's
    ''' grid keeps the column on Enter (Home, Tab go back to the code) and is left by a click.
    ''' </summary>
    Private Sub EnterPurchase(f As PurchaseForm)
        Ui.Run(Sub() f.new_butt.PerformClick())
        Ui.Wait()
        Send("PU1", "{Tab}", "{Tab}", "{Tab}", "5", "{Tab}", "12.5", "{Enter}", "{Home}", "{Tab}")
        Send("PU2", "{Tab}", "{Tab}", "{Tab}", "3", "{Tab}", "20", "{Tab}", "90", "{Enter}")
        Ui.Run(Sub() f.TextBox7.Focus())
        Send("VU1", "{Enter}")
    End Sub

    <Fact>
    Public Sub PurchaseOfTwoLinesIsSavedAndReadBackByNumber()
        Dim f = OpenPurchase()
        EnterPurchase(f)
        ' A date picked in the calendar passes the date field's check.
        Ui.Run(Sub()
                   f.DateTimePicker1.Value = New Date(2026, 3, 5)
                   f.TextBox1.Focus()
                   f.TextBox7.Focus()
                   f.save_butt.PerformClick()
               End Sub)
        Assert.Equal("購貨編號: " & Number & " 已經儲存", Ui.Get(Function() f.status.Text))
        Dim head = Sql("SELECT vendor_code, total_amt1, purch_date FROM purchd1 WHERE purch_no = '" & Number & "'").Rows(0)
        Assert.Equal({"VU1", "116.5", "2026/03/05"}, {head(0), CDbl(head(1)).ToString(), Format(head(2), "yyyy/MM/dd")})
        Dim lines = Sql("SELECT row_seq, prd_code, prd_desc, prd_qty, u_price2, u_discount1, u_amt, prd_brand, vendor_code FROM purchd2 ORDER BY row_seq").Rows
        Assert.Equal("1 PU1 原子筆 5 12.5 0 62.5 BR1 VU1|2 PU2 筆記本 3 20 90 54 BR2 VU1",
                     String.Join("|", lines.Cast(Of DataRow).Select(Function(r) String.Join(" ", r.ItemArray.Select(Function(v) If(TypeOf v Is Decimal, CDbl(v), v))))))
        Assert.Equal(CDbl(Number) + 1, CDbl(Sql("SELECT invno FROM ctrl_purchno").Rows(0)(0)))

        Ui.Run(Sub() f.Close())
        Dim g = OpenPurchase(False)
        Ui.Run(Sub() g.TextBox0.Focus())
        Send(Number, "{Enter}")
        Assert.Equal({"2026/03/05", "116.50", "VU1", "大華公司", "PU2", "54"},
                     Ui.Get(Function() {g.TextBox1.Text, g.TextBox3.Text, g.TextBox7.Text, g.Label7a.Text, CStr(g.DataGrid1(1, 1)), CStr(g.DataGrid1(1, 7))}))
        Assert.True(Ui.Get(Function() g.posting_butt.Enabled AndAlso g.save_butt.Enabled))
    End Sub

    <Fact>
    Public Sub QuantityBeforeAPlusIsTakenForTheCodeAfterIt()
        Dim f = OpenPurchase()
        Ui.Run(Sub() f.new_butt.PerformClick())
        Ui.Wait()
        ' SendKeys takes "+" for Shift, so the cell's text is written whole once typing has begun.
        Send("3")
        Ui.Run(Sub() f.ActiveControl.Text = "3+PU2")
        Send("{Tab}")
        Assert.Equal({"PU2", "3"}, Ui.Get(Function() {CStr(f.DataGrid1(0, 1)), CStr(f.DataGrid1(0, 4))}))
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub UnknownVendorIsRefused()
        Dim f = OpenPurchase()
        Ui.Run(Sub()
                   f.new_butt.PerformClick()
                   f.TextBox7.Focus()
               End Sub)
        Send("VX9", "{Enter}")
        Assert.Contains("供應商編號: VX9 不存在", Messages)
        Assert.Same(f.TextBox7, Ui.Get(Function() f.ActiveControl))
    End Sub

    <Fact>
    Public Sub PostingAddsStockWritesHistoryAndAverageCostOnlyOnce()
        Dim f = OpenPurchase()
        EnterPurchase(f)
        Ui.Run(Sub()
                   f.save_butt.PerformClick()
                   f.posting_butt.PerformClick()
               End Sub)
        Assert.Equal("購貨編號: " & Number & " 完成過數", Ui.Get(Function() f.status.Text))
        Assert.Equal("PU1 15|PU2 3", String.Join("|", Sql("SELECT prd_code, qty FROM stock_qty WHERE prd_code LIKE 'PU%' ORDER BY prd_code").Rows.Cast(Of DataRow).Select(Function(r) r(0) & " " & r(1))))
        ' History prices are after the line's discount %; the average cost covers the 15 in stock
        ' with the newest purchases: (5 x 12.50 + 10 x 10.00) / 15.
        Assert.Equal("PU1 5 12.5|PU2 3 18", String.Join("|", Sql("SELECT prd_code, prd_qty, u_price FROM purch_his WHERE purch_no = '" & Number & "' AND trn_type = '600204' ORDER BY row_seq").Rows.Cast(Of DataRow).Select(Function(r) r(0) & " " & r(1) & " " & CDbl(r(2)))))
        Assert.Equal("PU1 10.83 12.5|PU2 18 20", String.Join("|", Sql("SELECT prd_code, average_cost, last_p_price FROM product2 WHERE prd_code LIKE 'PU%' ORDER BY prd_code").Rows.Cast(Of DataRow).Select(Function(r) r(0) & " " & CDbl(r(1)) & " " & CDbl(r(2)))))
        Assert.Equal("p,ADMIN", Sql("SELECT status FROM purchd1").Rows(0)(0))

        ' Browsed back, the posted purchase can be neither posted nor saved again.
        Ui.Run(Sub() f.down_butt.PerformClick())
        Assert.Equal(Number, Ui.Get(Function() f.TextBox0.Text))
        Assert.False(Ui.Get(Function() f.posting_butt.Enabled OrElse f.save_butt.Enabled))
    End Sub

    <Fact>
    Public Sub PrintedPurchaseShowsHeaderLinesAndTotal()
        Dim f = OpenPurchase()
        EnterPurchase(f)
        Dim since = Now.AddSeconds(-1)
        Ui.Run(Sub()
                   f.save_butt.PerformClick()
                   f.print_butt.PerformClick()
               End Sub)
        ' The printer writes a PDF a moment later; ours is the new one with this purchase's number.
        Dim text As String = ""
        For i = 1 To 60
            For Each pdf In New DirectoryInfo("/var/spool/cups-pdf/out").GetFiles("*.pdf").Where(Function(p) p.LastWriteTime >= since)
                Dim p = Process.Start(New ProcessStartInfo("pdftotext", "-raw '" & pdf.FullName & "' -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                Dim t = p.StandardOutput.ReadToEnd()
                If t.Contains(Number) AndAlso t.Contains("VU1") Then text = t
            Next
            If text <> "" Then Exit For
            Threading.Thread.Sleep(500)
        Next
        ' The PDF's text comes back only in part (its fonts map some glyphs to no character), so
        ' it is told by its number and vendor, and the lines are read from the program's print lines.
        Assert.Matches(" : " & Number & " .*\n.*\n.* : VU1 ", text)
        Dim lines = String.Join(vbLf, print1.prline.Skip(1).Take(print1.linectr))
        Assert.Matches("購貨編號 : " & Number & " 日期 : " & Format(Today, "yyyy/MM/dd") & "\n +時間 : \d\d:\d\d:\d\d\n供應商   : VU1 大華公司 *\n", lines)
        Assert.Matches("\n +5 +12\.50 +62\.50\nPU1 原子筆 *\n\n +3 +20\.00 +-10% +54\.00\nPU2 筆記本 *\n\n總金額   : +116\.50\n", lines)
    End Sub
End Class
