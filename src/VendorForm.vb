' Maintains rows of the MySQL vendor table through a single-record edit form. On load it caches
' every vendor code in code order in seldt1, which drives Up/Down navigation and the duplicate and
' existence checks. It also maps text boxes to row columns through tableno1FldNo, and
' DictItem(tableno1) supplies each column's type, default and display mask. A code entered in box
' 0 is checked by textbox_validating and then loaded by read_rec, which is reached through
' textbox_textchanged once textleave is armed. Save writes the edited table back through
' savesqldbase, and delete runs a parameterized DELETE. Every per-control event wrapper first sets
' the shared texti index and then calls a common routine that branches on it, so texti must be set
' before any of those routines runs.
Option Strict Off
Option Explicit On
Imports MySql.Data.MySqlClient
Public Class VendorForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Arms textbox_textchanged to load a record. It is set by Enter, by validation and inside
    ''' read_rec's loop. It is cleared before text is written by code, so those writes do not start
    ''' another read.
    ''' </summary>
    Dim textleave As Boolean
    ''' <summary>
    ''' Index of the control whose event is being handled. Every wrapper sets it first, and the
    ''' shared routines index textbox() and ComboBox() with it.
    ''' </summary>
    Dim texti As Integer
    ''' <summary>
    ''' Set when textbox_validating rejects the code in box 0. While it is true, textbox_textchanged
    ''' will not call read_rec.
    ''' </summary>
    Dim texterr As Boolean
    ''' <summary>
    ''' Marks that the combo box holds a user choice. Drop-down, typing and Enter set it, and
    ''' combobox_leave copies the selection into box 0 only while it is set.
    ''' </summary>
    Dim ChoiceKey As Boolean
    ''' <summary>
    ''' Set by navigation keys in the combo box, so the SelectedIndexChanged they cause does not
    ''' send Tab. It is reset after every index change.
    ''' </summary>
    Dim UpDownkey As Boolean
    ''' <summary>
    ''' Position of the shown record in seldt1. -1 means no current row, so the next Down shows row
    ''' 0.
    ''' </summary>
    Dim rowIndex As Integer
    ''' <summary>
    ''' True from New until a save succeeds. It makes save insert rather than update, and makes
    ''' validation require the code to be absent rather than present.
    ''' </summary>
    Dim newflag As Boolean
    ''' <summary>
    ''' Code of the record last loaded or saved. Save refuses an edit when box 0 no longer matches
    ''' it.
    ''' </summary>
    Dim Sortkey As String
    Dim tableno1 As Integer
    ''' <summary>
    ''' Maps box index to column index in the vendor row and in the dictionary entry. A value of -1
    ''' marks a box with no column, and such boxes are skipped everywhere.
    ''' </summary>
    Dim tableno1FldNo(50) As Integer
    ''' <summary>
    ''' Highest box index in use. Loops run 0 or 1 To this value.
    ''' </summary>
    Dim tableno1DispfldMax As Integer
    Dim selsqlstr1 As String
    ''' <summary>
    ''' Cached list of all vendor rows, reloaded after inserts, deletes and combo-box use.
    ''' </summary>
    Dim seldt1 As New DataTable
    Dim seldbopenrst1 As Integer = 0
    ''' <summary>
    ''' Last row index of seldt1 (Count - 1). It is -1 when the table is empty, so the For loops
    ''' that check codes run zero times.
    ''' </summary>
    Dim selmaxrow1 As Integer
    ''' <summary>
    ''' Control arrays filled by db_init. Only entries 0 to 9 of textbox and entry 0 of ComboBox are
    ''' assigned.
    ''' </summary>
    Dim textbox(50) As TextBox
    Dim ComboBox(50) As ComboBox
    ''' <summary>
    ''' Order matters here. The code list is read first, then form_init runs db_init, which fills
    ''' the arrays and tableno1DispfldMax that the enquiry loop and new_rec depend on.
    ''' </summary>
    Private Sub VendorForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If testPgmLogicOn Then testPgmLogic += "from_load | "
        tableno1 = 39
        seldt1.Clear()
        selsqlstr1 = "SELECT * FROM vendor order by vendor_code "
        opensqldbase(selsqlstr1, seldt1, seldbopenrst1)
        selmaxrow1 = seldt1.Rows.Count - 1
        form_init()
        Dim i As Integer
        ' In enquiry mode, boxes 1 and up become read-only. Box 0 stays writable so codes can
        ' still be looked up.
        If enquiry Then
            For i = 1 To tableno1DispfldMax
                textbox(i).ReadOnly = True
            Next
        End If
        new_rec()
        ' Set to -1 so the first Down press shows row 0 and the first Up press clamps to row 0.
        rowIndex = -1
    End Sub
    Private Sub VendorForm_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        If testPgmLogicOn Then testPgmLogic += "from_close | "
        ' When mainmenu is 2, closing this form opens a fresh mainfrm2.
        If mainmenu = 2 Then
            Dim MainForm As New mainfrm2
            MainForm.Show()
        End If
    End Sub
    ''' <summary>
    ''' Binds boxes to columns. Box i shows column tableno1FldNo(i), so box 9 shows column 12 and
    ''' column 11 is not shown. Columns 1 and 2 are not bound to boxes. read_rec shows them in
    ''' Label80 and Label81, and save fills them with the time stamp and userstatus.
    ''' </summary>
    Private Sub db_init()
        If testPgmLogicOn Then testPgmLogic += "db_init | "
        tableno1FldNo(0) = 0
        tableno1FldNo(1) = 3
        tableno1FldNo(2) = 4
        tableno1FldNo(3) = 5
        tableno1FldNo(4) = 6
        tableno1FldNo(5) = 7
        tableno1FldNo(6) = 8
        tableno1FldNo(7) = 9
        tableno1FldNo(8) = 10
        tableno1FldNo(9) = 12
        tableno1DispfldMax = 9
        textbox(0) = TextBox0
        textbox(1) = TextBox1
        textbox(2) = TextBox2
        textbox(3) = TextBox3
        textbox(4) = TextBox4
        textbox(5) = TextBox5
        textbox(6) = TextBox6
        textbox(7) = TextBox7
        textbox(8) = TextBox8
        textbox(9) = TextBox9
        ComboBox(0) = ComboBox0
    End Sub
    ''' <summary>
    ''' Builds the window title from the globals, adds a suffix in enquiry mode, lays out the
    ''' controls relative to the form size and sets the label captions. db_init must run before
    ''' anything here touches textbox() or ComboBox().
    ''' </summary>
    Private Sub form_init()
        If testPgmLogicOn Then testPgmLogic += "from_init | "
        Me.Text = coname1 + " , " + DbaseName + " - " + Me.Text

        If enquiry Then
            Me.Text = Me.Text + "-查詢"
        End If
        Me.Text = Me.Text + "  - " & shoptext
        Me.Location = New System.Drawing.Point(20, 20)

        ' Positions below are offsets from the current form size. VendorForm_SizeChanged repeats
        ' the same offsets, so keep both lists in step when moving a control.
        Me.WindowState = FormWindowState.Maximized
        status.Top = Me.Height - 60
        status.Left = 0
        status.Width = Me.Width
        new_butt.Top = Me.Height - 120
        new_butt.Left = 50
        save_butt.Top = Me.Height - 120
        save_butt.Left = 200
        del_butt.Top = Me.Height - 120
        del_butt.Left = 350
        exit_butt.Top = Me.Height - 120
        exit_butt.Left = 500
        up_butt.Top = Me.Height - 170
        up_butt.Left = Me.Width - 130
        down_butt.Top = Me.Height - 120
        down_butt.Left = Me.Width - 130
        Label80.Top = 30
        Label80.Left = Me.Width - 250
        Label81.Top = 50
        Label81.Left = Me.Width - 250

        ' db_init runs here so that the arrays exist before textbox(0) and ComboBox(0) are
        ' coloured just below.
        db_init()
        Label0.Text = "供應商編號 : "
        Label1.Text = "供應商名稱 : "
        Label2.Text = "簡稱       : "
        Label3.Text = "電話       : "
        Label4.Text = "傳真       : "
        Label5.Text = "地址       : "
        Label6.Text = ""
        Label7.Text = ""
        Label8.Text = "電郵地址   : "
        Label9.Text = "聯絡人     :  "
        ' Azure marks the key field, box 0, and the combo box that can replace it.
        textbox(0).BackColor = Color.Azure
        ComboBox(0).BackColor = Color.Azure
    End Sub
    ''' <summary>
    ''' Same offsets as form_init, reapplied on every resize. For example, a form height of 800 puts
    ''' the status bar at 740, the button row at 680 and the Up button at 630.
    ''' </summary>
    Private Sub VendorForm_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        If testPgmLogicOn Then testPgmLogic += "from_sizechanged | "
        status.Top = Me.Height - 60
        status.Left = 0
        status.Width = Me.Width
        new_butt.Top = Me.Height - 120
        new_butt.Left = 50
        save_butt.Top = Me.Height - 120
        save_butt.Left = 200
        del_butt.Top = Me.Height - 120
        del_butt.Left = 350
        exit_butt.Top = Me.Height - 120
        exit_butt.Left = 500
        up_butt.Top = Me.Height - 170
        up_butt.Left = Me.Width - 130
        down_butt.Top = Me.Height - 120
        down_butt.Left = Me.Width - 130
        Label80.Top = 30
        Label80.Left = Me.Width - 250
        Label81.Top = 50
        Label81.Left = Me.Width - 250
    End Sub
    ''' <summary>
    ''' Resets every box to the dictionary default for its column, or to blank. Boxes with no column
    ''' and columns whose default is empty both end up as "". Keeping textleave false makes the
    ''' TextChanged events raised by these writes do nothing. Callers set newflag and the buttons
    ''' themselves.
    ''' </summary>
    Private Sub new_rec()
        If testPgmLogicOn Then testPgmLogic += "new_rec | "
        Dim i As Integer
        For i = 0 To tableno1DispfldMax
            textleave = False
            If tableno1FldNo(i) = -1 Then
                textbox(i).Text = ""
            Else
                If DictItem(tableno1).DfldDefVal(tableno1FldNo(i)) = "" Then
                    textbox(i).Text = ""
                Else
                    textbox(i).Text = DictItem(tableno1).DfldDefVal(tableno1FldNo(i))
                End If
            End If
        Next
        Label80.Text = ""
        Label81.Text = ""
    End Sub

    ''' <summary>
    ''' Loads the row whose code is in box 0 into the boxes. If readrst is still 0 after
    ''' opensqldbase, nothing is changed. Otherwise the form is reset with new_rec and each bound
    ''' box is filled according to its dictionary type.
    ''' </summary>
    Private Sub read_rec()
        If testPgmLogicOn Then testPgmLogic += "read_rec | "
        Dim readrst As Integer
        Dim readdt As New DataTable
        readrst = 0
        readdt.Clear()
        ' This local variable hides the field of the same name, so the cached list query in the
        ' field is not changed.
        Dim selsqlstr1 As String = "SELECT * FROM vendor where vendor_code = '" + MySqlHelper.EscapeString(textbox(0).Text) + "' order by vendor_code "
        opensqldbase(selsqlstr1, readdt, readrst)
        If readrst = 0 Then
        Else
            ' Delete is disabled while the boxes are filled and enabled again at the end.
            del_butt.Enabled = False
            textleave = False
            ' new_rec also blanks box 0. The loop below writes the code back from column 0 of the
            ' fetched row.
            new_rec()
            If IsDBNull(readdt.Rows(0).Item(0)) = False Then
                ' Keeps the loaded code so save_butt_Click can detect an attempt to change it.
                Sortkey = readdt.Rows(0).Item(0)
            End If
            If IsDBNull(readdt.Rows(0).Item(1)) = False Then
                Label80.Text = "更改日期: " & readdt.Rows(0).Item(1)
            End If
            If IsDBNull(readdt.Rows(0).Item(2)) = False Then
                Label81.Text = "更改者: " & readdt.Rows(0).Item(2)
            End If
            Dim i As Integer
            For i = 0 To tableno1DispfldMax
                ' From box 1 on, textleave is true when each box is written. Its TextChanged
                ' wrapper sets texti to that box, and textbox_textchanged acts only on index 0, so
                ' these writes clear textleave without starting another read.
                If i <> 0 Then
                    textleave = True
                End If
                If tableno1FldNo(i) = -1 Then
                    Continue For
                Else
                    If IsDBNull(readdt.Rows(0).Item(tableno1FldNo(i))) = False Then
                        Dim fldtype2 As String = DictItem(tableno1).DfldType1(tableno1FldNo(i))
                        ' Type codes: "t" text is copied as is, "n" and "i" numbers use the mask
                        ' when one is set, and "d" dates go through Formatdate2. For example,
                        ' 1234.5 with mask "#,##0.00" shows "1,234.50". Any other type keeps the
                        ' default from new_rec.
                        If fldtype2 = "t" Then
                            textbox(i).Text = readdt.Rows(0).Item(tableno1FldNo(i))
                        ElseIf fldtype2 = "n" Or fldtype2 = "i" Then
                            If DictItem(tableno1).DfldMask(tableno1FldNo(i)) <> "" Then
                                textbox(i).Text = Format(readdt.Rows(0).Item(tableno1FldNo(i)), DictItem(tableno1).DfldMask(tableno1FldNo(i)))
                            Else
                                textbox(i).Text = readdt.Rows(0).Item(tableno1FldNo(i))
                            End If
                        ElseIf fldtype2 = "d" Then
                            Dim answer1 As String = Formatdate2(readdt.Rows(0).Item(tableno1FldNo(i)))
                            textbox(i).Text = answer1
                        End If
                    Else
                        ' A null value in a numeric column shows 0, and a null in any other column
                        ' shows blank.
                        Dim fldtype As String = DictItem(tableno1).DfldType1(tableno1FldNo(i))
                        If fldtype = "n" Or fldtype = "i" Then
                            textbox(i).Text = 0
                        Else
                            textbox(i).Text = ""
                        End If
                    End If
                End If
            Next
            new_butt.Enabled = True
            save_butt.Enabled = True
            del_butt.Enabled = True
            ' In enquiry mode all three editing buttons stay disabled after a record loads.
            If enquiry Then
                new_butt.Enabled = False
                save_butt.Enabled = False
                del_butt.Enabled = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Enters add mode. The form is cleared to defaults, only Save stays usable among the editing
    ''' buttons, and rowIndex returns to -1. Focus goes to box 0 so the new code is validated as
    ''' must-not-exist.
    ''' </summary>
    Private Sub new_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles new_butt.Click
        If testPgmLogicOn Then testPgmLogic += "new_butt_click | "
        status.Text = ""
        new_butt.Enabled = False
        del_butt.Enabled = False
        save_butt.Enabled = True
        up_butt.Enabled = True
        down_butt.Enabled = True
        newflag = True
        new_rec()
        rowIndex = -1
        textbox(0).Focus()
    End Sub

    ''' <summary>
    ''' Writes the boxes into the vendor row for box 0's code, inserting when newflag is set and
    ''' updating otherwise. Runtime errors go to L1 unless debugon is set, in which case On Error
    ''' GoTo 0 lets them propagate.
    ''' </summary>
    Private Sub save_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles save_butt.Click
        If testPgmLogicOn Then testPgmLogic += "save_butt_click | "
        Dim savers As Integer
        Dim savedt As New DataTable
        Dim savedr As DataRow
        Dim i As Integer
        Dim savecount As Integer
        Dim saveflag As Integer
        savers = 0
        saveflag = 1
        If debugon Then
            On Error GoTo 0
        Else
            On Error GoTo L1
        End If
        savedt.Clear()
        ' Fetches the existing row for the code. In edit mode, row 0 of this table is updated in
        ' place.
        Dim savesqlstr As String = "SELECT * FROM vendor where vendor_code = '" + MySqlHelper.EscapeString(textbox(0).Text) + "' order by vendor_code "
        opensqldbase(savesqlstr, savedt, savers)
        status.Text = ""
        tempdate = todate1
        temptime = Now()
        FormatTime(temptime)
        ' A blank or all-space code is refused before anything is written.
        If Trim(textbox(0).Text) = "" Then
            MsgBox("供應商編號: " + textbox(0).Text + " 不可儲存")
            GoTo L0
        End If
        ' Insert path. The fetched rows are discarded and one new row holding the code is added,
        ' so Rows(0) below always refers to the row being saved.
        If newflag Then
            savedt.Clear()
            savedr = savedt.NewRow()
            savedr.Item(0) = textbox(0).Text
            savedt.Rows.Add(savedr)
            Sortkey = textbox(0).Text
        Else
            ' Codes cannot be renamed. An edit whose box 0 differs from the loaded code is refused
            ' and nothing is written.
            If Sortkey <> textbox(0).Text Then
                MsgBox("供應商編號: " + Sortkey + " 不可更改")
                GoTo L0
            End If
            savedt.Rows(0).Item(0) = textbox(0).Text
        End If
        ' Column 1 receives "date, time" and column 2 the current user. read_rec shows these in
        ' Label80 and Label81.
        savedt.Rows(0).Item(1) = tempdate & ", " & temptime
        savedt.Rows(0).Item(2) = userstatus
        ' Starts at 1 because column 0 was set above. A blank numeric box is stored as 0, and a
        ' blank date box as an empty string.
        For i = 1 To tableno1DispfldMax
            If tableno1FldNo(i) = -1 Then
                Continue For
            Else
                If IsDBNull(textbox(i).Text) = False Then
                    Select Case DictItem(tableno1).DfldType1(tableno1FldNo(i))
                        Case "t"
                            savedt.Rows(0).Item(tableno1FldNo(i)) = textbox(i).Text
                        Case "n", "i"
                            If textbox(i).Text <> "" Then
                                savedt.Rows(0).Item(tableno1FldNo(i)) = textbox(i).Text
                            Else
                                savedt.Rows(0).Item(tableno1FldNo(i)) = 0
                            End If
                        Case "d"
                            If textbox(i).Text <> "" Then
                                savedt.Rows(0).Item(tableno1FldNo(i)) = textbox(i).Text
                            Else
                                savedt.Rows(0).Item(tableno1FldNo(i)) = ""
                            End If
                    End Select
                Else
                    Dim fldtype As String = DictItem(tableno1).DfldType1(tableno1FldNo(i))
                    If fldtype = "n" Or fldtype = "i" Then
                        savedt.Rows(0).Item(tableno1FldNo(i)) = 0
                    Else
                        savedt.Rows(0).Item(tableno1FldNo(i)) = DBNull.Value
                    End If
                End If
            End If
        Next
        savesqlstr = "SELECT * FROM vendor where vendor_code = '" + MySqlHelper.EscapeString(textbox(0).Text) + "' order by vendor_code "
        ' saveflag enters as 1, and the check below relies on this call to change it.
        savesqldbase(savesqlstr, savedt, saveflag)
        ' After an insert, the cached list is reloaded so navigation and the duplicate check see
        ' the new code. Edits cannot change a code, so the list is left as it is then.
        If newflag Then
            opensqldbase(selsqlstr1, seldt1, seldbopenrst1)
            selmaxrow1 = seldt1.Rows.Count - 1
        End If
        ' saveflag starts at 1. The success message and the Sortkey update happen only when
        ' savesqldbase reports 0.
        If saveflag = 0 Then
            status.Text = "供應商編號: " & textbox(0).Text & " 已經儲存"
            Sortkey = TextBox0.Text
            newflag = False
        End If
' Refused saves and finished saves both end here. New is enabled again; only a finished save clears
' newflag, so a later save is handled as an edit.
L0:     new_butt.Enabled = True
        ' Leaves before falling into the error handler below.
        Exit Sub
' Error handler. savecount is a local that starts at 0. The first error beeps, pauses and retries
' the failing statement. Error 75 or 52 on a later pass resets the count, logs, shows a message
' and retries again. Any other error is logged and reported, and execution continues at the next
' statement.
L1:     Beep()
        savecount = savecount + 1
        Sleep(200)
        If savecount <= 1 Then
            Resume
        End If
        If Err.Number = 75 Or Err.Number = 52 Then        ' Path/File access error.
            savecount = 0
            writeerrlog(Me.Name, Err.Number & " " & ErrorToString(Err.Number) & textbox(0).Text & "-save-")
            MsgBox(Err.Number & " " & ErrorToString(Err.Number) & textbox(0).Text & "-" & vbLf & "檔案更新中,請稍候!!!", MsgBoxStyle.Critical)
            Resume
        Else
            writeerrlog(Me.Name, Err.Number & " " & ErrorToString(Err.Number) & textbox(0).Text & "-save-")
            MsgBox(Err.Number & " " & ErrorToString(Err.Number) & textbox(0).Text & "-")
            Resume Next
        End If
    End Sub

    ''' <summary>
    ''' Deletes the vendor row whose code is in box 0, using a parameter rather than string
    ''' building. On an exception it logs, reports and exits; the Finally block still closes the
    ''' connection, and the buttons stay as they were.
    ''' </summary>
    Private Sub del_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles del_butt.Click
        If testPgmLogicOn Then testPgmLogic += "del_butt_click | "
        status.Text = ""
        Dim sqlconnection1 As New MySqlConnection(mysqlconnstring)
        Dim command As MySqlCommand
        Dim sqlstr As String
        sqlstr = "delete from vendor where vendor_code = @vendor_code "
        ' The code is captured here because new_rec below blanks box 0 before the status message
        ' is built.
        Dim item_no As String = textbox(0).Text
        Dim numofrec As Integer
        command = New MySqlCommand(sqlstr, sqlconnection1)
        command.Parameters.AddWithValue("@vendor_code", textbox(0).Text)
        Try
            command.Connection.Open()
            numofrec = command.ExecuteNonQuery
        Catch ex As Exception
            writeerrlog(Me.Name, ex.Message & " " & item_no & "-delete-")
            MsgBox(ex.Message & " " & item_no & "-")
            Exit Sub
        Finally
            sqlconnection1.Close()
        End Try
        ' After the command runs, the form always returns to an empty new-record state with Save
        ' and Delete off.
        new_butt.Enabled = True
        save_butt.Enabled = False
        del_butt.Enabled = False
        new_rec()
        rowIndex = -1
        textbox(0).Focus()
        ' The list is reloaded and the message shown only when a row was actually removed. If zero
        ' rows matched, the status stays blank.
        If numofrec > 0 Then
            opensqldbase(selsqlstr1, seldt1, seldbopenrst1)
            selmaxrow1 = seldt1.Rows.Count - 1
            status.Text = "供應商編號: " & item_no & " 已經刪除"
        End If
        Exit Sub
    End Sub

    Private Sub exit_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles exit_butt.Click
        If testPgmLogicOn Then testPgmLogic += "exit_butt_click | "
        Me.Close()
    End Sub
    ''' <summary>
    ''' Moves to the previous cached row and clamps at row 0. From -1 (no current row) it goes to
    ''' -2, which clamps to 0, so the first row is shown. Writing box 0 with textleave false stops
    ''' TextChanged from loading, and read_rec is then called directly.
    ''' </summary>
    Private Sub up_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles up_butt.Click
        If testPgmLogicOn Then testPgmLogic += "up_butt_clock | "
        If seldt1.Rows.Count = 0 Then
            Exit Sub
        End If
        rowIndex = rowIndex - 1
        If rowIndex < 0 Then
            rowIndex = 0
        End If
        textleave = False
        textbox(0).Text = seldt1.Rows(rowIndex).Item(0)
        read_rec()
        ' Navigation always leaves add mode, so a later save updates the shown row.
        newflag = False
        status.Text = ""
        textbox(0).Focus()
    End Sub

    ''' <summary>
    ''' Moves to the next cached row. From -1 it starts at row 0, and it clamps at selmaxrow1. With
    ''' 5 rows, selmaxrow1 is 4, so pressing Down on row 4 computes 5 and stays on 4.
    ''' </summary>
    Private Sub down_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles down_butt.Click
        If testPgmLogicOn Then testPgmLogic += "down_butt_click | "
        If seldt1.Rows.Count = 0 Then
            Exit Sub
        End If
        If rowIndex < 0 Then
            rowIndex = 0
        Else
            rowIndex = rowIndex + 1
        End If
        If rowIndex >= selmaxrow1 Then
            rowIndex = selmaxrow1
        End If
        textleave = False
        textbox(0).Text = seldt1.Rows(rowIndex).Item(0)
        read_rec()
        newflag = False
        status.Text = ""
        textbox(0).Focus()
    End Sub

    ''' <summary>
    ''' Only box 0, and only outside add mode, reacts to a double-click. The box is swapped for the
    ''' combo box, which takes over the current code text. Double-clicks on any other box do
    ''' nothing.
    ''' </summary>
    Private Sub textbox_doubleclick()
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "textbox_boubleclick-" & texti & " | "
        Select Case texti
            Case 0
                If newflag = False Then
                    ComboBox(texti).Text = textbox(texti).Text
                    textbox(texti).Text = ""
                    ComboBox(texti).Visible = True
                    textbox(texti).Visible = False
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Entering a box disarms textleave, so merely tabbing in and out does not reload the record.
    ''' </summary>
    Private Sub textbox_gotfocus()
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "textbox_gotfocus-" & texti & " | "
        textleave = False
        status.Text = ""
    End Sub
    ''' <summary>
    ''' Passes the key name from the wrapper (for example "Up") to keypress1s.
    ''' </summary>
    Private Sub textbox_keydown(ByRef keypress2 As String)
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "textbox_keydown-" & texti & " | "
        keypress1s(keypress2)
    End Sub
    ''' <summary>
    ''' Enter arms textleave, so leaving the box afterwards loads the record. The wrappers suppress
    ''' a key only when keyascii comes back as 0.
    ''' </summary>
    Private Sub textbox_keypress(ByRef keyascii As Short)
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "textbox_keypress-" & texti & " | "
        If keyascii = Keys.Enter Then
            textleave = True
        End If
    End Sub
    ''' <summary>
    ''' Only box 0 is checked. Every other box passes and arms textleave. texterr is passed ByRef
    ''' from the field, so setting it here is what textbox_textchanged and the Validating wrappers
    ''' later see.
    ''' </summary>
    Private Sub textbox_validating(ByRef texterr As Boolean)
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "textbox_validating-" & texti & " | "
        texterr = False
        textleave = True
        Dim answer1 As Boolean
        Dim i As Integer
        Dim sortkey1 As String
        Select Case texti
            Case 0
                ' An empty code passes with no further checks.
                If textbox(0).Text = "" Then    '供應商編號
                    Exit Sub
                End If
                If textbox(0).Text.IndexOf(" ") >= 0 Then    '供應商編號
                    texterr = True
                    textleave = False
                    MsgBox("供應商編號: " + textbox(0).Text + " 不能有空白存在")
                    Exit Sub
                End If
                ' StrConv with 1 (upper case) turns "ab12" into "AB12". When that changes the
                ' text, TextChanged runs at once with textleave set, so read_rec can load the row
                ' here, before the checks below.
                textbox(texti).Text = StrConv(textbox(texti).Text, 1) '供應商編號
                ' In add mode the code must not already be cached. The comparison trims both
                ' sides, so "V1 " matches "V1".
                If newflag Then
                    For i = 0 To selmaxrow1
                        If Trim(textbox(0).Text) = Trim(seldt1.Rows(i).Item(0)) Then
                            texterr = True
                            textleave = False
                            MsgBox("供應商編號: " + textbox(0).Text + " 已經存在")
                            Exit For
                        End If
                    Next
                Else
                    ' In edit mode the code must exist, and rowIndex moves to its position so Up
                    ' and Down continue from that record.
                    sortkey1 = textbox(0).Text
                    sortkey1 = sortkey1.Replace(" ", "")
                    For i = 0 To selmaxrow1
                        If Trim(textbox(0).Text) = Trim(seldt1.Rows(i).Item(0)) Then
                            answer1 = True
                            rowIndex = i
                            Exit For
                        End If
                    Next
                    If answer1 = False Then
                        texterr = True
                        textleave = False
                        MsgBox("供應商編號: " + textbox(0).Text + " 不存在")
                    End If
                End If
                status.Text = ""
        End Select
    End Sub
    ''' <summary>
    ''' If textleave is still armed when the box loses focus (after Enter or a passed validation),
    ''' the record load is finished here.
    ''' </summary>
    Private Sub textbox_lostfocus()
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "textbox_lostfocus-" & texti & " | "
        If textleave Then
            textbox_textchanged()
        End If
    End Sub
    ''' <summary>
    ''' Acts only when armed, and disarms first so the writes inside read_rec cannot re-enter the
    ''' load. Only box 0 loads, and only when its validation did not fail.
    ''' </summary>
    Private Sub textbox_textchanged()
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "textbox_textchnged-" & texti & " | "
        If textleave Then
            textleave = False
            Select Case texti
                Case 0
                    If texterr = False Then
                        read_rec()
                        ' The writes in read_rec fire the other boxes' wrappers, which overwrite
                        ' texti, so it is restored to 0.
                        texti = 0
                    End If
            End Select
        End If
    End Sub
    Private Sub ComboBox_DropDown()
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "combobox_dropdown-" & texti & " | "
        ChoiceKey = True
    End Sub
    ''' <summary>
    ''' Refills the combo list from the database each time it gains focus. Each item is the code
    ''' formatted with "L10", followed by column 3 (the column shown in box 1) formatted with "L40".
    ''' combobox_leave takes the first 10 characters of an item as the code. The local rowIndex
    ''' hides the field, so the navigation position is not moved.
    ''' </summary>
    Private Sub combobox_gotfocus()
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "combobox_gotfocus-" & texti & " | "
        Select Case texti
            Case 0
                Dim itemline As String
                Dim temp As String
                Dim rowIndex As Integer
                opensqldbase(selsqlstr1, seldt1, seldbopenrst1)
                selmaxrow1 = seldt1.Rows.Count - 1
                ComboBox(texti).Items.Clear()
                For rowIndex = 0 To selmaxrow1
                    itemline = FormatString(seldt1.Rows(rowIndex).Item(0), "L10")
                    If IsDBNull(seldt1.Rows(rowIndex).Item(3)) = False Then
                        temp = seldt1.Rows(rowIndex).Item(3)
                        temp = FormatString(temp, "L40")
                        itemline = itemline + " " + temp
                    End If
                    ComboBox(texti).Items.Add(itemline)
                Next
                ' Cleared after refilling, so only user actions from here on count as a choice.
                ChoiceKey = False
            Case Else
        End Select
    End Sub
    ''' <summary>
    ''' Navigation keys move the selection without committing it, so UpDownkey stops the index
    ''' change from tabbing away. Escape clears the choice and the selection.
    ''' </summary>
    Private Sub combobox_keydown(ByVal keypress2 As String)
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "combobox_keydown-" & texti & " | "
        If keypress2 = "Up" Then UpDownkey = True
        If keypress2 = "Down" Then UpDownkey = True
        If keypress2 = "Prior" Then UpDownkey = True
        If keypress2 = "Next" Then UpDownkey = True
        If keypress2 = "Escape" Then
            ChoiceKey = False
            ComboBox(texti).Text = ""
            ComboBox(texti).SelectedIndex = -1
        End If
    End Sub
    Private Sub combobox_keypress(ByRef keyascii As Short)
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "combobox_keypressn-" & texti & " | "
        ' Enter commits the choice. The key is then passed to entertotab, whose result decides
        ' whether the wrapper marks it handled.
        If keyascii = Keys.Enter Then ChoiceKey = True
        entertotab(keyascii)
    End Sub
    ''' <summary>
    ''' Applies the combo choice when focus leaves it. The list is refreshed first. Without
    ''' ChoiceKey nothing changes. With no selection, empty text returns to the text box and typed
    ''' text keeps focus on the combo box. A selection puts its code into box 0 and loads the record
    ''' when that code exists.
    ''' </summary>
    Private Sub combobox_leave()
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "combobox_leave-" & texti & " | "
        Dim i As Integer
        Dim answer2 As String
        Dim answer1 As Boolean
        Select Case texti
            Case 0
                opensqldbase(selsqlstr1, seldt1, seldbopenrst1)
                selmaxrow1 = seldt1.Rows.Count - 1
                If ChoiceKey Then
                    If ComboBox(texti).SelectedIndex = -1 Then
                        If ComboBox(texti).Text = "" Then
                            textbox(texti).Visible = True
                            ComboBox(texti).Visible = False
                        Else
                            ComboBox(texti).Focus()
                        End If
                        Exit Sub
                    End If
                    answer2 = ComboBox(texti).Items(ComboBox(texti).SelectedIndex)
                    ' The first 10 characters hold the code. For example, "V001      name" becomes
                    ' "V001      ", which Trim turns into "V001".
                    answer2 = answer2.Substring(0, 10)
                    ' Disarmed while writing box 0, so the TextChanged from this write does not
                    ' load. The load is triggered explicitly below once the code is confirmed.
                    textleave = False
                    textbox(texti).Text = Trim(answer2)
                    answer1 = False
                    For i = 0 To selmaxrow1
                        If Trim(textbox(texti).Text) = Trim(seldt1.Rows(i).Item(0)) Then
                            answer1 = True
                            rowIndex = i
                            Exit For
                        End If
                    Next
                    If answer1 Then
                        textleave = True
                        textbox_textchanged()
                        answer1 = False
                    End If
                    textbox(texti).Visible = True
                    ComboBox(texti).Visible = False
                End If
        End Select
        ChoiceKey = False
        status.Text = ""
    End Sub
    ''' <summary>
    ''' A committed selection that did not come from a navigation key sends Tab. That moves focus on
    ''' and so runs combobox_leave.
    ''' </summary>
    Private Sub combobox_selectedindexchanged()
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "combobox_selectedindexchanged-" & texti & " | "
        If ChoiceKey And Not UpDownkey Then
            System.Windows.Forms.SendKeys.Send("{Tab}")
        End If
        UpDownkey = False
    End Sub
    ''' <summary>
    ''' Any text change in the combo box, typed or selected, counts as a choice.
    ''' </summary>
    Private Sub combobox_textchanged()
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "combobox_textchanged-" & texti & " | "
        ChoiceKey = True
    End Sub

    ''' <summary>
    ''' Wrapper pattern used for every box: set texti to the box index, then call the shared
    ''' routine, which branches on texti.
    ''' </summary>
    Private Sub TExtBox0_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox0.DoubleClick
        texti = 0
        textbox_doubleclick()
    End Sub
    Private Sub TextBox0_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox0.GotFocus
        texti = 0
        textbox_gotfocus()
    End Sub

    Private Sub TextBox0_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox0.KeyDown
        texti = 0
        Dim keypress As String = e.KeyCode.ToString
        textbox_keydown(keypress)
    End Sub

    ''' <summary>
    ''' The character is converted to its code for the shared routine. The key is swallowed only if
    ''' the routine returns 0.
    ''' </summary>
    Private Sub TextBox0_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox0.KeyPress
        texti = 0
        Dim ret As Short = Asc(e.KeyChar)
        textbox_keypress(ret)
        If ret = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' A failed check cancels the focus change and selects all of the box's text, so the user can
    ''' retype the code.
    ''' </summary>
    Private Sub TextBox0_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox0.Validating
        texti = 0
        textbox_validating(texterr)
        If texterr = True Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    Private Sub TextBox0_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox0.LostFocus
        texti = 0
        textbox_lostfocus()
    End Sub
    ''' <summary>
    ''' Also fires for text written by code, which is why textleave gates textbox_textchanged.
    ''' </summary>
    Private Sub TextBox0_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox0.TextChanged
        texti = 0
        textbox_textchanged()
    End Sub
    ''' <summary>
    ''' Box 1 shows column 3. Its wrappers follow the same pattern, and the shared routines do
    ''' nothing special for index 1.
    ''' </summary>
    Private Sub TextBox1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.DoubleClick
        texti = 1
        textbox_doubleclick()
    End Sub
    Private Sub TextBox1_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.GotFocus
        texti = 1
        textbox_gotfocus()
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        texti = 1
        Dim keypress As String = e.KeyCode.ToString
        textbox_keydown(keypress)
    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        texti = 1
        Dim ret As Short = Asc(e.KeyChar)
        textbox_keypress(ret)
        If ret = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Validation always passes for boxes other than 0, so this cancel branch is never taken for
    ''' box 1.
    ''' </summary>
    Private Sub TextBox1_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox1.Validating
        texti = 1
        textbox_validating(texterr)
        If texterr = True Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    Private Sub TextBox1_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.LostFocus
        texti = 1
        textbox_lostfocus()
    End Sub
    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        texti = 1
        textbox_textchanged()
    End Sub
    Private Sub TExtBox2_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.DoubleClick
        texti = 2
        textbox_doubleclick()
    End Sub
    Private Sub TextBox2_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.GotFocus
        texti = 2
        textbox_gotfocus()
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        texti = 2
        Dim keypress As String = e.KeyCode.ToString
        textbox_keydown(keypress)
    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        texti = 2
        Dim ret As Short = Asc(e.KeyChar)
        textbox_keypress(ret)
        If ret = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox2_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox2.Validating
        texti = 2
        textbox_validating(texterr)
        If texterr = True Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    Private Sub TextBox2_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.LostFocus
        texti = 2
        textbox_lostfocus()
    End Sub
    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        texti = 2
        textbox_textchanged()
    End Sub
    Private Sub TExtBox3_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.DoubleClick
        texti = 3
        textbox_doubleclick()
    End Sub
    Private Sub TextBox3_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.GotFocus
        texti = 3
        textbox_gotfocus()
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        texti = 3
        Dim keypress As String = e.KeyCode.ToString
        textbox_keydown(keypress)
    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        texti = 3
        Dim ret As Short = Asc(e.KeyChar)
        textbox_keypress(ret)
        If ret = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox3_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox3.Validating
        texti = 3
        textbox_validating(texterr)
        If texterr = True Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    Private Sub TextBox3_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.LostFocus
        texti = 3
        textbox_lostfocus()
    End Sub
    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        texti = 3
        textbox_textchanged()
    End Sub
    Private Sub TExtBox4_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox4.DoubleClick
        texti = 4
        textbox_doubleclick()
    End Sub
    Private Sub TextBox4_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox4.GotFocus
        texti = 4
        textbox_gotfocus()
    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        texti = 4
        Dim keypress As String = e.KeyCode.ToString
        textbox_keydown(keypress)
    End Sub

    Private Sub TextBox4_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        texti = 4
        Dim ret As Short = Asc(e.KeyChar)
        textbox_keypress(ret)
        If ret = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox4_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox4.Validating
        texti = 4
        textbox_validating(texterr)
        If texterr = True Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    Private Sub TextBox4_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox4.LostFocus
        texti = 4
        textbox_lostfocus()
    End Sub
    Private Sub TextBox4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged
        texti = 4
        textbox_textchanged()
    End Sub
    Private Sub TExtBox5_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox5.DoubleClick
        texti = 5
        textbox_doubleclick()
    End Sub
    Private Sub TextBox5_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox5.GotFocus
        texti = 5
        textbox_gotfocus()
    End Sub

    Private Sub TextBox5_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        texti = 5
        Dim keypress As String = e.KeyCode.ToString
        textbox_keydown(keypress)
    End Sub

    Private Sub TextBox5_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        texti = 5
        Dim ret As Short = Asc(e.KeyChar)
        textbox_keypress(ret)
        If ret = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox5_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox5.Validating
        texti = 5
        textbox_validating(texterr)
        If texterr = True Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    Private Sub TextBox5_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox5.LostFocus
        texti = 5
        textbox_lostfocus()
    End Sub
    Private Sub TextBox5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox5.TextChanged
        texti = 5
        textbox_textchanged()
    End Sub
    Private Sub TExtBox6_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox6.DoubleClick
        texti = 6
        textbox_doubleclick()
    End Sub
    Private Sub TextBox6_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox6.GotFocus
        texti = 6
        textbox_gotfocus()
    End Sub

    Private Sub TextBox6_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        texti = 6
        Dim keypress As String = e.KeyCode.ToString
        textbox_keydown(keypress)
    End Sub

    Private Sub TextBox6_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        texti = 6
        Dim ret As Short = Asc(e.KeyChar)
        textbox_keypress(ret)
        If ret = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox6_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox6.Validating
        texti = 6
        textbox_validating(texterr)
        If texterr = True Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    Private Sub TextBox6_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox6.LostFocus
        texti = 6
        textbox_lostfocus()
    End Sub
    Private Sub TextBox6_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox6.TextChanged
        texti = 6
        textbox_textchanged()
    End Sub
    Private Sub TExtBox7_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox7.DoubleClick
        texti = 7
        textbox_doubleclick()
    End Sub
    Private Sub TextBox7_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox7.GotFocus
        texti = 7
        textbox_gotfocus()
    End Sub

    Private Sub TextBox7_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        texti = 7
        Dim keypress As String = e.KeyCode.ToString
        textbox_keydown(keypress)
    End Sub

    Private Sub TextBox7_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        texti = 7
        Dim ret As Short = Asc(e.KeyChar)
        textbox_keypress(ret)
        If ret = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox7_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox7.Validating
        texti = 7
        textbox_validating(texterr)
        If texterr = True Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    Private Sub TextBox7_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox7.LostFocus
        texti = 7
        textbox_lostfocus()
    End Sub
    Private Sub TextBox7_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox7.TextChanged
        texti = 7
        textbox_textchanged()
    End Sub
    Private Sub TExtBox8_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox8.DoubleClick
        texti = 8
        textbox_doubleclick()
    End Sub
    Private Sub TextBox8_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox8.GotFocus
        texti = 8
        textbox_gotfocus()
    End Sub

    Private Sub TextBox8_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox8.KeyDown
        texti = 8
        Dim keypress As String = e.KeyCode.ToString
        textbox_keydown(keypress)
    End Sub

    Private Sub TextBox8_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox8.KeyPress
        texti = 8
        Dim ret As Short = Asc(e.KeyChar)
        textbox_keypress(ret)
        If ret = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox8_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox8.Validating
        texti = 8
        textbox_validating(texterr)
        If texterr = True Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    Private Sub TextBox8_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox8.LostFocus
        texti = 8
        textbox_lostfocus()
    End Sub
    Private Sub TextBox8_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox8.TextChanged
        texti = 8
        textbox_textchanged()
    End Sub
    Private Sub TExtBox9_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox9.DoubleClick
        texti = 9
        textbox_doubleclick()
    End Sub
    Private Sub TextBox9_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox9.GotFocus
        texti = 9
        textbox_gotfocus()
    End Sub

    Private Sub TextBox9_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox9.KeyDown
        texti = 9
        Dim keypress As String = e.KeyCode.ToString
        textbox_keydown(keypress)
    End Sub

    Private Sub TextBox9_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox9.KeyPress
        texti = 9
        Dim ret As Short = Asc(e.KeyChar)
        textbox_keypress(ret)
        If ret = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox9_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox9.Validating
        texti = 9
        textbox_validating(texterr)
        If texterr = True Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    Private Sub TextBox9_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox9.LostFocus
        texti = 9
        textbox_lostfocus()
    End Sub
    ''' <summary>
    ''' Box 9 is the last bound box and shows column 12.
    ''' </summary>
    Private Sub TextBox9_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox9.TextChanged
        texti = 9
        textbox_textchanged()
    End Sub


    ''' <summary>
    ''' Combo-box wrappers follow the same pattern with texti fixed at 0, the only combo box filled
    ''' in db_init.
    ''' </summary>
    Private Sub ComboBox0_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox0.DropDown
        texti = 0
        ComboBox_DropDown()
    End Sub
    Private Sub ComboBox0_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox0.GotFocus
        texti = 0
        combobox_gotfocus()
    End Sub
    Private Sub ComboBox0_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox0.KeyDown
        texti = 0
        Dim keypress As String = e.KeyCode.ToString
        combobox_keydown(keypress)
    End Sub
    ''' <summary>
    ''' Same key conversion as the text boxes. A keyascii of 0 returned from combobox_keypress
    ''' swallows the key.
    ''' </summary>
    Private Sub ComboBox0_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox0.KeyPress
        texti = 0
        Dim ret As Short = Asc(e.KeyChar)
        combobox_keypress(ret)
        If ret = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub ComboBox0_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox0.Leave
        texti = 0
        combobox_leave()
    End Sub
    ''' <summary>
    ''' Also raised when combobox_gotfocus refills the list or Escape resets SelectedIndex. Those
    ''' cases do not tab away unless ChoiceKey is set.
    ''' </summary>
    Private Sub ComboBox0_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox0.SelectedIndexChanged
        texti = 0
        combobox_selectedindexchanged()
    End Sub
    Private Sub ComboBox0_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox0.TextChanged
        texti = 0
        combobox_textchanged()
    End Sub


End Class
