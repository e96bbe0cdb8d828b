''' <summary>
''' Drives the brand screen, and the three screens that share its code, through their buttons on the
''' UI thread. It then checks the rows they leave in the test database, the status label, and
''' Ui.Messages, where the harness keeps the text of every message box it closes. Each test begins
''' with TestDb.Start, which reseeds the users and closes every form, and opens its screen through
''' ProgramMenu.OpenProgram so the menu's sign-in as ADMIN runs first. Steps keep a user's order:
''' new, then the code, then focus moved to the description (where the code is checked), then save.
''' </summary>
Public Class MasterDataTests
    ' New code typed into the code box, the description, then save (&n, code, &s).
    Private Sub AddBrand(f As BrandForm, code As String, text As String)
        ' All steps run in one call on the UI thread; focusing TextBox1 before giving it text
        ' makes the code box lose focus as a Tab would, which is when the screen checks the code.
        Ui.Run(Sub()
                   f.new_butt.PerformClick()
                   f.TextBox0.Text = code
                   f.TextBox1.Focus()
                   f.TextBox1.Text = text
                   f.save_butt.PerformClick()
               End Sub)
    End Sub

    <Fact>
    Public Sub BrandAddBrowseDelete()
        TestDb.Start()
        ' Emptied so that Down and Up below meet only B01 and B02.
        Sql("DELETE FROM brand")
        Dim f = ProgramMenu.OpenProgram(Of BrandForm)("ms001")
        ' Typed in lower case; the status and the query below expect B01, so the screen
        ' upper-cases codes.
        AddBrand(f, "b01", "第一品牌")
        Assert.Equal("品牌編號: B01 已經儲存", Ui.Get(Function() f.status.Text))
        AddBrand(f, "B02", "第二品牌")
        ' Columns are read by position: 1 must begin with the program's todate1 as text, 2 is the
        ' signed-in user, 3 is the description.
        Dim row = Sql("SELECT * FROM brand WHERE brand_code = 'B01'").Rows(0)
        Assert.Equal("第一品牌", row.Item(3))
        Assert.Equal("ADMIN", row.Item(2))
        Assert.StartsWith(CStr(todate1), row.Item(1))
        ' Up/Down buttons.
        Ui.Run(Sub()
                   ' From a blank new record, two Downs reach B02 and one Up goes back to B01.
                   f.new_butt.PerformClick()
                   f.down_butt.PerformClick()
                   f.down_butt.PerformClick()
               End Sub)
        Assert.Equal({"B02", "第二品牌"}, Ui.Get(Function() {f.TextBox0.Text, f.TextBox1.Text}))
        Ui.Run(Sub() f.up_butt.PerformClick())
        Assert.Equal({"B01", "第一品牌"}, Ui.Get(Function() {f.TextBox0.Text, f.TextBox1.Text}))
        ' Code + Enter.
        Ui.Activate(f)
        Ui.Run(Sub()
                   f.TextBox0.Focus()
                   f.TextBox0.SelectAll()
                   ' SendKeys types into the active form only, which is why Ui.Activate runs
                   ' first.
                   SendKeys.Send("b02{ENTER}")
               End Sub)
        ' The longer wait lets the queued keys and the Enter handler that loads B02 run.
        Ui.Wait(800)
        Assert.Equal({"B02", "第二品牌"}, Ui.Get(Function() {f.TextBox0.Text, f.TextBox1.Text}))
        ' Pick list: double-click the code, choose the first brand.
        Ui.Run(Sub()
                   ' OnDoubleClick is protected, so it is called by reflection to stand for a
                   ' user's double-click on the code box; choosing index 0 of ComboBox0 then picks
                   ' the first brand.
                   GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.TextBox0, {EventArgs.Empty})
                   f.ComboBox0.Focus()
                   f.ComboBox0.SelectedIndex = 0
               End Sub)
        Ui.Wait(800)
        Assert.Equal({"B01", "第一品牌"}, Ui.Get(Function() {f.TextBox0.Text, f.TextBox1.Text}))
        ' Delete.
        Ui.Run(Sub() f.del_butt.PerformClick())
        Assert.Equal("品牌編號: B01 已經刪除", Ui.Get(Function() f.status.Text))
        ' The delete must remove the database row, not only clear the screen.
        Assert.Equal(0, Sql("SELECT * FROM brand WHERE brand_code = 'B01'").Rows.Count)
        ' An empty list means no message box appeared at any point in the test.
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub BrandDuplicateCodeRefused()
        TestDb.Start()
        Dim f = ProgramMenu.OpenProgram(Of BrandForm)("ms001")
        AddBrand(f, "D01", "第一品牌")
        Ui.Run(Sub()
                   f.new_butt.PerformClick()
                   ' D01 is already saved, so leaving the code box shows the exists message and
                   ' keeps focus on TextBox0 rather than TextBox1.
                   f.TextBox0.Text = "d01"
                   f.TextBox1.Focus()
               End Sub)
        Assert.Contains("品牌編號: D01 已經存在", Messages)
        Assert.Same(f.TextBox0, Ui.Get(Function() f.ActiveControl))
        Assert.Equal("第一品牌", Sql("SELECT * FROM brand WHERE brand_code = 'D01'").Rows(0).Item(3))
        ' A save refused for a blank code leaves the screen adding a new brand.
        Ui.Run(Sub()
                   ' A save with a blank code is refused; D02 is then typed without pressing New
                   ' again and still saves, so the refused save left the screen adding.
                   f.new_butt.PerformClick()
                   f.save_butt.PerformClick()
                   f.TextBox0.Text = "D02"
                   f.TextBox1.Focus()
                   f.TextBox1.Text = "第二品牌"
                   f.save_butt.PerformClick()
               End Sub)
        ' The two spaces hold the blank code between the label and the rest of the message.
        Assert.Contains("品牌編號:  不可儲存", Messages)
        Assert.Equal("品牌編號: D02 已經儲存", Ui.Get(Function() f.status.Text))
    End Sub

    ' Category, vendor and remark run the brand screen's code on their own tables.
    <Theory>
    <InlineData("ms002", "category", "category_code")>
    <InlineData("ms003", "vendor", "vendor_code")>
    <InlineData("ms004", "remark1", "remark1_code")>
    Public Sub OtherMasterDataWritesAndReadsItsTable(pgm As String, table As String, key As String)
        TestDb.Start()
        Sql("DELETE FROM " & table)
        Dim f As Form = Nothing
        Select Case pgm
            Case "ms002" : f = ProgramMenu.OpenProgram(Of CategoryForm)(pgm)
            Case "ms003" : f = ProgramMenu.OpenProgram(Of VendorForm)(pgm)
            Case "ms004" : f = ProgramMenu.OpenProgram(Of RemarkForm)(pgm)
        End Select
        ' Controls.Find searches nested controls as well; the three form types differ, but their
        ' controls carry the same names.
        Dim c = Function(name As String) f.Controls.Find(name, True)(0)
        Ui.Run(Sub()
                   CType(c("new_butt"), Button).PerformClick()
                   c("TextBox0").Text = "x01"
                   c("TextBox1").Focus()
                   c("TextBox1").Text = "內容一"
                   CType(c("save_butt"), Button).PerformClick()
               End Sub)
        ' x01 was typed in lower case, and the row is found as X01.
        Dim row = Sql("SELECT * FROM " & table & " WHERE " & key & " = 'X01'").Rows(0)
        Assert.Equal("內容一", row.Item(3))
        Assert.Equal("ADMIN", row.Item(2))
        ' The table was emptied above, so one Down from a new record reaches X01.
        Ui.Run(Sub()
                   CType(c("new_butt"), Button).PerformClick()
                   CType(c("down_butt"), Button).PerformClick()
               End Sub)
        Assert.Equal({"X01", "內容一"}, Ui.Get(Function() {c("TextBox0").Text, c("TextBox1").Text}))
        Assert.Empty(Messages)
    End Sub
End Class
