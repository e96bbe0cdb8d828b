''' <summary>
''' Checks the program's startup against the test database, and the main menu's program tree and its
''' per-program login. StartTests runs the start twice to show that table and key creation can
''' repeat, reads the global flags and paths it sets, and runs dictmain under another system key.
''' MenuTests builds a mainfrm2, finds a program's node by the code held in the node's DataRow tag,
''' and opens it through openpgm. Whether the form opens directly or passwd1 comes first depends on
''' the pgmid grade, which the test sets beforehand with sqlite3 on guser.dat.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub StartCreatesTablesRunsAgainAndSetsFlagsFromCofeature()
        TestDb.Start()
        Assert.Equal(1, Sql("SHOW TABLES LIKE 'invd1'").Rows.Count)
        ' Key_name narrows the index rows to the one named Primary_key, so exactly one row means
        ' the key was made once.
        Assert.Equal(1, Sql("SHOW INDEX FROM brand WHERE Key_name = 'Primary_key'").Rows.Count)
        ' A second start finds the tables and keys there and does not throw.
        TestDb.Start()
        ' Still one row: the second start did not add the key again.
        Assert.Equal(1, Sql("SHOW INDEX FROM brand WHERE Key_name = 'Primary_key'").Rows.Count)
        Assert.True(isTrail)
        Assert.False(isHostServer)
        Assert.True(isHoldInv)
        Assert.True(isDeposit)
        Assert.Equal(Today, todate1)
        Assert.Equal(2, mainmenu)
        Assert.True(dbPath1.EndsWith("/"))
        ' Both sides go through GetFullPath, so dbPath1's trailing slash does not get in the way
        ' of comparing it with the working directory.
        Assert.Equal(Path.GetFullPath(dbPath1), Path.GetFullPath(CurDir() & "/"))
        ' The ledger tables of the "sac" key get their amount columns and the fields after them.
        SysKey = "sac"
        ' dictmain runs on the UI thread with SysKey switched, and SysKey is put back straight
        ' after so later code sees "pos" again.
        Ui.Run(Sub() dictmain())
        SysKey = "pos"
        Assert.Equal(1, Sql("SHOW COLUMNS FROM GLTRN LIKE 'Remark'").Rows.Count)
        Assert.Equal(1, Sql("SHOW COLUMNS FROM ACBAL LIKE 'C_Bal'").Rows.Count)
    End Sub
End Class

Public Class MenuTests

    Private Function MenuNode(menu As mainfrm2, pgm As String) As TreeNode
        For Each group As TreeNode In menu.TreeView1.Nodes
            For Each node As TreeNode In group.Nodes
                ' The program code is column 0 of the DataRow in each node's Tag and is compared
                ' after Trim; only two levels, group then program, are searched, and Nothing comes
                ' back when no node matches.
                If Trim(CType(node.Tag, DataRow).Item(0)) = pgm Then Return node
            Next
        Next
        Return Nothing
    End Function

    Private Function ShowMenu() As mainfrm2
        Dim menu As mainfrm2 = Nothing
        Ui.Run(Sub()
                   menu = New mainfrm2
                   menu.Show()
               End Sub)
        Return menu
    End Function

    <Fact>
    Public Sub MenuGroupsProgramsAndOpensOneThenComesBack()
        TestDb.Start()
        ' BrandForm marked as needing no password: the menu opens it directly.
        TestDb.Sh("sqlite3 '" & TestDb.DataDir & "guser.dat' ""UPDATE pgmid SET grade = '0' WHERE pgmid = 'ms001'""")
        Dim menu = ShowMenu()
        Dim groups = Ui.Get(Function() menu.TreeView1.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToList())
        Assert.Equal({"資料設定", "門市", "報表", "銷售報表", "系統維護"}, groups)
        Dim row = Ui.Get(Function() CType(MenuNode(menu, "ms001").Tag, DataRow))
        Ui.Run(Sub() menu.openpgm(row))
        Assert.NotNull(Open(Of BrandForm)())
        ' Opening a program disposes the menu, and closing that program brings a menu form back.
        Assert.True(Ui.Get(Function() menu.IsDisposed))
        Assert.Null(Open(Of mainfrm2)())
        Ui.Run(Sub() Open(Of BrandForm)().Close())
        Assert.NotNull(Open(Of mainfrm2)())
    End Sub

    <Fact>
    Public Sub ProgramLoginAcceptsRightPasswordAndRefusesOthers()
        TestDb.Start()
        TestDb.Sh("sqlite3 '" & TestDb.DataDir & "guser.dat' ""UPDATE pgmid SET grade = '1' WHERE pgmid = 'ms001'""")
        Dim menu = ShowMenu()
        Dim row = Ui.Get(Function() CType(MenuNode(menu, "ms001").Tag, DataRow))
        Ui.Run(Sub() menu.openpgm(row))
        Dim login = Open(Of passwd1)()
        Assert.NotNull(login)
        ' With grade 1 the login comes first, and the program stays closed until the login
        ' accepts.
        Assert.Null(Open(Of BrandForm)())
        ' Wrong password.
        Ui.Run(Sub()
                   login.TextBox1.Text = "ADMIN"
                   login.TextBox2.Text = "9999"
                   login.Button1.PerformClick()
               End Sub)
        Assert.Contains("密碼錯誤 或 你不能使用這個程式", Messages)
        Assert.Null(Open(Of BrandForm)())
        ' A user without the program's pgmaccess row.
        TestDb.Sh("sqlite3 '" & TestDb.DataDir & "guser.dat' ""INSERT INTO guser VALUES ('CLERK', NULL, '', 'clerk', '5678', '1')""")
        ' Cleared so that the next check proves the second refusal on its own.
        Messages.Clear()
        Ui.Run(Sub()
                   login.TextBox1.Text = "CLERK"
                   login.TextBox2.Text = "5678"
                   login.Button1.PerformClick()
               End Sub)
        Assert.Contains("密碼錯誤 或 你不能使用這個程式", Messages)
        ' The right password opens the program and makes the user userstatus.
        Ui.Run(Sub()
                   login.TextBox1.Text = "ADMIN"
                   login.TextBox2.Text = "1234"
                   login.Button1.PerformClick()
               End Sub)
        Assert.NotNull(Open(Of BrandForm)())
        ' userstatus holds the code of the user whose login opened the program.
        Assert.Equal("ADMIN", userstatus)
        Assert.Null(Open(Of passwd1)())
    End Sub
End Class
