''' <summary>
''' Lets a user load a guser record by its code and replace its stored password after typing the old
''' password once and the new one twice. On load, the whole guser table is read into seldt1, which
''' serves lookups, Up/Down navigation and the code picker combo. read_rec loads one row by code
''' into the text boxes and keeps its password in oldpasswd; save_butt_Click re-reads that row,
''' checks the entries and writes it back through savemdbdbase. Each text box and combo event
''' handler sets texti and then calls a shared routine, so texti, textleave, texterr and ChoiceKey
''' act as state shared between these routines. db_init must run before anything indexes the
''' textboxes array.
''' </summary>
Public Class PasswordChangeForm

    Public Sub New()
        MyBase.New()

        '此為 Windows 窗體設計工具所需的呼叫。
        InitializeComponent()

        '在 InitializeComponent() 呼叫之後加入任何初始設定
    End Sub

    ''' <summary>
    ''' Set True by Enter or by TextBox_Validating. While it is True, the next TextChanged or
    ''' LostFocus reloads the record for box 0 or validates boxes 2–4, and then clears it. It is set
    ''' False before text is assigned in code, so that assignment does not trigger those actions.
    ''' </summary>
    Dim textleave As Boolean
    ''' <summary>
    ''' Slot of the box or combo whose event is being handled. Shared routines use it to pick their
    ''' control, and nested events can overwrite it.
    ''' </summary>
    Dim texti As Integer
    ''' <summary>
    ''' Set through the ByRef parameter of TextBox_Validating when the current entry is rejected.
    ''' TextBox_TextChanged skips read_rec while it is True.
    ''' </summary>
    Dim texterr As Boolean
    ''' <summary>
    ''' True once the user has opened the combo list, typed in it or pressed Enter. ComboBox_Leave
    ''' only applies a selection, and ComboBox_SelectedIndexChanged only tabs away, while it is
    ''' True.
    ''' </summary>
    Dim ChoiceKey As Boolean
    ''' <summary>
    ''' Marks that the current selection change came from Up, Down, Prior or Next, so browsing the
    ''' list with those keys does not tab out of the combo.
    ''' </summary>
    Dim UpDownkey As Boolean
    ''' <summary>
    ''' Position in seldt1 of the current record for Up/Down navigation. -1 means no row yet, so the
    ''' first Down goes to row 0.
    ''' </summary>
    Dim rowIndex As Integer
    ''' <summary>
    ''' When True, box 0 must hold a code not already in seldt1, and a save refreshes seldt1
    ''' afterwards.
    ''' </summary>
    Dim newflag As Boolean
    ''' <summary>
    ''' User code (column 0) of the row last loaded by read_rec or last saved. Saving is refused
    ''' when box 0 no longer equals it.
    ''' </summary>
    Dim Sortkey As String
    'declay for reload file
    Dim tableno1 As Integer
    ''' <summary>
    ''' Maps each display slot 0..tableno1DispfldMax to a column of the guser row. -1 keeps that
    ''' slot out of loading and out of the generic save loop. Filled in db_init.
    ''' </summary>
    Dim tableno1FldNo(50) As Integer
    ''' <summary>
    ''' Highest slot index used by the clear, load and save loops. It is 4 after db_init.
    ''' </summary>
    Dim tableno1DispfldMax As Integer
    ''' <summary>
    ''' Database file and query for the full user list, kept so later routines can refill seldt1
    ''' with the same query.
    ''' </summary>
    Dim seldbname1 As String
    Dim selsqlstr1 As String
    ''' <summary>
    ''' Every guser row ordered by user_code. rowIndex points into it, and selmaxrow1 holds its last
    ''' index.
    ''' </summary>
    Dim seldt1 As New DataTable
    ''' <summary>
    ''' Receives FillAccessTable's open result for the full-list query.
    ''' </summary>
    Dim seldbopenrst1 As Integer = 0
    Dim selmaxrow1 As Integer
    ''' <summary>
    ''' After db_init, slots 0–4 refer to TextBox0–TextBox4, so loops can address the boxes by slot
    ''' number. Higher slots stay Nothing.
    ''' </summary>
    Dim textboxes(50) As TextBox
    ''' <summary>
    ''' Only slot 0 is assigned. ComboBox0 is the code picker that replaces box 0 on double-click.
    ''' </summary>
    Dim ComboBox(50) As ComboBox
    ''' <summary>
    ''' Password column (4) of the row loaded by read_rec, and empty after new_rec. Both the box 2
    ''' check and the save compare the typed old password with it.
    ''' </summary>
    Dim oldpasswd As String


    ''' <summary>
    ''' Order matters here. seldt1 is filled first so navigation has data, form_init runs db_init
    ''' before the enquiry loop indexes textboxes, and new_rec then resets the boxes. Like every
    ''' routine here, it appends its name to testPgmLogic when testPgmLogicOn is True.
    ''' </summary>
    Private Sub PasswordChangeForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        If testPgmLogicOn = True Then
            testPgmLogic = testPgmLogic & "from_load | "
        End If
        '=========================
        tableno1 = 48
        ' tableno1, set just above, selects the DictItem entry whose defaults, types and masks
        ' drive new_rec, read_rec and the save loop.
        seldt1.Clear()
        seldbname1 = "guser.dat"
        selsqlstr1 = "SELECT * FROM guser order by user_code "
        FillAccessTable(seldbname1, selsqlstr1, seldt1, seldbopenrst1)
        ' Last row index, so an empty table gives -1 and the lookup loops do not run at all.
        selmaxrow1 = seldt1.Rows.Count - 1
        form_init()
        ' In enquiry mode, boxes 1–4 become read-only. Box 0 stays editable so codes can still be
        ' looked up.
        If enquiry = True Then
            For i = 1 To tableno1DispfldMax
                textboxes(i).ReadOnly = True
            Next i
        End If
        new_rec()
        rowIndex = -1
        ' The name box is never edited on this form. Only Save is enabled, because the form
        ' changes passwords and does not add or delete users.
        textboxes(1).ReadOnly = True
        new_butt.Enabled = False
        save_butt.Enabled = True
        del_butt.Enabled = False
    End Sub
    Private Sub PasswordChangeForm_Closed(ByVal sender As Object, _
     ByVal e As System.EventArgs) Handles MyBase.Closed
        If testPgmLogicOn = True Then
            testPgmLogic = testPgmLogic & "from_close | "
        End If
        ' Closing the form opens a new mainfrm2 window when mainmenu is 2.
        If mainmenu = 2 Then
            Dim mf As Form = New mainfrm2
            mf.Show()
        End If
    End Sub
    ''' <summary>
    ''' Binds slot 0 to column 0 (user code) and slot 1 to column 3 (shown as the user name). The
    ''' old, new and confirmation password slots 2–4 get -1, so they are never filled from the row
    ''' and the save loop skips them; the save writes column 4 separately.
    ''' </summary>
    Private Sub db_init()
        If testPgmLogicOn = True Then
            testPgmLogic = testPgmLogic & "db_init | "
        End If
        tableno1FldNo(0) = 0
        tableno1FldNo(1) = 3
        tableno1FldNo(2) = -1
        tableno1FldNo(3) = -1
        tableno1FldNo(4) = -1
        tableno1DispfldMax = 4
        ' Putting the designer controls into arrays lets the shared handlers work through texti
        ' instead of naming each control.
        textboxes(0) = TextBox0
        textboxes(1) = TextBox1
        textboxes(2) = TextBox2
        textboxes(3) = TextBox3
        textboxes(4) = TextBox4
        ComboBox(0) = ComboBox0
    End Sub

    ''' <summary>
    ''' Builds the title from coname1, DbaseName, an enquiry suffix and shoptext around the designer
    ''' title. It then maximizes the form and places buttons and labels at offsets from the form
    ''' size, and calls db_init. PasswordChangeForm_SizeChanged repeats the same layout.
    ''' </summary>
    Private Sub form_init()
        If testPgmLogicOn = True Then
            testPgmLogic = testPgmLogic & "from_init | "
        End If
        '=========================
        Me.Text = coname1 & " , " & DbaseName & " - " & Me.Text
        If enquiry = True Then
            Me.Text = Me.Text & "-查詢"
        End If
        Me.Text = Me.Text & "  - " & shoptext
        Me.Location = New Point(20, 20)
        ' Maximizing changes Height and Width, and every position below is computed from them.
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
        ' The Up button sits 50 pixels above Down at the right edge. Label80 and Label81 show the
        ' change date and the changer at the top right.
        up_butt.Top = Me.Height - 170
        up_butt.Left = Me.Width - 130
        down_butt.Top = Me.Height - 120
        down_butt.Left = Me.Width - 130
        Label80.Top = 30
        Label80.Left = Me.Width - 250
        Label81.Top = 50
        Label81.Left = Me.Width - 250
        '=========================
        db_init()
        Me.Label0.Text = "使用者編號 : "
        Me.Label1.Text = "使用者姓名 : "
        Me.Label2.Text = "舊密碼     : "
        Me.Label3.Text = "新密碼     : "
        Me.Label4.Text = "新密碼確認 : "
        ' The Azure background marks box 0 and its combo as the key field.
        textboxes(0).BackColor = Color.Azure
        ComboBox(0).BackColor = Color.Azure

    End Sub
    ''' <summary>
    ''' Uses the same offsets as form_init, so the bottom buttons and status bar follow the form
    ''' when it is resized.
    ''' </summary>
    Private Sub PasswordChangeForm_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        If testPgmLogicOn = True Then
            testPgmLogic = testPgmLogic & "from_sizechanged | "
        End If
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
    ''' Gives each mapped slot its DictItem default value, or "" when it has none; unmapped slots
    ''' also get "". It then clears the change labels and oldpasswd. textleave is forced False
    ''' before each assignment so the TextChanged it raises does nothing; otherwise clearing box 0
    ''' could run read_rec.
    ''' </summary>
    Private Sub new_rec()
        Dim tableno_fldno As Integer

        If testPgmLogicOn = True Then
            testPgmLogic = testPgmLogic & "new_rec | "
        End If
        For tableno_fldno = 0 To tableno1DispfldMax
            textleave = False
            If tableno1FldNo(tableno_fldno) = -1 Then
                textboxes(tableno_fldno).Text = ""
            Else
                If DictItem(tableno1).DfldDefVal(tableno1FldNo(tableno_fldno)) = "" Then
                    textboxes(tableno_fldno).Text = ""
                Else
                    textboxes(tableno_fldno).Text = DictItem(tableno1).DfldDefVal(tableno1FldNo(tableno_fldno))
                End If
            End If
        Next tableno_fldno
        Label80.Text = ""
        Label81.Text = ""
        oldpasswd = ""
    End Sub

    ''' <summary>
    ''' Loads the row whose user_code equals box 0 into the form. If FillAccessTable leaves
    ''' seldbopenrst5 at 0, it returns at once and leaves the boxes as they are.
    ''' </summary>
    Private Sub read_rec()
        Dim seldt5 = New DataTable
        Dim seldbname5 As String
        Dim selsqlstr5 As String
        Dim seldbopenrst5 As Integer
        Dim tableno_fldno As Integer
        Dim type1 As String
        Dim datestr1 As String

        If testPgmLogicOn = True Then
            testPgmLogic = testPgmLogic & "read_rec | "
        End If
        '=====================
        seldbopenrst5 = 0
        seldt5.Clear()
        seldbname5 = "guser.dat"
        ' Doubling quotes keeps the code inside the SQL literal. For example, AB'C becomes
        ' 'AB''C'.
        selsqlstr5 = "SELECT * FROM guser where user_code = '" + textboxes(0).Text.Replace("'", "''") + "' order by user_code "
        FillAccessTable(seldbname5, selsqlstr5, seldt5, seldbopenrst5)
        If seldbopenrst5 = 0 Then
            Exit Sub
        End If
        del_butt.Enabled = False
        textleave = False
        ' Clears the previous record, including oldpasswd, before the new row is copied in.
        new_rec()
        ' Columns 0–2 hold the code, the change stamp and the changer. The code goes to Sortkey;
        ' the stamp and changer go to Label80 and Label81 instead of boxes.
        If IsDBNull(seldt5.Rows(0).Item(0)) = False Then
            Sortkey = seldt5.Rows(0).Item(0)
        End If
        If IsDBNull(seldt5.Rows(0).Item(1)) = False Then
            Label80.Text = "更改日期: " & seldt5.Rows(0).Item(1)
        End If
        If IsDBNull(seldt5.Rows(0).Item(2)) = False Then
            Label81.Text = "更改者: " & seldt5.Rows(0).Item(2)
        End If
        ' Slots after 0 run with textleave True, so the TextChanged raised by filling slot 1 only
        ' clears the flag (slot 1 has no case). Slot 0 keeps it False, so rewriting box 0 cannot
        ' recurse into read_rec. These nested handlers also overwrite texti.
        For tableno_fldno = 0 To tableno1DispfldMax
            If tableno_fldno <> 0 Then
                textleave = True
            End If
            If tableno1FldNo(tableno_fldno) = -1 Then
                GoTo con1
            End If
            If IsDBNull(seldt5.Rows(0).Item(tableno1FldNo(tableno_fldno))) = False Then
                type1 = DictItem(tableno1).DfldType1(tableno1FldNo(tableno_fldno))
                ' The DictItem column type picks the format. "t" is copied as is, "n" and "i" go
                ' through Format with DfldMask when a mask is set, and "d" goes through
                ' Formatdate2. A null numeric shows 0 and any other null shows "".
                Select Case type1
                    Case "t"
                        textboxes(tableno_fldno).Text = seldt5.Rows(0).Item(tableno1FldNo(tableno_fldno))
                    Case "n", "i"
                        If DictItem(tableno1).DfldMask(tableno1FldNo(tableno_fldno)) <> "" Then
                            textboxes(tableno_fldno).Text = _
                            Format(seldt5.Rows(0).Item _
                            (tableno1FldNo(tableno_fldno)), _
                            DictItem(tableno1).DfldMask(tableno1FldNo(tableno_fldno)))
                        Else
                            textboxes(tableno_fldno).Text = _
                            seldt5.Rows(0).Item(tableno1FldNo(tableno_fldno))
                        End If
                    Case "d"
                        datestr1 = Formatdate2(seldt5.Rows(0).Item(tableno1FldNo(tableno_fldno)))
                        textboxes(tableno_fldno).Text = datestr1
                End Select
            Else
                type1 = DictItem(tableno1).DfldType1(tableno1FldNo(tableno_fldno))
                Select Case type1
                    Case "n", "i"
                        textboxes(tableno_fldno).Text = 0
                    Case Else
                        textboxes(tableno_fldno).Text = ""
                End Select
            End If
con1:
        Next tableno_fldno
        ' The stored password is kept only in oldpasswd and never displayed, so the user must type
        ' it into box 2.
        oldpasswd = seldt5.Rows(0).Item(4)
        new_butt.Enabled = False
        save_butt.Enabled = True
        del_butt.Enabled = False
    End Sub

    ''' <summary>
    ''' Only clears the status text.
    ''' </summary>
    Private Sub new_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles new_butt.Click
        If testPgmLogicOn = True Then
            testPgmLogic = testPgmLogic & "new_butt_click | "
        End If
        status.Text = ""
    End Sub

    ''' <summary>
    ''' Checks in order: the code is not blank, it equals Sortkey, the old password equals
    ''' oldpasswd, and the new password is non-empty and equals its confirmation. The first failure
    ''' shows a message, focuses the field where relevant and returns without writing. Otherwise
    ''' columns 0–2 get the code, a "date, time" stamp and userstatus, slot 1 is copied back, column
    ''' 4 gets the new password, and savemdbdbase writes the row.
    ''' </summary>
    Private Sub save_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles save_butt.Click
        If testPgmLogicOn = True Then
            testPgmLogic = testPgmLogic & "save_butt_click | "
        End If
        Dim seldt3 = New DataTable
        Dim seldbname3 As String
        Dim selsqlstr3 As String
        Dim seldbopenrst3 As Integer
        Dim tableno3_fldno As Integer
        Dim type3 As String
        Dim trynumber3 As Integer

        '====================
        seldbopenrst3 = 0
        ' Passed to savemdbdbase; the saved message appears only when it comes back as 0.
        trynumber3 = 1
On_Err1:
        ' With debugon set, errors are raised normally (On Error GoTo 0); otherwise they jump to
        ' On_Err2.
        If debugon Then
            On Error GoTo 0
        Else
            On Error GoTo On_Err2
        End If
        ' Re-reads the row just before writing, so the changes apply to its current column values
        ' rather than the copy read_rec loaded.
        seldt3.Clear()
        seldbname3 = "guser.dat"
        selsqlstr3 = "SELECT * FROM guser where user_code = '" + textboxes(0).Text.Replace("'", "''") + "' order by user_code "
        FillAccessTable(seldbname3, selsqlstr3, seldt3, seldbopenrst3)
        status.Text = ""
        ' tempdate comes from todate1, and temptime comes from Now after FormatTime; together they
        ' form the stamp written to column 1.
        tempdate = todate1
        temptime = Now
        FormatTime(temptime)
        If Trim(textboxes(0).Text) = "" Then
            MsgBox("使用者編號: " + textboxes(0).Text + " 不可儲存")
            Exit Sub
        End If
        ' Sortkey changes only in read_rec and after a successful save, so a code in box 0 whose
        ' row was not loaded is refused.
        If Sortkey <> textboxes(0).Text Then
            MsgBox("使用者編號: " + Sortkey + " 不可更改")
            Exit Sub
        End If
        ' Example: if the loaded row holds abc, entering abc / x1 / x1 in boxes 2–4 passes both
        ' checks, while abc / x1 / x2 stops at the next check.
        If textboxes(2).Text <> oldpasswd Then
            MsgBox("使用者 舊密碼 不乎")
            textboxes(2).Select(0, textboxes(2).Text.Length)
            textboxes(2).Focus()
            Exit Sub
        End If
        ' With OrElse, an empty new password is refused even when the confirmation is also empty.
        If textboxes(3).Text = "" OrElse textboxes(3).Text <> textboxes(4).Text Then
            MsgBox("使用者 新密碼 未能確認")
            textboxes(3).Select(0, textboxes(3).Text.Length)
            textboxes(3).Focus()
            Exit Sub
        End If
        seldt3.Rows(0).Item(0) = textboxes(0).Text
        seldt3.Rows(0).Item(1) = tempdate & ", " & temptime
        seldt3.Rows(0).Item(2) = userstatus
        ' Starts at slot 1 so column 0, set above, is not overwritten. With the current mapping
        ' only slot 1 (column 3) is written, and slots 2–4 jump to con3.
        For tableno3_fldno = 1 To tableno1DispfldMax
            If tableno1FldNo(tableno3_fldno) = -1 Then
                GoTo con3
            End If
            If IsDBNull(textboxes(tableno3_fldno).Text) = False Then
                type3 = DictItem(tableno1).DfldType1(tableno1FldNo(tableno3_fldno))
                ' Mirrors the types in read_rec: an empty numeric box stores 0 and an empty date
                ' box stores "".
                Select Case type3
                    Case "t"
                        seldt3.Rows(0).Item(tableno1FldNo(tableno3_fldno)) = textboxes(tableno3_fldno).Text
                    Case "n", "i"
                        If textboxes(tableno3_fldno).Text <> "" Then
                            seldt3.Rows(0).Item(tableno1FldNo(tableno3_fldno)) = _
                            textboxes(tableno3_fldno).Text
                        Else
                            seldt3.Rows(0).Item(tableno1FldNo(tableno3_fldno)) = 0
                        End If
                    Case "d"
                        If textboxes(tableno3_fldno).Text <> "" Then
                            seldt3.Rows(0).Item(tableno1FldNo(tableno3_fldno)) = _
                            textboxes(tableno3_fldno).Text
                        Else
                            seldt3.Rows(0).Item(tableno1FldNo(tableno3_fldno)) = ""
                        End If
                End Select
            Else
                type3 = DictItem(tableno1).DfldType1(tableno1FldNo(tableno3_fldno))
                Select Case type3
                    Case "n", "i"
                        seldt3.Rows(0).Item(tableno1FldNo(tableno3_fldno)) = 0
                    Case Else
                        seldt3.Rows(0).Item(tableno1FldNo(tableno3_fldno)) = DBNull.Value
                End Select
            End If
con3:
        Next tableno3_fldno
        ' Equality was already required above, so this stores the confirmed new password in column
        ' 4.
        If textboxes(3).Text = textboxes(4).Text Then
            seldt3.Rows(0).Item(4) = textboxes(3).Text
        End If
        ' Rebuilds the same single-row query, with the same quote doubling, for savemdbdbase.
        selsqlstr3 = "SELECT * FROM guser where user_code = '" + textboxes(0).Text.Replace("'", "''") + "' order by user_code "
        savemdbdbase(seldbname3, selsqlstr3, seldt3, trynumber3)
        ' Refreshes seldt1 after a save in newflag mode, so the code shows up in navigation and
        ' duplicate checks.
        If newflag = True Then
            FillAccessTable(seldbname1, selsqlstr1, seldt1, seldbopenrst1)
            selmaxrow1 = seldt1.Rows.Count - 1
        End If
        If trynumber3 = 0 Then
            status.Text = "使用者編號: " + textboxes(0).Text + " 密碼已經儲存"
            ' Sortkey follows the code just saved, so another save of the same row is accepted.
            Sortkey = TextBox0.Text
        End If
        newflag = False
Save_End:
        Exit Sub
' Beeps, waits 200 ms and counts the attempt. Errors 75 and 52 are logged, reset trynumber3 to 0
' and offer Retry/Cancel. Retry repeats the failing statement via Resume, and Cancel leaves
' through Save_End. Any other error is logged, shown and ends the save.
On_Err2:
        Beep()
        trynumber3 = trynumber3 + 1
        Sleep(200)
        If trynumber3 <= 1 Then
            Resume
        End If
        If Err.Number = 75 Or Err.Number = 52 Then
            trynumber3 = 0
            writeerrlog(Me.Name, Err.Number & " " & ErrorToString(Err.Number) & textboxes(0).Text & "-save-")
            If MsgBox(Err.Number & " " & ErrorToString(Err.Number) & textboxes(0).Text & "-" & vbCrLf & "檔案更新中,請稍候!!!", MsgBoxStyle.Question Or MsgBoxStyle.RetryCancel) = MsgBoxResult.Cancel Then
                Resume Save_End
            End If
            Resume
        End If
        writeerrlog(Me.Name, Err.Number & " " & ErrorToString(Err.Number) & textboxes(0).Text & "-save-")
        MsgBox(Err.Number & " " & ErrorToString(Err.Number) & textboxes(0).Text & "-")
        Resume Save_End
    End Sub

    ''' <summary>
    ''' Only records the click in the trace. The button is disabled on load and after every
    ''' read_rec.
    ''' </summary>
    Private Sub del_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles del_butt.Click
        If testPgmLogicOn = True Then
            testPgmLogic = testPgmLogic & "del_butt_click | "
        End If
    End Sub

    Private Sub exit_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles exit_butt.Click
        If testPgmLogicOn = True Then
            testPgmLogic = testPgmLogic & "exit_butt_click | "
        End If
        ' Closing raises Closed, which may open mainfrm2.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Steps one row back and stops at row 0; from -1 it goes to -2 and is clamped to 0. Box 0 is
    ''' set while textleave is False, so its TextChanged does not load anything, and read_rec is
    ''' then called once directly.
    ''' </summary>
    Private Sub up_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles up_butt.Click
        If testPgmLogicOn = True Then
            testPgmLogic = testPgmLogic & "up_butt_clock | "
        End If
        If seldt1.Rows.Count = 0 Then
            Exit Sub
        End If
        rowIndex = rowIndex - 1
        If rowIndex < 0 Then
            rowIndex = 0
        End If
        textleave = False
        textboxes(0).Text = seldt1.Rows(rowIndex).Item(0)
        read_rec()
        newflag = False
        status.Text = ""
        textboxes(0).Focus()
    End Sub

    ''' <summary>
    ''' From -1 it goes to row 0; otherwise to the next row, clamped at selmaxrow1. With 3 rows
    ''' (selmaxrow1 = 2), Down at row 2 stays on row 2.
    ''' </summary>
    Private Sub down_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles down_butt.Click
        If testPgmLogicOn = True Then
            testPgmLogic = testPgmLogic & "down_butt_click | "
        End If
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
        textboxes(0).Text = seldt1.Rows(rowIndex).Item(0)
        read_rec()
        newflag = False
        status.Text = ""
        textboxes(0).Focus()
    End Sub
    ''' <summary>
    ''' On box 0 outside newflag mode, moves the code into the combo and shows the combo in place of
    ''' the box. ComboBox_Leave swaps them back.
    ''' </summary>
    Private Sub TextBox_DoubleClick()
        If testPgmLogicOn = True Then
            testPgmLogic = testPgmLogic & "textbox_boubleclick-" & texti & " | "
        End If
        Select Case texti
            Case 0
                If newflag = False Then
                    ComboBox(texti).Text = textboxes(texti).Text
                    textboxes(texti).Text = ""
                    ComboBox(texti).Visible = True
                    textboxes(texti).Visible = False
                End If
        End Select
    End Sub


    ''' <summary>
    ''' Entering a box clears textleave, so an Enter pressed in an earlier box has no effect here.
    ''' </summary>
    Private Sub TextBox_GotFocus()
        If testPgmLogicOn = True Then
            testPgmLogic = testPgmLogic & "textbox_gotfocus-" & texti & " | "
        End If
        textleave = False
        status.Text = ""
    End Sub

    ''' <summary>
    ''' Passes the key name, for example "Return", to Keypress1s by reference.
    ''' </summary>
    Private Sub TextBox_KeyDown(ByRef keypress2 As String)
        If testPgmLogicOn = True Then
            testPgmLogic = testPgmLogic & "textbox_keydown-" & texti & " | "
        End If
        Keypress1s(keypress2)
    End Sub

    ''' <summary>
    ''' Enter (13) sets textleave, so the next TextChanged or LostFocus acts on the entry.
    ''' </summary>
    Private Sub TextBox_KeyPress(ByRef keyascii As Short)
        If testPgmLogicOn = True Then
            testPgmLogic = testPgmLogic & "textbox_keypress-" & texti & " | "
        End If
        If keyascii = 13 Then
            textleave = True
        End If
    End Sub

    ''' <summary>
    ''' Callers pass the field texterr ByRef, so the field itself records the result. A rejection
    ''' clears textleave, and the per-box handler then cancels the focus change and selects the
    ''' text. For box 0: blank is accepted, a space is rejected, the code is upper-cased, and it is
    ''' then checked against seldt1. In newflag mode it must be new; otherwise it must exist, and
    ''' rowIndex moves to its row.
    ''' </summary>
    Private Sub TextBox_Validating(ByRef texterr As Boolean)
        If testPgmLogicOn = True Then
            testPgmLogic = testPgmLogic & "textbox_validating-" & texti & " | "
        End If
        Dim foundflag As Boolean
        Dim i As Integer
        Dim kk As String
        texterr = False
        textleave = True
        Select Case texti
            Case 0
                If textboxes(0).Text = "" Then
                    Exit Select
                End If
                If textboxes(0).Text.IndexOf(" ") >= 0 Then
                    texterr = True
                    textleave = False
                    MsgBox("使用者編號: " + textboxes(0).Text + " 不能有空白存在")
                    Exit Select
                End If
                ' For example, ab1 becomes AB1. When this changes the text, TextChanged fires
                ' while textleave is True and so reaches read_rec from inside this check.
                textboxes(texti).Text = StrConv(textboxes(texti).Text, VbStrConv.Uppercase, 0)
                If newflag = True Then
                    For i = 0 To selmaxrow1
                        ' Both sides are trimmed so that padded column values still match.
                        If Trim(textboxes(0).Text) = Trim(seldt1.Rows(i).Item(0)) Then
                            texterr = True
                            textleave = False
                            MsgBox("使用者編號: " + textboxes(0).Text + " 已經存在")
                            Exit For
                        End If
                    Next i
                Else
                    kk = textboxes(0).Text
                    kk = kk.Replace(" ", "")
                    For i = 0 To selmaxrow1
                        If Trim(textboxes(0).Text) = Trim _
                        (seldt1.Rows(i).Item(0)) Then
                            foundflag = True
                            rowIndex = i
                            Exit For
                        End If
                    Next i
                    If foundflag = False Then
                        texterr = True
                        textleave = False
                        MsgBox("使用者編號: " + textboxes(0).Text + " 不存在")
                    End If
                End If
                status.Text = ""
            ' A non-empty old password must equal oldpasswd here, so a wrong value keeps focus in
            ' box 2. Boxes 3 and 4 accept anything; whether they match is checked only at save.
            Case 2
                If textboxes(texti).Text = "" Then
                    Exit Select
                End If
                If textboxes(texti).Text <> oldpasswd Then
                    texterr = True
                    textleave = False
                    MsgBox("使用者 舊密碼 不乎")
                    Exit Select
                End If
            Case 3
                If textboxes(texti).Text = "" Then
                    Exit Select
                End If
            Case 4
                If textboxes(texti).Text = "" Then
                    Exit Select
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Hands over to TextBox_TextChanged only when Enter or Validating has set textleave.
    ''' </summary>
    Private Sub TextBox_LostFocus()
        If testPgmLogicOn = True Then
            testPgmLogic = testPgmLogic & "textbox_lostfocus-" & texti & " | "
        End If
        If textleave = True Then
            TextBox_TextChanged()
        End If
    End Sub

    ''' <summary>
    ''' Acts at most once per setting of textleave, because it clears the flag before doing any
    ''' work. Box 0 reloads the record unless the last validation failed, boxes 2–4 validate again,
    ''' and box 1 does nothing.
    ''' </summary>
    Private Sub TextBox_TextChanged()
        If testPgmLogicOn = True Then
            testPgmLogic = testPgmLogic & "textbox_textchnged-" & texti & " | "
        End If
        If textleave = True Then
            textleave = False
            Select Case texti
                Case 0
                    If texterr = False Then
                        read_rec()
                        ' read_rec's assignments fire other boxes' handlers, which overwrite
                        ' texti, so it is set back to 0 here.
                        texti = 0
                    End If
                Case 2, 3, 4
                    TextBox_Validating(texterr)
            End Select
        End If
    End Sub

    Private Sub ComboBox_DropDown()
        If testPgmLogicOn = True Then
            testPgmLogic = testPgmLogic & "combobox_dropdown-" & texti & " | "
        End If
        ' Opening the list counts as choosing, so Leave applies a selection afterwards.
        ChoiceKey = True
    End Sub

    ''' <summary>
    ''' Refreshes seldt1 and rebuilds the list. Each item is the code padded by FormatString "L10",
    ''' followed by a space and column 3 padded "L40" when that column is not null. ChoiceKey is
    ''' cleared at the end, so focusing the combo alone does not count as a choice.
    ''' </summary>
    Private Sub ComboBox_GotFocus()
        Dim i As Integer
        Dim stra As String
        Dim strb As String
        If testPgmLogicOn = True Then
            testPgmLogic = testPgmLogic & "combobox_gotfocus-" & texti & " | "
        End If
        Select Case texti
            Case 0

                FillAccessTable(seldbname1, selsqlstr1, seldt1, seldbopenrst1)
                selmaxrow1 = seldt1.Rows.Count - 1
                ComboBox(texti).Items.Clear()
                For i = 0 To selmaxrow1
                    stra = FormatString(seldt1.Rows(i).Item(0), "L10")
                    If IsDBNull(seldt1.Rows(i).Item(3)) = False Then
                        strb = CType(seldt1.Rows(i).Item(3), String)
                        strb = FormatString(strb, "L40")
                        stra = stra & " " & strb
                    End If
                    ComboBox(texti).Items.Add(stra)
                Next i
                ChoiceKey = False
        End Select
    End Sub

    ''' <summary>
    ''' Arrow and page keys set UpDownkey. Escape clears the text, the selection and ChoiceKey, so
    ''' leaving the combo applies nothing.
    ''' </summary>
    Private Sub ComboBox_KeyDown(ByVal keypress2 As String)
        If testPgmLogicOn = True Then
            testPgmLogic = testPgmLogic & "combobox_keydown-" & texti & " | "
        End If
        If keypress2 = "Up" Then
            UpDownkey = True
        End If
        If keypress2 = "Down" Then
            UpDownkey = True
        End If
        If keypress2 = "Prior" Then
            UpDownkey = True
        End If
        If keypress2 = "Next" Then
            UpDownkey = True
        End If
        If keypress2 = "Escape" Then
            ChoiceKey = False
            ComboBox(texti).Text = ""
            ComboBox(texti).SelectedIndex = -1
        End If
    End Sub

    ''' <summary>
    ''' Enter marks a choice. entertotab receives keyascii by reference, and the wrapper swallows
    ''' the key when it comes back as 0.
    ''' </summary>
    Private Sub ComboBox_KeyPress(ByRef keyascii As Short)
        If testPgmLogicOn = True Then
            testPgmLogic = testPgmLogic & "combobox_keypressn-" & texti & " | "
        End If
        If keyascii = 13 Then
            ChoiceKey = True
        End If
        entertotab(keyascii)
    End Sub

    ''' <summary>
    ''' Refreshes seldt1 and acts only when ChoiceKey is True. With nothing selected, empty text
    ''' restores box 0, while typed text sends focus back to the combo. With a selection, the code
    ''' is found in seldt1, rowIndex moves there, and textleave is set before TextBox_TextChanged is
    ''' called to load the row. When ChoiceKey is False, the combo stays shown.
    ''' </summary>
    Private Sub ComboBox_Leave()
        If testPgmLogicOn = True Then
            testPgmLogic = testPgmLogic & "combobox_leave-" & texti & " | "
        End If
        Dim foundflag As Boolean
        Dim i As Integer
        Dim kk As String
        Select Case texti
            Case 0
                FillAccessTable(seldbname1, selsqlstr1, seldt1, seldbopenrst1)
                selmaxrow1 = seldt1.Rows.Count - 1
                If ChoiceKey = True Then
                    If ComboBox(texti).SelectedIndex = -1 Then
                        If ComboBox(texti).Text = "" Then
                            textboxes(texti).Visible = True
                            ComboBox(texti).Visible = False
                            Exit Sub
                        Else
                            ComboBox(texti).Focus()
                            Exit Sub
                        End If
                    End If
                    ' Relies on the "L10" padding from ComboBox_GotFocus. For example, "A01"
                    ' padded to ten characters plus the name becomes "A01" after Substring and
                    ' Trim.
                    kk = ComboBox(texti).Items(ComboBox(texti).SelectedIndex)
                    kk = kk.Substring(0, 10)
                    ' Keeps textleave False while assigning, so the assignment itself does not
                    ' load anything. The load happens below only when the code is found.
                    textleave = False
                    textboxes(texti).Text = Trim(kk)
                    foundflag = False
                    For i = 0 To selmaxrow1
                        If Trim(textboxes(texti).Text) = Trim _
                        (seldt1.Rows(i).Item(0)) Then
                            foundflag = True
                            rowIndex = i
                            Exit For
                        End If
                    Next i
                    If foundflag = True Then
                        textleave = True
                        TextBox_TextChanged()
                        foundflag = False
                    End If
                    textboxes(texti).Visible = True
                    ComboBox(texti).Visible = False
                End If
        End Select
        ChoiceKey = False
        status.Text = ""
    End Sub

    Private Sub ComboBox_SelectedIndexChanged()
        If testPgmLogicOn = True Then
            testPgmLogic = testPgmLogic & "combobox_selectedindexchanged-" & _
            texti & " | "
        End If
        ' A pick by mouse, typing or Enter sends Tab so focus leaves and ComboBox_Leave applies
        ' it. Browsing with arrow or page keys only resets UpDownkey.
        If ChoiceKey = True And UpDownkey = False Then
            SendKeys.Send("{Tab}")
        End If
        UpDownkey = False
    End Sub

    Private Sub ComboBox_TextChanged()
        If testPgmLogicOn = True Then
            testPgmLogic = testPgmLogic & "combobox_textchanged-" & texti & " | "
        End If
        ' Any text change in the combo counts as a choice.
        ChoiceKey = True
    End Sub
    ''' <summary>
    ''' Each per-control handler sets texti to its own slot before calling the shared routine, which
    ''' reads texti to choose the control. A new handler must do the same.
    ''' </summary>
    Private Sub TExtBox0_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox0.DoubleClick
        texti = 0
        TextBox_DoubleClick()
    End Sub
    Private Sub TextBox0_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox0.GotFocus
        texti = 0
        TextBox_GotFocus()
    End Sub
    Private Sub TextBox0_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox0.KeyDown
        Dim keypress2 As String
        texti = 0
        keypress2 = e.KeyCode.ToString
        TextBox_KeyDown(keypress2)
    End Sub

    Private Sub TextBox0_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox0.KeyPress
        Dim keyascii As Short
        texti = 0
        ' The typed character's code is passed ByRef, and a result of 0 marks the key handled so
        ' it is not inserted.
        keyascii = Asc(e.KeyChar)
        TextBox_KeyPress(keyascii)
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' On rejection, cancels the focus change and selects the contents for retyping.
    ''' </summary>
    Private Sub TextBox0_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox0.Validating
        texti = 0
        TextBox_Validating(texterr)
        If texterr = True Then
            e.Cancel = True
            textboxes(texti).Select(0, textboxes(texti).Text.Length)
        End If
    End Sub

    Private Sub TextBox0_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox0.LostFocus
        texti = 0
        TextBox_LostFocus()
    End Sub

    Private Sub TextBox0_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox0.TextChanged
        texti = 0
        TextBox_TextChanged()
    End Sub
    ''' <summary>
    ''' Same pattern with texti 1. The Validating and TextChanged routines have no case for slot 1,
    ''' so these handlers mainly clear or set textleave.
    ''' </summary>
    Private Sub TextBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.DoubleClick
        texti = 1
        TextBox_DoubleClick()
    End Sub
    Private Sub TextBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.GotFocus
        texti = 1
        TextBox_GotFocus()
    End Sub
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Dim keypress2 As String
        texti = 1
        keypress2 = e.KeyCode.ToString
        TextBox_KeyDown(keypress2)
    End Sub
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim keyascii As Short
        texti = 1
        keyascii = Asc(e.KeyChar)
        TextBox_KeyPress(keyascii)
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox1_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox1.Validating
        texti = 1
        TextBox_Validating(texterr)
        If texterr = True Then
            e.Cancel = True
            textboxes(texti).Select(0, textboxes(texti).Text.Length)
        End If
    End Sub

    Private Sub TextBox1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.LostFocus
        texti = 1
        TextBox_LostFocus()
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        texti = 1
        TextBox_TextChanged()
    End Sub

    ''' <summary>
    ''' Old-password box. Its Validating handler compares a non-empty entry with oldpasswd.
    ''' </summary>
    Private Sub TextBox2_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.DoubleClick
        texti = 2
        TextBox_DoubleClick()
    End Sub
    Private Sub TextBox2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.GotFocus
        texti = 2
        TextBox_GotFocus()
    End Sub
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Dim keypress2 As String
        texti = 2
        keypress2 = e.KeyCode.ToString
        TextBox_KeyDown(keypress2)
    End Sub
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim keyascii As Short
        texti = 2
        keyascii = Asc(e.KeyChar)
        TextBox_KeyPress(keyascii)
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox2_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox2.Validating
        texti = 2
        TextBox_Validating(texterr)
        If texterr = True Then
            e.Cancel = True
            textboxes(texti).Select(0, textboxes(texti).Text.Length)
        End If
    End Sub

    Private Sub TextBox2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.LostFocus
        texti = 2
        TextBox_LostFocus()
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        texti = 2
        TextBox_TextChanged()
    End Sub

    ''' <summary>
    ''' New-password box. It is validated only for emptiness here; the save checks it against box 4.
    ''' </summary>
    Private Sub TextBox3_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.DoubleClick
        texti = 3
        TextBox_DoubleClick()
    End Sub
    Private Sub TextBox3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.GotFocus
        texti = 3
        TextBox_GotFocus()
    End Sub
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Dim keypress2 As String
        texti = 3
        keypress2 = e.KeyCode.ToString
        TextBox_KeyDown(keypress2)
    End Sub
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim keyascii As Short
        texti = 3
        keyascii = Asc(e.KeyChar)
        TextBox_KeyPress(keyascii)
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox3_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox3.Validating
        texti = 3
        TextBox_Validating(texterr)
        If texterr = True Then
            e.Cancel = True
            textboxes(texti).Select(0, textboxes(texti).Text.Length)
        End If
    End Sub

    Private Sub TextBox3_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.LostFocus
        texti = 3
        TextBox_LostFocus()
    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        texti = 3
        TextBox_TextChanged()
    End Sub
    ''' <summary>
    ''' Confirmation box. It must equal box 3 when saving.
    ''' </summary>
    Private Sub TextBox4_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.DoubleClick
        texti = 4
        TextBox_DoubleClick()
    End Sub
    Private Sub TextBox4_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.GotFocus
        texti = 4
        TextBox_GotFocus()
    End Sub
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Dim keypress2 As String
        texti = 4
        keypress2 = e.KeyCode.ToString
        TextBox_KeyDown(keypress2)
    End Sub
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim keyascii As Short
        texti = 4
        keyascii = Asc(e.KeyChar)
        TextBox_KeyPress(keyascii)
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox4_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox4.Validating
        texti = 4
        TextBox_Validating(texterr)
        If texterr = True Then
            e.Cancel = True
            textboxes(texti).Select(0, textboxes(texti).Text.Length)
        End If
    End Sub

    Private Sub TextBox4_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.LostFocus
        texti = 4
        TextBox_LostFocus()
    End Sub

    Private Sub TextBox4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged
        texti = 4
        TextBox_TextChanged()
    End Sub
    ''' <summary>
    ''' texti is 0 because the combo stands in for box 0.
    ''' </summary>
    Private Sub ComboBox0_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox0.DropDown
        texti = 0
        ComboBox_DropDown()
    End Sub
    Private Sub ComboBox0_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox0.GotFocus
        texti = 0
        ComboBox_GotFocus()
    End Sub
    Private Sub ComboBox0_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox0.KeyDown
        Dim keypress2 As String
        texti = 0
        keypress2 = e.KeyCode.ToString
        ComboBox_KeyDown(keypress2)
    End Sub
    Private Sub ComboBox0_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox0.KeyPress
        Dim keyascii As Short
        texti = 0
        keyascii = Asc(e.KeyChar)
        ComboBox_KeyPress(keyascii)
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' This is where a picked code is written into box 0 and its record is loaded.
    ''' </summary>
    Private Sub ComboBox0_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox0.Leave
        texti = 0
        ComboBox_Leave()
    End Sub
    Private Sub ComboBox0_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox0.SelectedIndexChanged
        texti = 0
        ComboBox_SelectedIndexChanged()
    End Sub
    Private Sub ComboBox0_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox0.TextChanged
        texti = 0
        ComboBox_TextChanged()
    End Sub
End Class
