''' <summary>
''' The main menu: the programs of table pgmid in guser.dat for CoKey, grouped by menuid.
''' Opening one closes the menu; every screen opens a new menu when it closes (mainmenu = 2).
''' </summary>
Public Class mainfrm2

    Dim pgmdt As New DataTable

    Private Sub mainfrm2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim rowcnt As Integer
        Dim groupnode As TreeNode = Nothing
        Me.Text = coname1 & " - " & Me.Text & "  - " & shoptext
        Call FillAccessTable("guser.dat", "SELECT * FROM pgmid order by menuid, pgmid ", pgmdt, rowcnt)
        For Each row As DataRow In pgmdt.Rows
            If Trim(row.Item(7) & "") = CoKey Then
                If groupnode Is Nothing OrElse groupnode.Tag <> row.Item(6) Then
                    groupnode = TreeView1.Nodes.Add(menucaption(Trim(row.Item(6))))
                    groupnode.Tag = row.Item(6)
                End If
                groupnode.Nodes.Add(Trim(row.Item(3) & "")).Tag = row
            End If
        Next
        TreeView1.ExpandAll()
    End Sub

    Private Function menucaption(ByVal menuid1 As String) As String
        Select Case menuid1
            Case "50001" : Return "資料設定"
            Case "50002" : Return "門市"
            Case "50003" : Return "報表"
            Case "50004" : Return "銷售報表"
            Case "50005" : Return "系統維護"
        End Select
        Return menuid1
    End Function

    ''' <summary>
    ''' Opens the program of a pgmid row, through passwd1 where its grade is above 0, and closes
    ''' the menu.
    ''' </summary>
    Friend Sub openpgm(ByVal row As DataRow)
        Dim pgmform As Form = Nothing
        enquiry = False
        invnew = False
        hinv = False
        Select Case Trim(row.Item(0))
            Case "ms001" : pgmform = New BrandForm
            Case "ms002" : pgmform = New CategoryForm
            Case "ms003" : pgmform = New VendorForm
            Case "ms004" : pgmform = New RemarkForm
            Case "ms005" : pgmform = New product
            Case "dp001" : invnew = True : pgmform = New InvoiceEntryForm
            Case "dp002" : pgmform = New InvoiceEntryForm
            Case "dp003" : hinv = True : pgmform = New InvoiceEntryForm
            Case "dp004" : enquiry = True : pgmform = New InvoiceEntryForm
            Case "dp007" : pgmform = New DailyCloseForm
            Case "dp008" : pgmform = New ReprintDailyReportForm
            Case "sm001" : pgmform = New UserDataForm
            Case "sm002" : pgmform = New ProgramSettingsForm
            Case "sm003" : pgmform = New UserProgramSettingsForm
            Case "sm004" : pgmform = New PasswordChangeForm
            Case "sm005" : pgmform = New BackupRestoreForm
        End Select
        If pgmform Is Nothing Then
            Exit Sub
        End If
        If Val(row.Item(5) & "") > 0 Then
            pgmid = Trim(row.Item(0))
            passwdpgmdefault = pgmform
            pgmform = New passwd1
        End If
        pgmform.Show()
        Me.Close()
    End Sub

    Private Sub TreeView1_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseDoubleClick
        If TypeOf e.Node.Tag Is DataRow Then
            openpgm(e.Node.Tag)
        End If
    End Sub

    Private Sub TreeView1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TreeView1.KeyDown
        If e.KeyCode = Keys.Enter AndAlso TreeView1.SelectedNode IsNot Nothing AndAlso TypeOf TreeView1.SelectedNode.Tag Is DataRow Then
            openpgm(TreeView1.SelectedNode.Tag)
        End If
    End Sub

    Private Sub exit_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles exit_butt.Click
        Application.Exit()
    End Sub
End Class
