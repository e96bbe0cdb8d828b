Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' One UI thread for every test (Mono's WinForms keeps to one), with a timer on it that closes
''' each message box the program shows and keeps its text, answering with the next of Answers
''' (else the box's first button).
''' </summary>
Public Module Ui
    Private marshal As Control
    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Answers As New Queue(Of DialogResult)
    ' An error that a form's event handler did not catch (Mono would show a dialog that no test closes).
    Private handlerError As Exception

    Private Sub EnsureStarted()
        If marshal IsNot Nothing Then Return
        Dim ready As New ManualResetEvent(False)
        Dim t As New Thread(Sub()
                                marshal = New Control()
                                marshal.CreateControl()
                                Dim closer As New Windows.Forms.Timer With {.Interval = 100}
                                AddHandler closer.Tick, AddressOf CloseMessageBoxes
                                closer.Start()
                                AddHandler Application.ThreadException, Sub(sender, e) handlerError = e.Exception
                                ready.Set()
                                Application.Run()
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.IsBackground = True
        t.Start()
        ready.WaitOne()
    End Sub

    Private Sub CloseMessageBoxes(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible Then
                Messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                Dim kind = CType(f.GetType().GetField("msgbox_buttons", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), MessageBoxButtons)
                Dim answer As DialogResult = If(Answers.Count > 0, Answers.Dequeue(),
                    If(kind = MessageBoxButtons.YesNo OrElse kind = MessageBoxButtons.YesNoCancel, DialogResult.Yes, DialogResult.OK))
                Dim handler As String = If(answer = DialogResult.OK, "Ok", answer.ToString()) & "Click"
                f.GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {f, EventArgs.Empty})
            End If
        Next
    End Sub

    ''' <summary>Runs action on the UI thread and waits for it; its exception is thrown here.</summary>
    Public Sub Run(action As Action)
        EnsureStarted()
        Dim err As Exception = Nothing
        marshal.Invoke(CType(Sub()
                                 Try
                                     action()
                                 Catch ex As Exception
                                     err = ex
                                 End Try
                             End Sub, MethodInvoker))
        If err Is Nothing Then err = handlerError
        handlerError = Nothing
        If err IsNot Nothing Then Throw New Exception(err.ToString(), err)
    End Sub

    Public Function [Get](Of T)(fn As Func(Of T)) As T
        Dim result As T = Nothing
        Run(Sub() result = fn())
        Return result
    End Function

    ''' <summary>Lets the UI thread work (events, timers, SendKeys) for ms milliseconds.</summary>
    Public Sub Wait(Optional ms As Integer = 300)
        Thread.Sleep(ms)
        Run(Sub() Application.DoEvents())
    End Sub

    Private Declare Function XOpenDisplay Lib "libX11" (ByVal name As IntPtr) As IntPtr
    Private Declare Function XSetInputFocus Lib "libX11" (ByVal display As IntPtr, ByVal window As IntPtr, ByVal revertTo As Integer, ByVal time As IntPtr) As Integer
    Private Declare Function XCloseDisplay Lib "libX11" (ByVal display As IntPtr) As Integer

    ''' <summary>
    ''' Gives form the keyboard focus as a click on it would, so that it is the active form that
    ''' SendKeys types into (Xvfb has no window manager to activate it).
    ''' </summary>
    Public Sub Activate(form As Form)
        Dim handle As IntPtr = [Get](Function() form.Handle)
        Dim display As IntPtr = XOpenDisplay(IntPtr.Zero)
        XSetInputFocus(display, handle, 2, IntPtr.Zero)
        XCloseDisplay(display)
        Wait()
    End Sub

    ''' <summary>The open form of type T (Nothing when there is none).</summary>
    Public Function Open(Of T As Form)() As T
        Return [Get](Function() Application.OpenForms.OfType(Of T)().LastOrDefault())
    End Function

    ''' <summary>Closes every form without bringing the menu back.</summary>
    Public Sub CloseAll()
        handlerError = Nothing
        Run(Sub()
                mainmenu = 0
                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    f.Close()
                    ' A form whose checks keep it open on Close goes all the same.
                    If Not f.IsDisposed Then f.Dispose()
                Next
                mainmenu = 2
            End Sub)
        Messages.Clear()
        Answers.Clear()
    End Sub

    ''' <summary>Rows of a query on the test database, through the program's opensqldbase.</summary>
    Public Function Sql(query As String) As DataTable
        Dim dt As New DataTable, n As Integer
        opensqldbase(query, dt, n)
        Return dt
    End Function

    ''' <summary>Rows of a query on the test guser.dat, through the program's FillAccessTable.</summary>
    Public Function Access(query As String) As DataTable
        Dim dt As New DataTable, n As Integer
        FillAccessTable("guser.dat", query, dt, n)
        Return dt
    End Function
End Module

''' <summary>
''' A throwaway MariaDB database and data folder for this test run, written into the config file
''' that the program's start reads; Start runs the program's own start on them.
''' </summary>
Public Module TestDb
    Public ReadOnly Name As String = "postest" & Process.GetCurrentProcess().Id
    Public ReadOnly DataDir As String = Path.Combine(Path.GetTempPath(), Name) & "/"
    Public ReadOnly RepoDir As String = FindRepo()
    Private prepared As Boolean

    Private Function FindRepo() As String
        Dim d As String = Path.GetDirectoryName(GetType(TestDb).Assembly.Location)
        While Not File.Exists(Path.Combine(d, "data", "guser.sql"))
            d = Path.GetDirectoryName(d)
        End While
        Return d
    End Function

    Public Sub Sh(command As String)
        Dim p = Process.Start(New ProcessStartInfo("sh", "-c """ & command.Replace("""", "\""") & """") With {.UseShellExecute = False})
        p.WaitForExit()
    End Sub

    Private Sub Prepare()
        If prepared Then Return
        prepared = True
        ' A folder left by an earlier run with the same process id would keep its changed guser.dat.
        Sh("rm -rf '" & DataDir & "'")
        Directory.CreateDirectory(DataDir & "backup")
        Sh("cp -r '" & RepoDir & "/data/txt' '" & DataDir & "' 2>/dev/null")
        Sh("mysql -upos -ppos -e 'DROP DATABASE IF EXISTS " & Name & "; CREATE DATABASE " & Name & " CHARACTER SET utf8mb4'")
        Sh("mysql -upos -ppos " & Name & " < '" & RepoDir & "/data/paymeth.sql'")
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() Sh("mysql -upos -ppos -e 'DROP DATABASE IF EXISTS " & Name & "'; rm -rf '" & DataDir & "'")
        Dim config As String = GetType(mainfrm2).Assembly.Location & ".config"
        Dim text As String = File.ReadAllText(Path.Combine(RepoDir, "src", "App.config"))
        text = text.Replace("database=pos;", "database=" & Name & ";").Replace("key=""DbaseName"" value=""pos""", "key=""DbaseName"" value=""" & Name & """")
        text = text.Replace("key=""dbPath1"" value=""../../../../data/""", "key=""dbPath1"" value=""" & DataDir & """")
        File.WriteAllText(config, text)
    End Sub

    ''' <summary>The program's start (startup1) on the test database, on the UI thread.</summary>
    Public Sub Start()
        Prepare()
        ' Every test begins with the seeded users, rights and programs.
        Sh("rm -f '" & DataDir & "guser.dat'; sqlite3 '" & DataDir & "guser.dat' < '" & RepoDir & "/data/guser.sql'")
        Ui.CloseAll()
        Ui.Run(Sub() startup1())
    End Sub
End Module

''' <summary>Opens a program from the menu as a user does, signing in (as ADMIN) where it asks.</summary>
Friend Module ProgramMenu
    Function OpenProgram(Of T As Form)(pgm As String, Optional user As String = "ADMIN", Optional passwd As String = "1234") As T
        Ui.Run(Sub()
                   Dim menu As New mainfrm2
                   menu.Show()
                   For Each group As TreeNode In menu.TreeView1.Nodes
                       For Each node As TreeNode In group.Nodes
                           If Trim(CType(node.Tag, DataRow).Item(0)) = pgm Then menu.openpgm(node.Tag) : Exit Sub
                       Next
                   Next
               End Sub)
        Dim login = Open(Of passwd1)()
        If login IsNot Nothing Then
            Ui.Run(Sub()
                       login.TextBox1.Text = user
                       login.TextBox2.Text = passwd
                       login.Button1.PerformClick()
                   End Sub)
        End If
        Ui.Wait()
        Return Open(Of T)()
    End Function
End Module
