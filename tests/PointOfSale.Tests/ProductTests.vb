''' <summary>
''' Drives the product screen by setting its text boxes and clicking its buttons on the UI thread.
''' It then checks the product, prd_key, product2, stock_qty and product4 rows in the test database,
''' and the boxes the screen fills when it reads a product back. Start reseeds users and empties
''' these tables, AddBrandAndCategory and AddP002 seed rows by SQL, and each test opens the screen
''' either through the menu (OpenFromMenu) or as a bare new form (OpenScreen). Type imitates a user
''' tabbing out of a box so the screen's checks on leaving it run, while Box reads a box back.
''' </summary>
Public Class ProductTests

    ''' <summary>The product screen as the menu opens it (ms005, asked no password).</summary>
    Private Function OpenFromMenu() As product
        ' Setting grade to '0' lets the menu open ms005 without the sign-in form; the pgmid row is
        ' then read back and handed to openpgm, which takes the same kind of DataRow the menu's
        ' tree nodes carry.
        TestDb.Sh("sqlite3 '" & TestDb.DataDir & "guser.dat' ""UPDATE pgmid SET grade = '0' WHERE pgmid = 'ms005'""")
        Dim row = Access("SELECT * FROM pgmid WHERE pgmid = 'ms005'").Rows(0)
        Ui.Run(Sub()
                   Dim menu As New mainfrm2
                   menu.Show()
                   menu.openpgm(row)
               End Sub)
        ' Nothing here means the menu did not open the screen.
        Return Open(Of product)()
    End Function

    Private Function OpenScreen() As product
        ' Skips the menu and sign-in altogether, so a test sees only what the screen itself loads.
        Dim form As product = Nothing
        Ui.Run(Sub()
                   form = New product
                   form.Show()
               End Sub)
        Return form
    End Function

    ''' <summary>Types text into box i and leaves it for the next box, as Tab does.</summary>
    Private Sub Type(form As product, i As Integer, text As String)
        Ui.Run(Sub()
                   ' Controls("TextBox" & i) finds a box by name among the form's direct children
                   ' only.
                   Dim box = CType(form.Controls("TextBox" & i), TextBox)
                   box.Focus()
                   box.Text = text
                   ' Moving focus forward in tab order makes the box lose focus as after Tab, so
                   ' the screen's checks and lookups on leaving it run.
                   form.SelectNextControl(box, True, True, True, True)
               End Sub)
    End Sub

    Private Function Box(form As product, i As Integer) As String
        Return Ui.Get(Function() form.Controls("TextBox" & i).Text)
    End Function

    ''' <summary>The program's start; the tables of this screen emptied (the test database is one per run).</summary>
    Private Sub Start()
        TestDb.Start()
        ' The database is shared by every test in a run, so each test empties these tables rather
        ' than relying on a fresh database.
        For Each table In {"brand", "category", "product", "prd_key", "product2", "stock_qty", "product4"}
            Sql("DELETE FROM " & table)
        Next
    End Sub

    Private Sub AddBrandAndCategory()
        Sql("INSERT INTO brand (brand_code, brand) VALUES ('B1', '品牌一')")
        Sql("INSERT INTO category (category_code, category) VALUES ('C1', '類別一')")
    End Sub

    ''' <summary>Product P002 with two barcodes and its rows in the other tables the delete names.</summary>
    Private Sub AddP002()
        AddBrandAndCategory()
        ' The barcodes' bar_pk values (1 and 6) are kept the same in product and in prd_key.
        Sql("INSERT INTO product (prd_code, prd_desc1, prd_brand, sell_price1, bar_code1, bar_pk1, bar_code2, bar_pk2) VALUES ('P002', '舊產品', 'B1', 50, '4710001', 1, '4710002', 6)")
        Sql("INSERT INTO prd_key (prd_key, prd_code, bar_pk) VALUES ('4710001', 'P002', 1), ('4710002', 'P002', 6)")
        Sql("INSERT INTO product2 (shop, prd_code, average_cost) VALUES ('001', 'P002', 30)")
        Sql("INSERT INTO stock_qty (shop, prd_code, qty) VALUES ('001', 'P002', 5)")
        Sql("INSERT INTO product4 (prd_code) VALUES ('P002')")
    End Sub

    <Fact>
    Public Sub AddsProductWithTwoBarcodesAndReadsItBackByCodeAndBarcode()
        Start()
        AddBrandAndCategory()
        Dim form = OpenFromMenu()
        Ui.Run(Sub() form.new_butt.PerformClick())
        Type(form, 0, "p001")
        Type(form, 1, "測試產品")
        Type(form, 3, "b1")
        Type(form, 4, "C1")
        ' Saved as 1234.5 but shown as "1,234.50" when read back, so the screen formats the price
        ' with a thousands separator and two decimals.
        Type(form, 6, "1234.5")
        Type(form, 9, "4710001")
        ' Boxes 10 and 12 hold each barcode's bar_pk, saved as the prd_key rows 4710001 P001 1 and
        ' 4710012 P001 12.
        Type(form, 10, "1")
        Type(form, 11, "4710012")
        Type(form, 12, "12")
        Ui.Run(Sub() form.save_butt.PerformClick())
        Assert.Empty(Messages)
        Assert.Equal("品牌一", Ui.Get(Function() form.Label3a.Text))
        ' ludate IS NOT NULL gives 1 once the save has set a date; v & "" turns every value into
        ' text so that the row compares as strings.
        Dim prd = Sql("SELECT prd_desc1, prd_brand, prd_category, sell_price1, bar_code1, bar_pk2, ludate IS NOT NULL FROM product WHERE prd_code = 'P001'")
        Assert.Equal(1, prd.Rows.Count)
        Assert.Equal({"測試產品", "B1", "C1", "1234.5", "4710001", "12", "1"}, prd.Rows(0).ItemArray.Select(Function(v) v & "").ToArray())
        Dim keys = Sql("SELECT prd_key, prd_code, bar_pk FROM prd_key ORDER BY prd_key")
        Assert.Equal({"4710001 P001 1", "4710012 P001 12"}, keys.Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", r.ItemArray)).ToArray())
        ' A new screen reads it by its code, then by its second barcode.
        Ui.Run(Sub() form.Close())
        ' A fresh form, so the values below come from the database, not from boxes left over by
        ' the save.
        form = OpenScreen()
        Type(form, 0, "P001")
        Assert.Equal({"測試產品", "B1", "C1", "1,234.50", "4710001", "1", "4710012", "12"},
                     {Box(form, 1), Box(form, 3), Box(form, 4), Box(form, 6), Box(form, 9), Box(form, 10), Box(form, 11), Box(form, 12)})
        Assert.Equal("類別一", Ui.Get(Function() form.Label4a.Text))
        ' A barcode typed into the code box is found through prd_key, and box 0 becomes P001.
        Type(form, 0, "4710012")
        Assert.Equal({"P001", "測試產品", "1,234.50"}, {Box(form, 0), Box(form, 1), Box(form, 6)})
        Assert.Empty(Messages)
        Ui.Run(Sub() form.Close())
    End Sub

    <Fact>
    Public Sub ChangesPriceAndBarcodeAndRewritesKeys()
        Start()
        AddP002()
        Dim form = OpenScreen()
        ' P002 is the only product, so one Down from a blank screen reaches it.
        Ui.Run(Sub() form.down_butt.PerformClick())
        Assert.Equal({"P002", "50.00"}, {Box(form, 0), Box(form, 6)})
        Type(form, 6, "88")
        ' Only the second barcode changes; its bar_pk 6 is kept, so prd_key ends with 4710001 1
        ' and 4710003 6, and the 4710002 row is gone.
        Type(form, 11, "4710003")
        Ui.Run(Sub() form.save_butt.PerformClick())
        Assert.Equal("產品編號: P002 已經儲存", Ui.Get(Function() form.status.Text))
        Assert.Equal(88.0, Sql("SELECT sell_price1 FROM product WHERE prd_code = 'P002'").Rows(0)(0))
        Assert.Equal({"4710001 1", "4710003 6"}, Sql("SELECT prd_key, bar_pk FROM prd_key WHERE prd_code = 'P002' ORDER BY prd_key").Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", r.ItemArray)).ToArray())
    End Sub

    <Fact>
    Public Sub DeletesProductAndItsRowsInEveryTable()
        Start()
        AddP002()
        Dim form = OpenScreen()
        Type(form, 0, "P002")
        Ui.Run(Sub() form.del_butt.PerformClick())
        ' Exactly one message box, the delete's question, which the harness answers with Yes
        ' because Answers is empty.
        Assert.StartsWith("刪除 產品編號 :P002", Messages.Single())
        Assert.Equal("產品編號: P002 已經刪除", Ui.Get(Function() form.status.Text))
        For Each table In {"product", "prd_key", "product2", "stock_qty", "product4"}
            ' COUNT(*) comes back as a 64-bit integer, hence 0L.
            Assert.Equal(0L, Sql("SELECT COUNT(*) FROM " & table & " WHERE prd_code = 'P002'").Rows(0)(0))
        Next
    End Sub

    <Fact>
    Public Sub RefusesBarcodeOfAnotherProduct()
        Start()
        AddP002()
        Dim form = OpenScreen()
        Ui.Run(Sub() form.new_butt.PerformClick())
        Type(form, 0, "P003")
        ' 4710002 already belongs to P002, so leaving box 9 shows one message and focus stays on
        ' TextBox9.
        Type(form, 9, "4710002")
        Assert.Equal("條碼編號: 4710002 已經存在", Messages.Single())
        Assert.Same(form.TextBox9, Ui.Get(Function() form.ActiveControl))
    End Sub
End Class
