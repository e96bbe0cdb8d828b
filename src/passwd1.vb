Option Strict Off
Option Explicit On
''' <summary>
''' Login form that checks a user code and password before opening passwdpgmdefault. Button1 first
''' needs a pgmaccess row for the user and the current pgmid. It then needs the matching guser row,
''' whose column 4 must equal the typed password. On success it sets the shared passwdok1,
''' userstatus and pass2param(11) before closing. Input holding "]" is split between the two boxes
''' by the TextChanged handlers, so "A01]1234" fills the user code and the password in one go, and
''' pressing Enter in the password box submits.
''' </summary>
Public Class passwd1

    Public Sub New()
        MyBase.New()

        '此為 Windows Form 設計工具所需的呼叫。
        InitializeComponent()

        '在 InitializeComponent() 呼叫之後加入任何初始設定
    End Sub

    Dim ChoiceKey As Boolean
    Dim UpDownkey As Boolean
    Dim entertxt As Boolean
    Dim rowIndex As Integer

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAsciiS As Short
        ' Asc gives the character code; 13 is the carriage return sent by Enter.
        KeyAsciiS = Asc(e.KeyChar)
        If KeyAsciiS = 13 Then
            KeyAsciiS = 0
            Button1.PerformClick()
        Else
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim gteach1, gguser As String
        Dim gteach1rowcnt, gguserrowcnt As Integer
        Dim gteach1ds As New DataTable
        gteach1rowcnt = 0
        Dim gguserds As New DataTable
        gguserrowcnt = 0
        If TextBox1.Text = "" Or TextBox2.Text = "" Then
            Exit Sub
        End If

        Dim pgmexist As Boolean = False
        gteach1 = "guser.dat"
        Dim sstr1 As String
        ' Single quotes are doubled so the typed code stays inside the SQL literal, e.g. O'Neil
        ' becomes O''Neil.
        sstr1 = " where user_code = '" & TextBox1.Text.Replace("'", "''") & "' and pgmid = '" & pgmid & "' "
        sstr1 = "SELECT * FROM pgmaccess " & sstr1 & " order by user_code, pgmid "

        Call FillAccessTable(gteach1, sstr1, gteach1ds, gteach1rowcnt)
        ' Exactly one access row is required; zero or duplicate rows fall through to the error
        ' message.
        If gteach1rowcnt = 1 Then
            gguser = "guser.dat"
            Dim sstr2 As String
            sstr2 = " where user_code = '" & TextBox1.Text.Replace("'", "''") & "' "
            sstr2 = "SELECT * FROM guser " & sstr2 & " order by user_code "

            Call FillAccessTable(gguser, sstr2, gguserds, gguserrowcnt)
            If gguserrowcnt = 1 Then
                ' The null check comes before Trim so an empty password column fails the login
                ' instead of raising an error.
                If IsDBNull(gguserds.Rows(0).Item(4)) = False Then
                    ' Only the stored value is trimmed, so a typed password with trailing spaces
                    ' does not match.
                    If TextBox2.Text = Trim(gguserds.Rows(0).Item(4)) Then
                        passwdok1 = True
                        pgmexist = True
                        pass2param(11) = TextBox1.Text
                        userstatus = TextBox1.Text
                        passwdpgmdefault.Show()
                        ' Exit Sub after closing skips the failure branch below.
                        Me.Close()
                        Exit Sub
                    End If
                End If
            End If
        End If
        ' Reached on every failed path: no access row, no or duplicate user row, null or different
        ' password; the user code is selected for retyping.
        If pgmexist = False Then
            MsgBox("密碼錯誤 或 你不能使用這個程式")
            TextBox1.Select(0, TextBox1.Text.Length)
            TextBox1.Focus()
        Else
        End If
    End Sub
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        passwdok1 = False
        ' When mainmenu is 2 the mainfrm2 menu is reopened before this form closes; otherwise the
        ' form only closes.
        If mainmenu = 2 Then
            Dim mainMenuForm As System.Windows.Forms.Form = New mainfrm2
            mainMenuForm.Show()
        End If
        Me.Close()
    End Sub

    Private Sub passwd1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        form_init()
        TextBox1.Text = ""
        TextBox2.Text = ""
    End Sub
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAsciiS As Short
        KeyAsciiS = Asc(e.KeyChar)

        ' Code 93 is "]", which moves focus to the next control with a Tab keystroke.
        If KeyAsciiS = 93 Then
            KeyAsciiS = 0
            System.Windows.Forms.SendKeys.Send("{tab}")
            Exit Sub
        End If

    End Sub

    Private Sub form_init()
        ' The designer caption gets coname1 in front and shoptext after it.
        Me.Text = coname1 & " - " & Me.Text
        Me.Text = Me.Text & "  - " & shoptext
        Me.Location = New Point(100, 100)

    End Sub

    Private Sub TextBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.GotFocus
        TextBox1.Select(0, TextBox1.Text.Length)
    End Sub

    Private Sub TextBox2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.GotFocus
        TextBox2.Select(0, TextBox2.Text.Length)
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        If TextBox1.Text = "" Then
            Exit Sub
        End If
        Dim sstring As String = TextBox1.Text
        Dim ifound As Integer = sstring.IndexOf("]")
        ' A "]" in the first position (ifound = 0) is not split. Setting TextBox2 here also runs
        ' its own TextChanged handler, so "A01]12]x" ends with password "12".
        If ifound > 0 Then
            ' The new text has no "]", so the TextChanged event this assignment raises stops at
            ' the Else branch.
            TextBox1.Text = sstring.Substring(0, ifound)
            TextBox2.Text = sstring.Substring(ifound + 1)
        Else
            TextBox1.Text = sstring
        End If
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        If TextBox2.Text = "" Then
            Exit Sub
        End If
        Dim sstring As String = TextBox2.Text
        Dim ifound As Integer = sstring.IndexOf("]")
        ' Keeps only the text before the first "]".
        If ifound > 0 Then
            TextBox2.Text = sstring.Substring(0, ifound)
        End If
    End Sub
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        ' KeyCode is passed as its enum name, such as "Enter" or "F2".
        Dim ss1 As String = e.KeyCode.ToString()
        Call keypress1s(ss1)
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Dim ss1 As String = e.KeyCode.ToString()
        ' Enter is not passed on here because the KeyPress handler already submits through
        ' Button1.
        If ss1 = "Enter" Then
            Exit Sub
        End If

        Call keypress1s(ss1)
    End Sub

End Class
