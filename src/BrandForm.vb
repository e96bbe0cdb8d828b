' Maintains the brand table through a single-record form: on load all rows are read, ordered by
' code, into seldt1 as a browse cache, and the form starts on a blank record. A code typed in
' TextBox0, picked from the ComboBox0 list or reached with the up and down buttons is looked up
' again by read_rec, which fills the slots through the tableno1FldNo column map and the field
' types from DictItem. save_butt writes the slots back with a change stamp, and del_butt deletes
' by code; inserts and deletes refresh the cache. The per-control handlers only set texti and pass
' control to shared routines, so texti, textleave, newflag, ChoiceKey and UpDownkey carry state
' between events.
Imports MySql.Data.MySqlClient
Public Class BrandForm
    ''' <summary>
    ''' Gate for TextBox_TextChanged: a change to the code box leads to read_rec only while this is
    ''' True. Code that writes the boxes itself sets it False first so those writes do not start a
    ''' lookup; Enter and TextBox_Validating set it True.
    ''' </summary>
    Dim textleave As Boolean
    ''' <summary>
    ''' Slot of the control whose event is running; each wrapper handler sets it before calling the
    ''' shared routine, and the shared routines branch on it.
    ''' </summary>
    Dim texti As Integer
    ''' <summary>
    ''' Passed ByRef to TextBox_Validating, so that routine's parameter of the same name writes
    ''' straight into this field; TextBox_TextChanged skips read_rec while it is True.
    ''' </summary>
    Dim texterr As Boolean          ' validate errors
    Dim ChoiceKey As Boolean         ' combobox click or ENTER
    Dim UpDownkey As Boolean         ' combobox updown key

    ''' <summary>
    ''' Position in seldt1 for the up and down buttons; -1 means no row is current, as for a new or
    ''' freshly cleared record.
    ''' </summary>
    Dim rowIndex As Integer
    Dim newflag As Boolean          ' 新資料識別
    ''' <summary>
    ''' Code of the record last loaded or saved; save_butt refuses an edit whose code box no longer
    ''' matches it, so a key cannot be changed in place.
    ''' </summary>
    Dim Sortkey As String
    Dim tableno1 As Integer
    ''' <summary>
    ''' Maps each display slot to a column index of the brand row; -1 marks a slot with no column.
    ''' Only entries 0 to tableno1DispfldMax are read.
    ''' </summary>
    Dim tableno1FldNo(50) As Integer
    Dim tableno1DispfldMax As Integer  ' 顯示的字段數
    '
    '   sel 取資料用
    '
    Dim selsqlstr1 As String
    ''' <summary>
    ''' Whole brand table ordered by code, used for browsing, the duplicate and existence checks and
    ''' the combobox list; it is reloaded after a successful insert or delete and each time the
    ''' combobox gets focus or is left.
    ''' </summary>
    Dim seldt1 As New DataTable()
    Dim seldbopenrst1 As Integer = 0
    ''' <summary>
    ''' Index of the last row, Rows.Count - 1, so -1 when the table is empty, and the For loops over
    ''' it then run zero times.
    ''' </summary>
    Dim selmaxrow1 As Integer     ' 此資料檔現值
    ''' <summary>
    ''' Slot arrays filled by db_init; only the first entries are set, so a slot beyond
    ''' tableno1DispfldMax is Nothing.
    ''' </summary>
    Dim textboxes(50) As TextBox
    Dim ComboBox(50) As ComboBox
    Private Sub BrandForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If testPgmLogicOn Then
            testPgmLogic &= "from_load | "
        End If
        ' tableno1 selects the DictItem entry that supplies defaults, types and masks for this
        ' table.
        tableno1 = 1
        seldt1.Clear()
        selsqlstr1 = "SELECT * FROM brand order by brand_code "
        opensqldbase(selsqlstr1, seldt1, seldbopenrst1)
        selmaxrow1 = seldt1.Rows.Count - 1

        ' form_init must run before new_rec, since db_init inside it fills the textboxes array and
        ' the column map that new_rec walks.
        form_init()

        Dim i As Integer
        If enquiry Then
            ' In enquiry mode slots from 1 upward become read-only; the code box stays editable so
            ' records can still be looked up.
            For i = 1 To tableno1DispfldMax
                textboxes(i).ReadOnly = True
            Next
        End If
        new_rec()
        ' rowIndex = -1 makes the first Down show row 0 and the first Up clamp to row 0.
        rowIndex = -1

    End Sub
    Private Sub BrandForm_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        If testPgmLogicOn Then
            testPgmLogic &= "from_close | "
        End If
        ' When mainmenu is 2, closing this form opens a new mainfrm2.
        If mainmenu = 2 Then
            Dim moreform As Form
            moreform = New mainfrm2()
            moreform.Show()
        End If
    End Sub

    Private Sub db_init()
        If testPgmLogicOn Then
            testPgmLogic &= "db_init | "
        End If

        ' Columns 1 and 2 of a brand row hold the change stamp and user, as read_rec and save_butt
        ' show, so they get no slot; slot 1 shows column 3.
        tableno1FldNo(0) = 0        ' 編號
        tableno1FldNo(1) = 3        ' 內容
        ' With the maximum at 1, the slot loops cover slots 0 and 1.
        tableno1DispfldMax = 1
        textboxes(0) = TextBox0     ' 編號
        textboxes(1) = TextBox1     ' 內容
        ComboBox(0) = ComboBox0     ' 編號
    End Sub
    Private Sub form_init()
        ' Initialise form, presentation layer, etc

        If testPgmLogicOn Then
            testPgmLogic &= "from_init | "
        End If
        ' The title puts coname1 and DbaseName before the designer caption, adds the enquiry
        ' marker when enquiry is set, then appends shoptext.
        Me.Text = coname1 & " , " & DbaseName & " - " & Me.Text
        If enquiry Then
            Me.Text = Me.Text & "-查詢"
        End If
        Me.Text = Me.Text & "  - " & shoptext
        Me.Location = New Point(20, 20)
        Me.WindowState = FormWindowState.Maximized
        ' Controls are placed by offsets from the form size: the status bar 60 above the bottom,
        ' the action buttons in one row 120 above it at x = 50, 200, 350 and 500, and Up 50 pixels
        ' above Down near the right edge. BrandForm_SizeChanged repeats the same offsets.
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

        ' db_init runs here so the slot arrays exist before the lines below use textboxes(0) and
        ' ComboBox(0).
        db_init()
        Label0.Text = "品牌編號 : "
        Label1.Text = "品牌內容 : "
        textboxes(0).BackColor = Color.Azure
        ComboBox(0).BackColor = Color.Azure

    End Sub

    ''' <summary>
    ''' Reapplies the offsets from form_init so a resize keeps the bottom controls in place; a form
    ''' 800 high puts the action buttons at Top 680 and Up at 630.
    ''' </summary>
    Private Sub BrandForm_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        If testPgmLogicOn Then
            testPgmLogic &= "from_sizechanged | "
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

    Private Sub new_rec()
        If testPgmLogicOn Then
            testPgmLogic &= "new_rec | "
        End If
        Dim i As Integer
        ' Fills each slot with the dictionary default for its column, looked up by column index
        ' rather than slot index; a -1 slot or an empty default gives an empty box.
        For i = 0 To tableno1DispfldMax
            ' Cleared on each pass so the text writes below, which can fire TextChanged, do not
            ' start read_rec.
            textleave = False
            If tableno1FldNo(i) = -1 Then
                textboxes(i).Text = ""
            Else
                If DictItem(tableno1).DfldDefVal(tableno1FldNo(i)) = "" Then
                    textboxes(i).Text = ""
                Else
                    textboxes(i).Text = DictItem(tableno1).DfldDefVal(tableno1FldNo(i))
                End If
            End If
        Next
        ' The change date and user labels belong to a loaded record, so a blank record clears
        ' them.
        Me.Label80.Text = ""
        Me.Label81.Text = ""
    End Sub

    ''' <summary>
    ''' Reloads the record whose code is in TextBox0 from the database rather than from seldt1, then
    ''' shows its fields by type.
    ''' </summary>
    Private Sub read_rec()
        '    讀取資料

        If testPgmLogicOn Then
            testPgmLogic &= "read_rec | "
        End If
        Dim i, seldbopenrst3 As Integer
        Dim xstr1, xstr2 As String
        Dim seldt3 As New DataTable()
        Dim selsqlstr3 As String

        seldbopenrst3 = 0
        seldt3.Clear()
        ' The code is escaped with MySqlHelper.EscapeString before being placed between quotes in
        ' the SQL text.
        selsqlstr3 = "SELECT * FROM" & " " & "brand where brand_code = '" & MySqlHelper.EscapeString(textboxes(0).Text) & "' order by brand_code "
        opensqldbase(selsqlstr3, seldt3, seldbopenrst3)

        If seldbopenrst3 = 0 Then       '開啟資料檔成功
        Else
            ' The loading branch works on row 0; new_rec first resets each slot so fields not
            ' filled below do not keep old text.
            Me.del_butt.Enabled = False
            textleave = False
            new_rec()
            If Not IsDBNull(seldt3.Rows(0).Item(0)) Then
                ' Sortkey records the loaded code for the key-change check in save_butt.
                Sortkey = seldt3.Rows(0).Item(0)
            End If

            If Not IsDBNull(seldt3.Rows(0).Item(1)) Then
                Me.Label80.Text = "更改日期: " & CStr(seldt3.Rows(0).Item(1))
            End If
            If Not IsDBNull(seldt3.Rows(0).Item(2)) Then
                Me.Label81.Text = "更改者: " & CStr(seldt3.Rows(0).Item(2))
            End If

            For i = 0 To tableno1DispfldMax
                If i <> 0 Then
                    ' textleave is True while slot 1 is written; any TextChanged that write fires
                    ' runs with texti = 1, which has no case, so it only clears the flag again.
                    textleave = True
                End If
                If tableno1FldNo(i) = -1 Then
                Else
                    If Not IsDBNull(seldt3.Rows(0).Item(tableno1FldNo(i))) Then
                        ' The dictionary type code chooses the display: t as plain text, n and i
                        ' through Format with the column mask when one is set, d through
                        ' Formatdate2.
                        Select Case DictItem(tableno1).DfldType1(tableno1FldNo(i))
                            Case "t"
                                textboxes(i).Text = CStr(seldt3.Rows(0).Item(tableno1FldNo(i)))
                            Case "n", "i"
                                If DictItem(tableno1).DfldMask(tableno1FldNo(i)) <> "" Then
                                    textboxes(i).Text = Format(seldt3.Rows(0).Item(tableno1FldNo(i)), DictItem(tableno1).DfldMask(tableno1FldNo(i)))
                                Else
                                    textboxes(i).Text = CStr(seldt3.Rows(0).Item(tableno1FldNo(i)))
                                End If
                            Case "d"
                                xstr1 = Formatdate2(seldt3.Rows(0).Item(tableno1FldNo(i)))
                                textboxes(i).Text = xstr1
                        End Select
                    Else
                        xstr2 = DictItem(tableno1).DfldType1(tableno1FldNo(i))
                        ' A null numeric column shows as 0, any other null column as an empty box.
                        If xstr2 = "n" Or xstr2 = "i" Then
                            textboxes(i).Text = 0
                        Else
                            textboxes(i).Text = ""
                        End If
                    End If
                End If
            Next i

            Me.new_butt.Enabled = True
            Me.save_butt.Enabled = True
            Me.del_butt.Enabled = True

            ' Enquiry mode overrides the enables just set, so a loaded record can be viewed but
            ' not saved, deleted or replaced by a new one.
            If enquiry Then
                Me.new_butt.Enabled = False
                Me.save_butt.Enabled = False
                Me.del_butt.Enabled = False
            End If

        End If
    End Sub
    Private Sub new_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles new_butt.Click
        If testPgmLogicOn Then
            testPgmLogic &= "new_butt_click | "
        End If
        ' Starts a blank record in insert mode: newflag makes validation reject existing codes and
        ' makes save add a row, and rowIndex -1 sends the next Down to the first row.
        status.Text = ""
        Me.new_butt.Enabled = False
        Me.del_butt.Enabled = False
        Me.save_butt.Enabled = True
        Me.up_butt.Enabled = True
        Me.down_butt.Enabled = True
        newflag = True
        new_rec()
        rowIndex = -1
        textboxes(0).Focus()
    End Sub

    Private Sub save_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles save_butt.Click
        ' 確定儲存
        If testPgmLogicOn Then
            testPgmLogic &= "save_butt_click | "
        End If
        Dim i As Integer
        Dim seldt4 As New DataTable()
        Dim seldbopenrst4 As Integer
        Dim nrows4 As Integer
        Dim nrow4 As DataRow

        Dim xstr1, xstr2 As String
        Dim selsqlstr4 As String

        seldbopenrst4 = 0
        ' nrows4 starts at 1 and counts retries in Err_Handler.
        nrows4 = 1
        ' With debugon, On Error GoTo 0 leaves errors unhandled so they surface; otherwise an
        ' error jumps to Err_Handler.
        If debugon Then
            On Error GoTo 0
        Else
            On Error GoTo Err_Handler
        End If

        seldt4.Clear()
        ' The existing row for the code is fetched first; an edit changes that row in place, while
        ' an insert clears the table and adds one new row.
        selsqlstr4 = "SELECT * FROM" & " " & "brand where brand_code = '" & MySqlHelper.EscapeString(textboxes(0).Text) & "' order by brand_code "
        opensqldbase(selsqlstr4, seldt4, seldbopenrst4)

        status.Text = ""
        ' tempdate comes from todate1 and temptime from Now after FormatTime; both go into column
        ' 1 as the change stamp.
        tempdate = todate1          ' 更改日期
        temptime = Now              ' 更改時間
        FormatTime(temptime)

        ' A blank or all-space code is refused before anything is written.
        If Trim(textboxes(0).Text) = "" Then
            MsgBox("品牌編號: " & textboxes(0).Text & " 不可儲存")
            GoTo Exit_Save
        End If

        If newflag Then
            seldt4.Clear()
            nrow4 = seldt4.NewRow()             ' 建立新行
            nrow4.Item(0) = textboxes(0).Text
            seldt4.Rows.Add(nrow4)
            Sortkey = textboxes(0).Text
        Else
            ' In edit mode the code box must still equal the code read_rec loaded; typing another
            ' code over a loaded record is refused rather than renaming it.
            If Sortkey <> textboxes(0).Text Then
                MsgBox("品牌編號: " & Sortkey & " 不可更改")
                GoTo Exit_Save
            Else
                seldt4.Rows(0).Item(0) = textboxes(0).Text
            End If
        End If

        ' Column 1 gets date and time joined by a comma and space, column 2 the current
        ' userstatus; both are rewritten on each save.
        seldt4.Rows(0).Item(1) = tempdate & ", " & temptime     ' 最後更改日期
        seldt4.Rows(0).Item(2) = userstatus

        Dim k As Integer
        ' The loop starts at slot 1 because the code in slot 0 was already placed in column 0
        ' above.
        For k = 1 To tableno1DispfldMax
            If tableno1FldNo(k) = -1 Then
            Else
                If Not IsDBNull(textboxes(k).Text) Then
                    Select Case DictItem(tableno1).DfldType1(tableno1FldNo(k))
                        Case "t"
                            seldt4.Rows(0).Item(tableno1FldNo(k)) = textboxes(k).Text
                        Case "n", "i"
                            ' An empty numeric box is saved as 0 and an empty date box as an empty
                            ' string.
                            If textboxes(k).Text <> "" Then
                                seldt4.Rows(0).Item(tableno1FldNo(k)) = textboxes(k).Text
                            Else
                                seldt4.Rows(0).Item(tableno1FldNo(k)) = 0
                            End If
                        Case "d"
                            If textboxes(k).Text <> "" Then
                                seldt4.Rows(0).Item(tableno1FldNo(k)) = textboxes(k).Text
                            Else
                                seldt4.Rows(0).Item(tableno1FldNo(k)) = ""
                            End If
                    End Select
                Else
                    xstr1 = DictItem(tableno1).DfldType1(tableno1FldNo(k))
                    If xstr1 = "n" Or xstr1 = "i" Then
                        seldt4.Rows(0).Item(tableno1FldNo(k)) = 0
                    Else
                        seldt4.Rows(0).Item(tableno1FldNo(k)) = DBNull.Value
                    End If
                End If
            End If
        Next k

        selsqlstr4 = "SELECT * FROM" & " " & "brand where brand_code = '" & MySqlHelper.EscapeString(textboxes(0).Text) & "' order by brand_code "
        ' savesqldbase is given the same single-code query along with the changed table and the
        ' result variable.
        savesqldbase(selsqlstr4, seldt4, seldbopenrst4)
        ' Only an insert reloads seldt1, so the new code becomes visible to browsing, the
        ' duplicate check and the existence check.
        If newflag Then
            opensqldbase(selsqlstr1, seldt1, seldbopenrst1)
            selmaxrow1 = seldt1.Rows.Count - 1
        End If
        If seldbopenrst4 = 0 Then       '開啟資料檔成功
            status.Text = "品牌編號: " & textboxes(0).Text & " 已經儲存"
            ' After a successful save, Sortkey holds the saved code. Since newflag is cleared
            ' here, a second save is treated as an edit of that code.
            Sortkey = TextBox0.Text
            newflag = False
        End If

' Both refusals and the normal end leave through Exit_Save, which turns the New button back on.
Exit_Save:
        Me.new_butt.Enabled = True
        Exit Sub

' Each error beeps, waits 200 ms and raises nrows4; the first error makes it 2, so it is not
' retried blindly. For errors 75 and 52 the handler logs, warns, resets nrows4 to 0 and Resume
' retries the failing statement; a second failure makes nrows4 1 and retries silently, and a third
' reaches the warning again, so the cycle lasts while the error recurs. Any other error is logged
' and shown, and Resume Next skips the failing statement.
Err_Handler:
        Beep()
        nrows4 += 1
        Sleep(200)
        If nrows4 <= 1 Then
            Resume
        End If
        If Err.Number = 75 Or Err.Number = 52 Then        ' 75 unable to write, 52 bad file name or number
            nrows4 = 0
            writeerrlog(Me.Name, Err.Number & " " & ErrorToString(Err.Number) & textboxes(0).Text & "-save-")
            MsgBox(Err.Number & " " & ErrorToString(Err.Number) & textboxes(0).Text & "-" & Chr(10) & "檔案更新中,請稍候!!!", MsgBoxStyle.Critical)
            Resume
        Else
            writeerrlog(Me.Name, Err.Number & " " & ErrorToString(Err.Number) & textboxes(0).Text & "-save-")
            MsgBox(Err.Number & " " & ErrorToString(Err.Number) & textboxes(0).Text & "-")
            Resume Next
        End If

    End Sub

    Private Sub del_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles del_butt.Click
        ' 刪除, 確定刪除
        If testPgmLogicOn Then
            testPgmLogic &= "del_butt_click | "
        End If
        status.Text = ""
        Dim i As Integer
        Dim mysqlconn As MySqlConnection
        Dim sqlComm As MySqlCommand
        Dim sqlstr1 As String
        Dim sqldr As MySqlDataAdapter
        Dim delcode As String
        ' The code is read before new_rec clears the box, so the status message can still name it.
        delcode = textboxes(0).Text
        mysqlconn = New MySqlConnection(mysqlconnstring)
        ' Unlike the lookups, the delete passes the code as a command parameter.
        sqlstr1 = "delete from brand where brand_code = @brand_code "
        sqlComm = New MySqlCommand(sqlstr1, mysqlconn)
        sqlComm.Parameters.AddWithValue("@brand_code", delcode)
        Try
            sqlComm.Connection.Open()

            ' i receives the number of deleted rows; it stays 0 when no row has that code.
            i = sqlComm.ExecuteNonQuery()
        Catch ex As MySqlException
            writeerrlog(Me.Name, ex.Message & " " & delcode & "-delete-")
            MsgBox(ex.Message & " " & delcode)
            ' On a MySqlException the Finally block still closes the connection, and Exit Sub
            ' leaves the form as it was.
            Exit Sub
        Finally
            mysqlconn.Close()
        End Try
        ' After a delete that did not throw, the form returns to a blank record with Save and
        ' Delete off until a record is loaded or New is pressed.
        new_butt.Enabled = True
        save_butt.Enabled = False
        del_butt.Enabled = False

        new_rec()

        rowIndex = -1
        textboxes(0).Focus()

        ' seldt1 is reloaded and success reported only when a row was removed; deleting an unknown
        ' code just clears the form.
        If i > 0 Then
            opensqldbase(selsqlstr1, seldt1, seldbopenrst1)
            selmaxrow1 = seldt1.Rows.Count - 1
            status.Text = "品牌編號: " & delcode & " 已經刪除"

        End If
    End Sub

    Private Sub exit_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles exit_butt.Click
        If testPgmLogicOn Then
            testPgmLogic &= "exit_butt_click | "
        End If
        Me.Close()
    End Sub

    Private Sub up_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles up_butt.Click
        ' 上一個
        If testPgmLogicOn Then
            testPgmLogic &= "up_butt_clock | "
        End If
        ' With an empty cache there is no row to show.
        If seldt1.Rows.Count = 0 Then
            Exit Sub
        End If

        ' Moves one row back and clamps at 0; from the blank state -1 becomes -2 and is clamped,
        ' so Up then shows the first row.
        rowIndex -= 1
        If rowIndex < 0 Then
            rowIndex = 0
        End If
        ' textleave is False so writing the code does not trigger read_rec through TextChanged;
        ' read_rec is then called once directly.
        textleave = False
        Me.textboxes(0).Text = CStr(seldt1.Rows(rowIndex).Item(0))
        read_rec()
        ' A browsed record is in edit mode, so a later save updates it.
        newflag = False
        status.Text = ""
        textboxes(0).Focus()
    End Sub

    Private Sub down_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles down_butt.Click
        If testPgmLogicOn Then
            testPgmLogic &= "down_butt_click | "
        End If
        '下一個
        If seldt1.Rows.Count = 0 Then
            Exit Sub
        End If

        ' From the blank state Down shows row 0; otherwise it advances one row and stops at
        ' selmaxrow1. With three rows, selmaxrow1 is 2, so Down on row 2 stays on row 2.
        If rowIndex < 0 Then
            rowIndex = 0
        Else
            rowIndex += 1
        End If

        If rowIndex >= selmaxrow1 Then      '最大的 table row 數
            rowIndex = selmaxrow1
        End If

        textleave = False
        Me.textboxes(0).Text = CStr(seldt1.Rows(rowIndex).Item(0))
        read_rec()
        newflag = False
        status.Text = ""
        textboxes(0).Focus()
    End Sub

    Private Sub TextBox_DoubleClick()

        If testPgmLogicOn Then
            testPgmLogic &= "textbox_boubleclick-" & texti & " | "
        End If

        ' Double-clicking the code box in edit mode swaps it for ComboBox0 holding the same code;
        ' in insert mode and for other slots nothing happens. ComboBox_Leave swaps them back.
        Select Case texti
            Case 0
                If newflag Then
                Else

                    ComboBox(texti).Text = textboxes(texti).Text
                    textboxes(texti).Text = ""
                    ComboBox(texti).Visible = True
                    textboxes(texti).Visible = False
                End If
            Case Else
        End Select
    End Sub

    Private Sub TextBox_GotFocus()
        If testPgmLogicOn Then
            testPgmLogic &= "textbox_gotfocus-" & texti & " | "
        End If
        ' Entering a box cancels a lookup still armed by an earlier Enter press.
        textleave = False
        status.Text = ""
    End Sub
    Private Sub TextBox_KeyDown(ByRef keypress2 As String)
        If testPgmLogicOn Then
            testPgmLogic &= "textbox_keydown-" & texti & " | "
        End If
        ' The key name from KeyCode.ToString, such as Up or Return, is passed on to keypress1s.
        keypress1s(keypress2)
    End Sub
    Private Sub TextBox_KeyPress(ByRef keyascii As Short)
        If testPgmLogicOn Then
            testPgmLogic &= "textbox_keypress-" & texti & " | "
        End If
        ' Enter arms textleave so the next TextChanged or LostFocus of the code box calls
        ' read_rec.
        If keyascii = 13 Then
            textleave = True
        End If
    End Sub
    Private Sub TextBox_Validating(ByRef texterr As Boolean)
        If testPgmLogicOn Then
            testPgmLogic &= "textbox_validating-" & texti & " | "
        End If
        ' texterr is cleared first so an earlier failure does not block this validation.
        texterr = False

        ' textleave is set True up front and turned off only where the code is rejected, so an
        ' accepted code is looked up on LostFocus.
        textleave = True
        Dim i As Integer
        Dim s As String
        Dim foundflag As Boolean

        Select Case texti
            Case 0
                ' An empty code is accepted, letting focus leave a blank code box.
                If textboxes(0).Text = "" Then
                    Exit Sub    ' finish this subprogram
                End If
                If textboxes(0).Text.IndexOf(" ") >= 0 Then
                    texterr = True
                    textleave = False
                    MsgBox("品牌編號: " & textboxes(0).Text & " 不能有空白存在")
                    Exit Sub
                Else
                    ' The code is upper-cased here, so a typed b01 is compared and saved as B01.
                    textboxes(texti).Text = StrConv(textboxes(texti).Text, VbStrConv.Uppercase)
                End If

                ' In insert mode a code already in seldt1 is a duplicate; both sides are trimmed
                ' before the compare.
                If newflag Then
                    For i = 0 To selmaxrow1
                        If Trim(textboxes(0).Text) = Trim(CStr(seldt1.Rows(i).Item(0))) Then
                            texterr = True
                            textleave = False
                            MsgBox("品牌編號: " & textboxes(0).Text & " 已經存在")
                            Exit For
                        End If
                    Next
                Else
                    s = textboxes(0).Text
                    s = s.Replace(" ", "")
                    foundflag = False
                    ' In edit mode the code must exist in seldt1, and a match also moves rowIndex
                    ' so Up and Down continue from that record.
                    For i = 0 To selmaxrow1
                        If Trim(textboxes(0).Text) = Trim(seldt1.Rows(i).Item(0)) Then
                            foundflag = True
                            rowIndex = i
                            Exit For
                        End If
                    Next
                    ' An error sets texterr, which makes the wrapper cancel validation and select
                    ' the text, and clears textleave so no lookup follows.
                    If Not foundflag Then
                        texterr = True
                        textleave = False
                        MsgBox("品牌編號: " & textboxes(0).Text & " 不存在")
                    End If
                End If
                status.Text = ""
        End Select
    End Sub
    Private Sub TextBox_LostFocus()
        If testPgmLogicOn Then
            testPgmLogic &= "textbox_lostfocus-" & texti & " | "
        End If
        ' Leaving an accepted or Enter-confirmed box runs the same path as a text change.
        If textleave Then
            TextBox_TextChanged()
        End If
    End Sub
    Private Sub TextBox_TextChanged()

        If testPgmLogicOn Then
            testPgmLogic &= "textbox_textchnged-" & texti & " | "
        End If

        ' Clearing textleave before the work stops read_rec's own writes to the code box from
        ' re-entering the lookup.
        If textleave Then
            textleave = False

            Select Case texti
                Case 0
                    ' A code rejected by validation is not looked up.
                    If texterr Then
                    Else
                        read_rec()          ' ready to edit
                        ' read_rec writes slot 1, whose handler sets texti to 1; this puts it back
                        ' to 0 for the code box.
                        texti = 0
                    End If

            End Select
        End If
    End Sub

    Private Sub ComboBox_DropDown()
        If testPgmLogicOn Then
            testPgmLogic &= "combobox_dropdown-" & texti & " | "
        End If
        ' Opening the list counts as a choice in progress, so a later selection change tabs out.
        ChoiceKey = True
    End Sub
    Private Sub ComboBox_GotFocus()
        If testPgmLogicOn Then
            testPgmLogic &= "combobox_gotfocus-" & texti & " | "
        End If

        Dim i As Integer
        Dim xstr, xstr2 As String

        Select Case texti
            Case 0
                ' The list is rebuilt from a fresh read of the table each time the box gets focus.
                opensqldbase(selsqlstr1, seldt1, seldbopenrst1)
                selmaxrow1 = seldt1.Rows.Count - 1
                ComboBox(texti).Items.Clear()
                For i = 0 To selmaxrow1
                    ' Each entry starts with the code passed through FormatString with L10, then
                    ' the column 3 content with L40 when it is not null; ComboBox_Leave takes the
                    ' first 10 characters of an entry back as the code.
                    xstr = FormatString(CStr(seldt1.Rows(i).Item(0)), "L10")
                    If Not IsDBNull(seldt1.Rows(i).Item(3)) Then
                        xstr2 = CStr(seldt1.Rows(i).Item(3))
                        xstr2 = FormatString(xstr2, "L40")
                        xstr = xstr & " " & xstr2
                    End If
                    ComboBox(texti).Items.Add(xstr)
                Next
                ' ChoiceKey is cleared after filling so no choice is pending until the user types,
                ' opens the list or presses Enter.
                ChoiceKey = False

        End Select
    End Sub
    Private Sub ComboBox_KeyDown(ByVal keypress2 As String)
        If testPgmLogicOn Then
            testPgmLogic &= "combobox_keydown-" & texti & " | "
        End If
        ' Up, Down, Prior and Next mark the following index change as browsing, so
        ' ComboBox_SelectedIndexChanged does not tab away.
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
        ' Escape clears the text, the selection and the pending choice.
        If keypress2 = "Escape" Then
            ChoiceKey = False
            ComboBox(texti).Text = ""
            ComboBox(texti).SelectedIndex = -1
        End If

    End Sub
    Private Sub ComboBox_KeyPress(ByRef keyascii As Short)
        If testPgmLogicOn Then
            testPgmLogic &= "combobox_keypressn-" & texti & " | "
        End If
        If keyascii = 13 Then       ' return key pressed/ selection made
            ChoiceKey = True
        End If
        ' A key code set to 0 by this point is marked handled by ComboBox0_KeyPress.
        entertotab(keyascii)
    End Sub
    Private Sub ComboBox_Leave()
        ' Verify Data Is Valid To Pass To Database
        If testPgmLogicOn Then
            testPgmLogic &= "combobox_leave-" & texti & " | "
        End If
        Dim xstr As String
        Dim i As Integer
        Dim foundflag As Boolean

        Select Case texti
            Case 0
                ' The table is read again so the picked code is checked against current rows.
                opensqldbase(selsqlstr1, seldt1, seldbopenrst1)
                selmaxrow1 = seldt1.Rows.Count - 1
                If ChoiceKey Then
                    ' With nothing picked, an empty box hands back to the text box, while typed
                    ' text that matches no entry sends focus back to the combobox.
                    If ComboBox(texti).SelectedIndex = -1 Then
                        If ComboBox(texti).Text = "" Then
                            textboxes(texti).Visible = True
                            ComboBox(texti).Visible = False
                        Else
                            ComboBox(texti).Focus()
                        End If
                        Exit Sub
                    End If
                    ' An entry whose first 10 characters are B01 followed by seven spaces yields
                    ' B01 after Trim.
                    xstr = CStr(ComboBox(texti).Items(ComboBox(texti).SelectedIndex))
                    xstr = xstr.Substring(0, 10)        ' take code from string
                    ' textleave is False while the code is written and set True only when the code
                    ' is still in seldt1, so TextBox_TextChanged runs read_rec once for a known
                    ' code with texti 0; it also needs texterr to be False from the last
                    ' validation.
                    textleave = False
                    textboxes(texti).Text = Trim(xstr)
                    foundflag = False
                    For i = 0 To selmaxrow1
                        If Trim(textboxes(texti).Text) = Trim(seldt1.Rows(i).Item(0)) Then
                            foundflag = True
                            rowIndex = i
                            Exit For
                        End If
                    Next
                    If foundflag Then
                        textleave = True
                        TextBox_TextChanged()
                        foundflag = False
                    End If
                    textboxes(texti).Visible = True
                    ComboBox(texti).Visible = False
                End If

        End Select
        ChoiceKey = False        ' combobox start
        status.Text = ""
    End Sub
    Private Sub ComboBox_SelectedIndexChanged()
        If testPgmLogicOn Then
            testPgmLogic &= "combobox_selectedindexchanged-" & texti & " | "
        End If
        ' A choice made by click or Enter, not by an arrow key, sends Tab to move focus out, which
        ' runs ComboBox_Leave to load the record.
        If ChoiceKey And Not UpDownkey Then
            SendKeys.Send("{Tab}")  ' simulate touch of tab key
        End If
        ' The arrow-key mark covers one index change.
        UpDownkey = False
    End Sub
    Private Sub ComboBox_TextChanged()
        If testPgmLogicOn Then
            testPgmLogic &= "combobox_textchanged-" & texti & " | "
        End If
        ' Any text change, typing included, marks a choice as pending for ComboBox_Leave.
        ChoiceKey = True         ' combobox end
    End Sub
    Private Sub TExtBox0_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox0.DoubleClick
        ' Each wrapper sets texti to its slot before calling the shared routine, since the shared
        ' routines read texti rather than the sender.
        texti = 0
        TextBox_DoubleClick()
    End Sub
    Private Sub TextBox0_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox0.GotFocus
        texti = 0
        TextBox_GotFocus()
    End Sub
    Private Sub TextBox0_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox0.KeyDown
        texti = 0
        Dim keypress1 As String
        keypress1 = e.KeyCode.ToString
        TextBox_KeyDown(keypress1)
    End Sub
    Private Sub TextBox0_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox0.KeyPress
        texti = 0
        ' The key character becomes a Short code; if a called routine leaves it at 0, the key is
        ' marked handled.
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        TextBox_KeyPress(KeyAscii)
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox0_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox0.Validating
        texti = 0
        ' Passing the texterr field ByRef lets TextBox_Validating report rejection; cancelling
        ' keeps focus in the box with its text selected for retyping.
        TextBox_Validating(texterr)
        If texterr Then
            e.Cancel = True
            textboxes(texti).Select(0, textboxes(texti).Text.Length)
        End If
    End Sub
    Private Sub TextBox0_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox0.LostFocus
        texti = 0
        TextBox_LostFocus()
    End Sub
    Private Sub TextBox0_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox0.TextChanged
        texti = 0
        TextBox_TextChanged()
    End Sub
    Private Sub TextBox1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.DoubleClick
        texti = 1
        TextBox_DoubleClick()
    End Sub
    Private Sub TextBox1_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.GotFocus
        texti = 1
        TextBox_GotFocus()
    End Sub
    Private Sub TextBox1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        texti = 1
        Dim keypress1 As String
        keypress1 = e.KeyCode.ToString
        TextBox_KeyDown(keypress1)
    End Sub
    Private Sub TextBox1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        texti = 1
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        TextBox_KeyPress(KeyAscii)
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox1_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox1.Validating
        texti = 1
        ' Slot 1 has no case in TextBox_Validating, so validating it only resets texterr and arms
        ' textleave.
        TextBox_Validating(texterr)
        If texterr Then
            e.Cancel = True
            textboxes(texti).Select(0, textboxes(texti).Text.Length)
        End If
    End Sub
    Private Sub TextBox1_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.LostFocus
        texti = 1
        TextBox_LostFocus()
    End Sub
    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        ' Changes to slot 1 never reach read_rec, because TextBox_TextChanged has no case for slot
        ' 1.
        texti = 1
        TextBox_TextChanged()
    End Sub
    Private Sub ComboBox0_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox0.DropDown
        ' ComboBox0 handlers set texti to 0, the one slot db_init gives a combobox.
        texti = 0
        ComboBox_DropDown()
    End Sub
    Private Sub ComboBox0_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox0.GotFocus
        texti = 0
        ComboBox_GotFocus()
    End Sub
    Private Sub ComboBox0_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox0.KeyDown
        texti = 0
        Dim keypress1 As String
        keypress1 = e.KeyCode.ToString
        ComboBox_KeyDown(keypress1)
    End Sub
    Private Sub ComboBox0_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox0.KeyPress
        texti = 0
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        ComboBox_KeyPress(KeyAscii)
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub ComboBox0_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox0.Leave
        texti = 0
        ComboBox_Leave()
    End Sub
    Private Sub ComboBox0_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox0.SelectedIndexChanged
        texti = 0
        ComboBox_SelectedIndexChanged()
    End Sub
    Private Sub ComboBox0_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox0.TextChanged
        texti = 0
        ComboBox_TextChanged()
    End Sub
End Class
