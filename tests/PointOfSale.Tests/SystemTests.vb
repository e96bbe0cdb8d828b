''' <summary>
''' Exercises the system maintenance programs opened through ProgramMenu: user records, per-program
''' password marks, per-user program rights, password change, and backup with restore. Users and
''' rights are seeded in guser.dat through sqlite3 and read back through Access, while brand rows go
''' through Sql. Each test checks both the form's status text and the stored rows, and uses Messages
''' as the list of message texts the forms raised.
''' </summary>
Public Class SystemTests
    Private Sub AddUser(code As String, passwd As String)
        ' Code and password go straight into the sqlite3command, filling guser's six columns in
        ' order, with the password in the fifth.
        TestDb.Sh("sqlite3 '" & TestDb.DataDir & "guser.dat' ""INSERT INTO guser VALUES ('" & code & "', NULL, '', 'x', '" & passwd & "', '1')""")
    End Sub

    <Fact>
    Public Sub UserAddAndDeleteWithItsProgramRights()
        TestDb.Start()
        Dim f = ProgramMenu.OpenProgram(Of UserDataForm)("sm001")
        Ui.Run(Sub()
                   f.new_butt.PerformClick()
                   f.TextBox0.Text = "u01"
                   f.TextBox1.Focus()
                   f.TextBox1.Text = "店員"
                   f.save_butt.PerformClick()
               End Sub)
        ' Typed as u01, the code is stored and reported as U01.
        Assert.Equal("使用者編號: U01 已經儲存", Ui.Get(Function() f.status.Text))
        Dim row = Access("SELECT * FROM guser WHERE user_code = 'U01'").Rows(0)
        Assert.Equal({"ADMIN", "店員", "0"}, {row.Item(2), row.Item(3), row.Item(5)})
        ' A right for the new user, so that the delete below is seen to remove pgmaccess rows as
        ' well.
        TestDb.Sh("sqlite3 '" & TestDb.DataDir & "guser.dat' ""INSERT INTO pgmaccess VALUES ('U01', NULL, '', 'ms001', '')""")
        ' Read the user back by code, then delete.
        Ui.Run(Sub()
                   f.new_butt.PerformClick()
                   f.down_butt.PerformClick()
                   ' Typing the code and moving focus off the field reads the stored user into the
                   ' form.
                   f.TextBox0.Focus()
                   f.TextBox0.Text = "U01"
                   f.TextBox1.Focus()
               End Sub)
        Assert.Equal("店員", Ui.Get(Function() f.TextBox1.Text))
        Ui.Run(Sub() f.del_butt.PerformClick())
        Assert.Equal("使用者編號: U01 已經刪除", Ui.Get(Function() f.status.Text))
        Assert.Equal(0, Access("SELECT * FROM guser WHERE user_code = 'U01'").Rows.Count)
        Assert.Equal(0, Access("SELECT * FROM pgmaccess WHERE user_code = 'U01'").Rows.Count)
        Assert.Empty(Messages)
    End Sub

    Private Function GridRow(grid As DataGrid, pgm As String) As Integer
        ' Returns the row index, counted over the DataView bound to the grid, whose column 1
        ' equals the upper-cased code; First throws if no row matches.
        Return Ui.Get(Function() Enumerable.Range(0, CType(grid.DataSource, DataView).Count).First(Function(i) grid.Item(i, 1) = UCase(pgm)))
    End Function

    <Fact>
    Public Sub ProgramPasswordMarksSaved()
        TestDb.Start()
        Dim f = ProgramMenu.OpenProgram(Of ProgramSettingsForm)("sm002")
        Dim dp003 = GridRow(f.DataGrid1, "dp003"), ms004 = GridRow(f.DataGrid1, "ms004"), ms005 = GridRow(f.DataGrid1, "ms005")
        ' ms004 starts marked Y, and ms005 must sit directly below it for the Down move the test
        ' stands for.
        Assert.Equal("Y", Ui.Get(Function() f.DataGrid1.Item(ms004, 4)))
        Assert.Equal(ms004 + 1, ms005)
        ' A wrong letter in the row just below an edited one (Down in the same column) is refused too.
        Ui.Run(Sub()
                   ' Each cell is made current before it is written, as a user reaches it. The
                   ' lowercase y and the N are accepted, and only the X brings a message.
                   f.DataGrid1.CurrentCell = New DataGridCell(dp003, 4)
                   f.DataGrid1.Item(dp003, 4) = "y"
                   f.DataGrid1.CurrentCell = New DataGridCell(ms004, 4)
                   f.DataGrid1.Item(ms004, 4) = "N"
                   f.DataGrid1.CurrentCell = New DataGridCell(ms005, 4)
                   f.DataGrid1.Item(ms005, 4) = "X"
               End Sub)
        Assert.Equal({"必須是 Y/N"}, Messages)
        Ui.Run(Sub() f.save_butt.PerformClick())
        Assert.Equal("公司編號: 001 已經儲存", Ui.Get(Function() f.status.Text))
        ' Y and y save as grade 1 and N as 0. ms001 was not touched and ms005's X was refused, so
        ' both keep 1.
        Assert.Equal("1", Access("SELECT grade FROM pgmid WHERE pgmid = 'dp003'").Rows(0).Item(0))
        Assert.Equal("0", Access("SELECT grade FROM pgmid WHERE pgmid = 'ms004'").Rows(0).Item(0))
        Assert.Equal("1", Access("SELECT grade FROM pgmid WHERE pgmid = 'ms001'").Rows(0).Item(0))
        Assert.Equal("1", Access("SELECT grade FROM pgmid WHERE pgmid = 'ms005'").Rows(0).Item(0))
    End Sub

    <Fact>
    Public Sub GrantedProgramIsAcceptedAtLogin()
        TestDb.Start()
        AddUser("U02", "2468")
        ' A right to a program that needs no password now (dp003) is not in the grid and stays; the
        ' right to ms003 is taken back in the grid.
        TestDb.Sh("sqlite3 '" & TestDb.DataDir & "guser.dat' ""INSERT INTO pgmaccess VALUES ('U02', NULL, '', 'dp003', ''), ('U02', NULL, '', 'ms003', '')""")
        Dim f = ProgramMenu.OpenProgram(Of UserProgramSettingsForm)("sm003")
        Ui.Run(Sub()
                   f.TextBox0.Focus()
                   ' The lower-case u02 still finds the user, and focusing the grid leaves the
                   ' code field so that the user's rights load.
                   f.TextBox0.Text = "u02"
                   f.DataGrid1.Focus()
               End Sub)
        Dim ms002 = GridRow(f.DataGrid1, "ms002"), ms003 = GridRow(f.DataGrid1, "ms003")
        Ui.Run(Sub()
                   f.DataGrid1.CurrentCell = New DataGridCell(ms002, 4)
                   f.DataGrid1.Item(ms002, 4) = "Y"
                   f.DataGrid1.CurrentCell = New DataGridCell(ms003, 4)
                   f.DataGrid1.Item(ms003, 4) = "N"
                   f.save_butt.PerformClick()
               End Sub)
        Assert.Equal("使用者編號: U02 已經儲存", Ui.Get(Function() f.status.Text))
        Assert.Equal(1, Access("SELECT * FROM pgmaccess WHERE user_code = 'U02' AND pgmid = 'ms002'").Rows.Count)
        Assert.Equal(1, Access("SELECT * FROM pgmaccess WHERE user_code = 'U02' AND pgmid = 'dp003'").Rows.Count)
        Assert.Equal(0, Access("SELECT * FROM pgmaccess WHERE user_code = 'U02' AND pgmid = 'ms003'").Rows.Count)
        ' All forms are closed so the menu can open the granted program through U02's own login.
        Ui.CloseAll()
        ' The menu's login for ms002 now lets U02 in.
        Assert.NotNull(ProgramMenu.OpenProgram(Of CategoryForm)("ms002", "U02", "2468"))
        Assert.Equal("U02", userstatus)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub PasswordChangeNeedsOldPasswordAndConfirm()
        TestDb.Start()
        AddUser("U03", "1111")
        Dim f = ProgramMenu.OpenProgram(Of PasswordChangeForm)("sm004")
        ' Each attempt refills the code and all three password fields. Focus passes from the code
        ' to the old password, so the code field is left first.
        Dim change = Sub(old As String, new1 As String, new2 As String)
                         Ui.Run(Sub()
                                    f.TextBox0.Focus()
                                    f.TextBox0.Text = "U03"
                                    f.TextBox2.Focus()
                                    f.TextBox2.Text = old
                                    f.TextBox3.Text = new1
                                    f.TextBox4.Text = new2
                                    f.save_butt.PerformClick()
                                End Sub)
                     End Sub
        change("9999", "2222", "2222")
        Assert.Contains("使用者 舊密碼 不乎", Messages)
        ' Empty new passwords get no assert of their own, but the password read after the next
        ' attempt shows this one changed nothing either.
        change("1111", "", "")
        change("1111", "2222", "3333")
        Assert.Contains("使用者 新密碼 未能確認", Messages)
        Assert.Equal("1111", Access("SELECT user_passwd FROM guser WHERE user_code = 'U03'").Rows(0).Item(0))
        ' Cleared so that the final Empty covers only the successful change.
        Messages.Clear()
        change("1111", "2222", "2222")
        Assert.Equal("使用者編號: U03 密碼已經儲存", Ui.Get(Function() f.status.Text))
        Assert.Equal("2222", Access("SELECT user_passwd FROM guser WHERE user_code = 'U03'").Rows(0).Item(0))
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub BackupThenRestoreBringsBackADeletedRow()
        TestDb.Start()
        Sql("INSERT INTO brand (brand_code, brand) VALUES ('R01', '還原')")
        Dim f = ProgramMenu.OpenProgram(Of BackupRestoreForm)("sm005")
        Ui.Run(Sub() f.backup_butt.PerformClick())
        Assert.Equal("Backup 已經完成 !!!", Ui.Get(Function() f.status.Text))
        ' The backup file is named with today's date as yyyyMMdd, under the data directory's
        ' backup folder.
        Assert.True(File.Exists(TestDb.DataDir & "backup/posbackup" & Format(Today, "yyyyMMdd") & ".sql"))
        ' Deleting the row after the backup gives the restore something to bring back.
        Sql("DELETE FROM brand WHERE brand_code = 'R01'")
        Ui.Run(Sub() f.restore_butt.PerformClick())
        ' The restore asks for confirmation naming today's date; the row coming back below shows
        ' that it went on.
        Assert.Contains("是否要 Restore  " & Format(Today, "yyyyMMdd") & "  的資料 ?! ", Messages)
        Assert.Equal("還原", Sql("SELECT * FROM brand WHERE brand_code = 'R01'").Rows(0).Item(3))
        Assert.Equal("Restore " & Format(Today, "yyyyMMdd") & "  的資料, 已經完成 !!!", Ui.Get(Function() f.status.Text))
    End Sub
End Class
