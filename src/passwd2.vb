''' <summary>
''' A login dialog that checks a user code and password against the guser table of a
''' password-protected Jet database. It reports the outcome through the shared passwdok2 flag and
''' leaves the accepted code in pass2param(11). On load, pass2param(2) chooses what passlabel01
''' shows from pass2param(3) to pass2param(6). Both text boxes accept one string split at "]", with
''' the user code before it and the password after it, and typing "]" in the code box moves focus
''' onward. Enter in the password box runs the OK button, and the other button cancels by clearing
''' passwdok2.
''' </summary>
Public Class passwd2
    Inherits System.Windows.Forms.Form
    Dim dbname2 As String
    Dim dbconnstr2 As String
    Dim sqlstr2 As String
    Dim dba2 As System.Data.OleDb.OleDbDataAdapter
    Dim dt2 As New System.Data.DataTable
    Dim maxrow2 As Integer

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim AscKeyCode As Short

        AscKeyCode = Asc(e.KeyChar)
        Select Case AscKeyCode
            Case System.Windows.Forms.Keys.Enter
                AscKeyCode = 0
                Call Button1.PerformClick()
            Case Else
        End Select

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim okflg2 As Boolean

        ' If either box is empty the handler returns silently, with no lookup and no message.
        If TextBox1.Text = "" Or TextBox2.Text = "" Then
            Exit Sub
        End If

        okflg2 = False
        dbname2 = dbPath1 & "guser.dat"
        dbconnstr2 = "Provider = Microsoft.Jet.OLEDB.4.0;Data Source = " & dbname2 & ";"
        dbconnstr2 = dbconnstr2 & "Jet OLEDB:Database Password = " & datapasswd1 & ";"
        ' OleDb binds ? by position, so the parameter name added below is ignored and only its
        ' order ties it to user_code.
        sqlstr2 = " where user_code = ? "
        sqlstr2 = "SELECT * FROM guser " & sqlstr2 & " order by user_code "
        dba2 = New System.Data.OleDb.OleDbDataAdapter(sqlstr2, dbconnstr2)
        dba2.SelectCommand.Parameters.Add(New System.Data.OleDb.OleDbParameter("@user_code", TextBox1.Text))
        dt2.Clear()
        dba2.Fill(dt2)
        dba2.Dispose()
        maxrow2 = dt2.Rows.Count - 1
        ' The login is accepted only when exactly one row matches and its column 4, trimmed,
        ' equals the typed password. A null column or any mismatch falls through to the error
        ' message.
        If dt2.Rows.Count = 1 Then
            If Not IsDBNull(dt2.Rows(0).Item(4)) Then
                If TextBox2.Text = Trim(dt2.Rows(0).Item(4)) Then
                    okflg2 = True
                    passwdok2 = True
                    pass2param(11) = TextBox1.Text
                    Me.Close()
                    Exit Sub
                End If
            End If
        End If
        If okflg2 = False Then
            MsgBox("密碼錯誤")
            TextBox2.Select(0, TextBox2.Text.Length)
            TextBox2.Focus()
        Else
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Sets passwdok2 to False so the flag reads False after the dialog closes.
        passwdok2 = False
        Me.Close()
    End Sub

    Private Sub passwd2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call form_init()
        TextBox1.Text = ""
        TextBox2.Text = ""
        Me.passlabel01.Text = ""
        ' CDbl throws if pass2param(2) is not numeric, and codes other than 3, 4 and 5 leave the
        ' label empty.
        If CDbl(pass2param(2)) = 3 Then
            passlabel01.Text = pass2param(3)
        End If
        If CDbl(pass2param(2)) = 4 Then
            passlabel01.Text = pass2param(3) + " " + pass2param(4) + _
                vbLf + "折扣%  由 " + pass2param(5) + " 改為 " + pass2param(6) + " "
        End If
        If CDbl(pass2param(2)) = 5 Then
            passlabel01.Text = pass2param(3) + " " + pass2param(4) + _
                vbLf + "特價  由 " + pass2param(5) + " 改為 " + pass2param(6) + " "
        End If
        TextBox2.Focus()

    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim AscKeyCode As Short

        AscKeyCode = Asc(e.KeyChar)
        Select Case AscKeyCode
            ' Character 93 is "]", the same separator TextBox1_TextChanged splits on, and here it
            ' moves focus to the next control.
            Case 93
                AscKeyCode = 0
                SendKeys.Send("{tab}")
            Case Else
        End Select

    End Sub

    Private Sub form_init()
        Me.Text = coname1 + " - " + Me.Text
        Me.Text = Me.Text & "  - " & shoptext
        Me.Location = New Point(150, 150)
    End Sub

    Private Sub TextBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.GotFocus
        TextBox1.Select(0, TextBox1.Text.Length)

    End Sub
    Private Sub TextBox2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.GotFocus
        TextBox2.Select(0, TextBox2.Text.Length)

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        Dim ifound As Integer
        Dim str1 As String

        If TextBox1.Text = "" Then
            Exit Sub
        End If
        str1 = TextBox1.Text
        ifound = str1.IndexOf("]")
        ' For "ab]123" the code box becomes "ab" and the password box becomes "123". Setting Text
        ' raises this handler again, which then finds no "]" and stops. A "]" at index 0 is not
        ' split.
        If ifound > 0 Then
            TextBox1.Text = str1.Substring(0, ifound)
            TextBox2.Text = str1.Substring(ifound + 1)
        Else
            TextBox1.Text = str1
        End If

    End Sub
    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        Dim ifound As Integer
        Dim str1 As String

        If TextBox2.Text = "" Then
            Exit Sub
        End If
        str1 = TextBox2.Text
        ifound = str1.IndexOf("]")
        ' Cuts the password at its first "]", so "123]" becomes "123".
        If ifound > 0 Then
            TextBox2.Text = str1.Substring(0, ifound)
        End If
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Dim panetype16 As String

        ' Passes the key's enum name, such as "F1", to keypress1s, the same way for both text
        ' boxes.
        panetype16 = e.KeyCode.ToString
        Call keypress1s(panetype16)

    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Dim panetype16 As String

        panetype16 = e.KeyCode.ToString
        Call keypress1s(panetype16)

    End Sub


End Class
