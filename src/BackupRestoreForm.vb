' Backs up and restores the MySQL database by writing batch files and running each one with Shell,
' waiting until it ends. The backup writes backup.bat with a mysqldump command whose output file
' name takes the date as the batch's first argument. It also stores that date in backup.txt. The
' restore reads the date back, asks for confirmation, and writes restore.bat, which puts
' restore.txt ahead of that dump and feeds the result to mysql. It then calls dictmain with
' isCreateTable set. The status label reports success only when the expected file or error marker
' shows it.
Option Strict Off
Option Explicit On 
Imports MySql.Data.MySqlClient
Partial Public Class BackupRestoreForm
	Inherits System.Windows.Forms.Form
	Dim textleave As Boolean, texti As Integer, texterr As Boolean
	Dim ChoiceKey, UpDownkey As Boolean
	Dim dbfld(50), dbcolmax As Integer
	Dim dbfldname(50), dbflddispname(50), dbfldtype(50), dbfldmask(50) As String
	Dim selsqlstr1 As String
	Dim seldt1 As New DataTable
	Dim seldbopenrst1 As Integer = 0, selmaxrow1 As Integer
    Dim textbox(50) As System.Windows.Forms.TextBox
    Dim ComboBox(50) As System.Windows.Forms.ComboBox
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
    Private Sub BackupRestoreForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Call form_init()

        status.Text = ""

    End Sub
    ''' <summary>
    ''' When this form closes, mainfrm2 is opened again if mainmenu is 2.
    ''' </summary>
    Private Sub BackupRestoreForm_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        Dim f5 As Form
        If mainmenu = 2 Then
            f5 = New mainfrm2
            f5.Show()
        End If
    End Sub
    Private Sub db_init()

    End Sub
    Private Sub form_init()

        Me.Text = coname1 & " , " & DbaseName & " - " & Me.Text
        If enquiry = True Then
            Me.Text = Me.Text & "-查詢"
        End If
        Me.Text = Me.Text & "  - " & shoptext
        Me.Location = New System.Drawing.Point(20, 20)
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        ' Keeps the status label 60 pixels above the bottom edge of the form, at full width.
        status.Top = Me.Height - 60
        status.Left = 0
        status.Width = Me.Width
    End Sub
    Private Sub BackupRestoreForm_SizeChanged(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        ' Repeats the placement from form_init on every resize, so the label follows the window
        ' when form_init maximizes it.
        status.Top = Me.Height - 60
        status.Left = 0
        status.Width = Me.Width
    End Sub
    Private Sub new_rec()

    End Sub
    Private Sub read_rec()

    End Sub

#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
    Private Sub exit_butt_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles exit_butt.Click
        Me.Close()
    End Sub
    Private Sub backup_butt_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles backup_butt.Click
        Dim ff As Integer
        Dim backupdate As String
        Dim mysql1 As String
        status.Text = ""
        Me.Cursor = Cursors.WaitCursor
        tempdate = todate1
        backupdate = Formatdate2(tempdate)
        ' The slashes are removed so the date can be used both as part of a file name and as a
        ' plain batch argument.
        backupdate = backupdate.Replace("/", "")
        ff = FreeFile()
        FileOpen(ff, dbPath1 & "backup.bat", OpenMode.Output)

        mysql1 = "mysqldump " & BackupString1
        mysql1 = mysql1 & " --skip-opt --create-options --add-drop-table --add-locks --disable-keys --extended-insert --lock-tables --quick --set-charset "
        mysql1 = mysql1 & DbaseName & " > " & BackupPath
        ' The batch replaces %1 with its first argument, which is the date passed to Shell, so
        ' each date gets its own dump file.
        mysql1 = mysql1 & "posbackup%1.sql "
        PrintLine(ff, mysql1)
        mysql1 = "pause"
        PrintLine(ff, mysql1)
        FileClose(ff)
        ff = FreeFile()
        ' backup.txt is overwritten on every backup, so it holds only the latest date, and restore
        ' reads that date.
        FileOpen(ff, dbPath1 & "backup.txt", OpenMode.Output)
        mysql1 = backupdate
        PrintLine(ff, mysql1)
        FileClose(ff)
        Dim X As Integer
        ' With Wait set to True, Shell blocks until the batch exits, and the pause line keeps the
        ' console open until a key is pressed.
        X = Shell("backup.bat " & backupdate, AppWinStyle.NormalFocus, True)

        Me.Cursor = Cursors.Default

        ' Success is judged by whether the dated dump file exists, because Dir returns an empty
        ' string when it does not. Otherwise the status stays blank.
        If Dir(BackupPath & "posbackup" & backupdate & ".sql") <> "" Then
            status.Text = "Backup 已經完成 !!!"
        End If
    End Sub


    Private Sub restore_butt_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles restore_butt.Click
        Dim ff As Integer
        Dim restoredate As String
        Dim mysql1 As String
        Dim msgresult As MsgBoxResult
        Dim X As Integer

        status.Text = ""
        ff = FreeFile()
        ' Only the first line of backup.txt is read, so restore always offers the date of the last
        ' backup written here. Nothing is restored if no backup has been recorded yet.
        Try
            FileOpen(ff, dbPath1 & "backup.txt", OpenMode.Input)
            Try
                restoredate = LineInput(ff)
            Finally
                FileClose(ff)
            End Try
        Catch ex As Exception
            Exit Sub
        End Try
        ' The two beeps and the Yes/No prompt name the date before anything is overwritten.
        ' Choosing No leaves the database untouched.
        Beep()
        Beep()
        msgresult = MsgBox("是否要 Restore  " & restoredate & "  的資料 ?! ", MsgBoxStyle.YesNo, "Restore")
        If msgresult = MsgBoxResult.No Then
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor

        ff = FreeFile()
        FileOpen(ff, dbPath1 & "restore.bat", OpenMode.Output)

        ' Using copy with + joins the files, so posrestore.sql is restore.txt followed by the
        ' chosen dump, and the contents of restore.txt run first.
        mysql1 = "copy restore.txt + " & BackupPath & "posbackup%1.sql " & BackupPath & "posrestore.sql "
        PrintLine(ff, mysql1)
        mysql1 = "mysql " & BackupString1
        ' A failing mysql leaves restoreerr.txt behind.
        mysql1 = mysql1 & " < " & BackupPath & "posrestore.sql || echo error> restoreerr.txt"
        PrintLine(ff, mysql1)
        mysql1 = "pause"
        PrintLine(ff, mysql1)
        FileClose(ff)
        ' An old error marker is deleted before the run, so a previous failure cannot hide a
        ' success now.
        If Dir(dbPath1 & "restoreerr.txt") <> "" Then Kill(dbPath1 & "restoreerr.txt")

        X = Shell("restore.bat " & restoredate, AppWinStyle.NormalFocus, True)
        Me.Cursor = Cursors.Default
        ' dictmain runs with isCreateTable True, and both flags are cleared afterward so they do
        ' not stay set for any later call.
        isDelTable = False
        isCreateTable = True
        dictmain()
        isDelTable = False
        isCreateTable = False

        ' Shell returns 0 whenever the waited batch finished, so success is shown only when mysql
        ' left no restoreerr.txt.
        If X = 0 And Dir(dbPath1 & "restoreerr.txt") = "" Then
            status.Text = "Restore " & restoredate & "  的資料, 已經完成 !!!"
        End If
    End Sub
End Class
