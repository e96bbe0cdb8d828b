' Maintains the remark1 table one record at a time: a code field keyed by remark1_code and a
' content field. It supports new, save and delete, and up/down browsing through a cached list of
' all codes. Load fills that cache (seldt1), wires the control arrays in db_init via form_init,
' and clears the fields. Typing or picking a code then flows through Validating,
' LostFocus/TextChanged and read_rec, which fills the fields from the database. Per-control event
' handlers only set texti and delegate to shared TextBox_ and ComboBox_ routines, so texti,
' textleave, newflag, rowIndex and Sortkey are shared state that steers every handler.
Imports MySql.Data.MySqlClient
Public Class RemarkForm
    ''' <summary>
    ''' Set True when the user has finished with a field, so the next TextChanged or LostFocus on
    ''' the code field calls read_rec. Programmatic text changes set it False first so that loading
    ''' values does not trigger another read.
    ''' </summary>
    Dim textleave As Boolean
    ''' <summary>
    ''' Index of the control whose event is being handled; each per-control wrapper sets it before
    ''' calling the shared handler, and the shared handlers branch on it.
    ''' </summary>
    Dim texti As Integer
    ''' <summary>
    ''' Validation result for the code field, written through the ByRef parameter of
    ''' TextBox_Validating; while it is True, TextBox_TextChanged skips read_rec.
    ''' </summary>
    Dim texterr As Boolean
    ''' <summary>
    ''' True while a combo box choice is pending: set by dropdown, text change and Enter, and
    ''' cleared by Escape, GotFocus and Leave. ComboBox_Leave only commits a choice when it is True.
    ''' </summary>
    Dim ChoiceKey As Boolean
    ''' <summary>
    ''' Marks that the last combo key was Up, Down, Prior or Next, so SelectedIndexChanged does not
    ''' auto-tab while the user browses; it is reset after each selection change.
    ''' </summary>
    Dim UpDownkey As Boolean
    ''' <summary>
    ''' Position in seldt1 of the record shown; -1 means none, so the down button starts at row 0.
    ''' </summary>
    Dim rowIndex As Integer
    ''' <summary>
    ''' True while entering a new record: validation then rejects existing codes instead of
    ''' requiring them, and save adds a row instead of updating one.
    ''' </summary>
    Dim newflag As Boolean
    ''' <summary>
    ''' Code of the record last read or saved; save refuses to write when the code field no longer
    ''' equals it, so an existing key cannot be renamed.
    ''' </summary>
    Dim Sortkey As String

    ''' <summary>
    ''' Index passed to DictItem to get this table's field dictionary (types, masks, defaults).
    ''' </summary>
    Dim tableno1 As Integer
    ''' <summary>
    ''' Maps a display index to a column index in remark1; entry 0 is the code column, and -1 would
    ''' mark a display field with no column, which new_rec, read_rec and save skip.
    ''' </summary>
    Dim tableno1FldNo(50) As Integer
    ''' <summary>
    ''' Highest display index in use; loops run from 0, or from 1 to skip the code, up to this
    ''' value.
    ''' </summary>
    Dim tableno1DispfldMax As Integer

    Dim selsqlstr1 As String
    ''' <summary>
    ''' Cached rows of remark1 used for browsing, the combo list and the exists/duplicate checks;
    ''' selmaxrow1 holds its last row index.
    ''' </summary>
    Dim seldt1 As New DataTable
    Dim seldbopenrst1 As Integer = 0
    Dim selmaxrow1 As Integer

    ''' <summary>
    ''' Control arrays indexed like tableno1FldNo and filled in db_init, where only textbox entries
    ''' 0 and 1 and combo entry 0 are set.
    ''' </summary>
    Dim textbox(50) As TextBox
    Dim Combobox(50) As ComboBox

    ''' <summary>
    ''' form_init must run before the read-only loop and new_rec, because it calls db_init, which
    ''' fills the textbox() array they use.
    ''' </summary>
    Private Sub RemarkForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic & "from_load" & " | "
        End If

        tableno1 = 22
        seldt1.Clear()
        selsqlstr1 = "SELECT * FROM remark1 order by remark1_code "
        opensqldbase(selsqlstr1, seldt1, seldbopenrst1)
        ' Rows.Count - 1, so 5 cached rows give 4 and an empty table gives -1, which makes every
        ' For loop over the cache run zero times.
        selmaxrow1 = seldt1.Rows.Count - 1
        form_init()
        If enquiry = True Then
            Dim i As Integer
            For i = 1 To tableno1DispfldMax
                textbox(i).ReadOnly = True
            Next i
        End If
        new_rec()
        ' With rowIndex at -1, the first press of either the up or the down button shows row 0.
        rowIndex = -1
    End Sub

    Private Sub RemarkForm_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic & "from_close" & " | "
        End If

        ' When mainmenu is 2, closing this form shows a new mainfrm2.
        If mainmenu = 2 Then
            Dim newform As New mainfrm2
            newform.Show()
        End If

    End Sub

    ''' <summary>
    ''' Binds display index 1 to column 3 of remark1 and fills the control arrays; it must run
    ''' before any code uses textbox() or Combobox().
    ''' </summary>
    Private Sub db_init()
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic & "db_init" & " | "
        End If

        tableno1FldNo(0) = 0
        tableno1FldNo(1) = 3
        tableno1DispfldMax = 1

        textbox(0) = TextBox0
        textbox(1) = TextBox1

        Combobox(0) = ComboBox0
    End Sub

    ''' <summary>
    ''' Builds the title from global names, adding the enquiry suffix, and lays out controls
    ''' relative to the bottom and right edges. RemarkForm_SizeChanged repeats the same positions,
    ''' so a layout change must be made in both places.
    ''' </summary>
    Private Sub form_init()
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic & "from_init" & " | "
        End If

        Me.Text = coname1 & " , " & DbaseName & " - " & Me.Text
        If enquiry = True Then
            Me.Text = Me.Text & "-查詢"
        End If

        Me.Text = Me.Text & "  - " & shoptext

        Me.Location = New Point(20, 20)
        Me.WindowState = FormWindowState.Maximized

        ' Positions are offsets from the current size; with a form height of 800 the status strip
        ' sits at 740 and the button row at 680, with the up button 50 pixels above the down
        ' button.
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

        ' Runs before the BackColor lines below, which need textbox(0) and Combobox(0) already
        ' assigned.
        db_init()

        Label0.Text = "備註編號 : "
        Label1.Text = "備註內容 : "

        textbox(0).BackColor = Color.Azure
        Combobox(0).BackColor = Color.Azure

    End Sub

    ''' <summary>
    ''' Reapplies the form_init layout after any resize, including the maximize set there.
    ''' </summary>
    Private Sub RemarkForm_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic & "from_sizechanged" & " | "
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
    ''' Fills each display field with its dictionary default, or with empty text when there is no
    ''' default or the field has no column, and clears the changed-date and changed-by labels.
    ''' </summary>
    Private Sub new_rec()
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic & "new_rec" & " | "
        End If

        Dim i As Integer
        For i = 0 To tableno1DispfldMax
            ' Cleared on each pass so the text assignments below do not fire read_rec through
            ' TextChanged.
            textleave = False
            If tableno1FldNo(i) = -1 Then
                textbox(i).Text = ""
            Else
                If DictItem(tableno1).DfldDefVal(tableno1FldNo(i)) = "" Then
                    textbox(i).Text = ""
                Else

                    textbox(i).Text = DictItem(tableno1).DfldDefVal((tableno1FldNo(i)))
                End If
            End If
        Next i

        Label80.Text = ""
        Label81.Text = ""
    End Sub

    ''' <summary>
    ''' Loads the row whose code equals the code field. If no row comes back, the form is left
    ''' unchanged. Otherwise the fields are cleared with new_rec, and Sortkey and the two labels
    ''' come from columns 0, 1 and 2. Each display field is then filled according to its dictionary
    ''' type.
    ''' </summary>
    Private Sub read_rec()
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic & "read_rec" & " | "
        End If

        Dim i As Integer
        Dim datert As New DataTable
        Dim recexist As Integer = 0
        Dim opensqlstrA As String

        datert.Clear()

        ' The code is escaped with MySqlHelper.EscapeString before being placed inside the quoted
        ' literal.
        opensqlstrA = "SELECT * FROM remark1 where remark1_code = '" & MySqlHelper.EscapeString(textbox(0).Text) & "' order by remark1_code "
        opensqldbase(opensqlstrA, datert, recexist)
        ' A recexist of 0 is treated as no matching row.
        If recexist = 0 Then
        Else
            del_butt.Enabled = False
            textleave = False
            new_rec()
            If IsDBNull(datert.Rows(0)(0)) = False Then
                Sortkey = datert.Rows(0)(0)
            End If
            If IsDBNull(datert.Rows(0)(1)) = False Then
                Label80.Text = "更改日期: " & datert.Rows(0)(1)
            End If
            If IsDBNull(datert.Rows(0)(2)) = False Then
                Label81.Text = "更改者: " & datert.Rows(0)(2)
            End If

            For i = 0 To tableno1DispfldMax
                ' For each field after the code, textleave is set True; assigning TextBox1 then
                ' fires its TextChanged, which clears textleave again and does nothing else,
                ' because only texti 0 is handled there.
                If i <> 0 Then
                    textleave = True
                End If
                If tableno1FldNo(i) = -1 Then
                    Continue For
                End If
                If IsDBNull(datert.Rows(0)(tableno1FldNo(i))) = False Then
                    Dim temp3 As String

                    ' Type "t" copies the text, "n" and "i" apply the dictionary mask with Format
                    ' when one is set, and "d" goes through Formatdate2; other types leave the
                    ' field as new_rec set it.
                    Select Case DictItem(tableno1).DfldType1(tableno1FldNo(i))
                        Case "t"
                            textbox(i).Text = datert.Rows(0)(tableno1FldNo(i))
                        Case "n", "i"
                            If DictItem(tableno1).DfldMask(tableno1FldNo(i)) <> "" Then
                                textbox(i).Text = Format(datert.Rows(0)(tableno1FldNo(i)), DictItem(tableno1).DfldMask(tableno1FldNo(i)))
                            Else
                                textbox(i).Text = datert.Rows(0)(tableno1FldNo(i))
                            End If

                        Case "d"
                            temp3 = Formatdate2(datert.Rows(0)(tableno1FldNo(i)))
                            textbox(i).Text = temp3
                    End Select
                Else
                    ' A null numeric column shows 0; any other null shows an empty field.
                    Select Case DictItem(tableno1).DfldType1(tableno1FldNo(i))
                        Case "n", "i"
                            textbox(i).Text = 0
                        Case Else
                            textbox(i).Text = ""
                    End Select

                End If

            Next i

            ' Buttons are enabled only once a record has been read, and enquiry mode disables them
            ' again, so delete is only reachable after a successful read.
            new_butt.Enabled = True
            save_butt.Enabled = True
            del_butt.Enabled = True
            If enquiry = True Then
                new_butt.Enabled = False
                save_butt.Enabled = False
                del_butt.Enabled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Switches to new-record mode, clearing the fields to their defaults and resetting rowIndex to
    ''' -1; newflag makes the code field's validation reject existing codes.
    ''' </summary>
    Private Sub new_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles new_butt.Click
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic & "new_butt_click" & " | "
        End If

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
    ''' Looks up the current row for the code, fills it (or a new row) from the fields, stamps it,
    ''' and writes it back through savesqldbase using the same select text.
    ''' </summary>
    Private Sub save_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles save_butt.Click
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic & "save_butt_click" & " | "
        End If

        Dim i As Integer
        Dim datert As New DataTable
        Dim savetext As String
        Dim recexist As Integer = 0
        Dim saveflag As Integer = 1
        Dim errcount As Integer
        Dim opensqlstrA As String

        ' With debugon, errors are not trapped; otherwise they go to err1.
        If debugon = True Then
            On Error GoTo 0
        Else
            On Error GoTo err1
        End If


        datert.Clear()

        opensqlstrA = "SELECT * FROM remark1 where remark1_code = '" & MySqlHelper.EscapeString(textbox(0).Text) & "' order by remark1_code "
        opensqldbase(opensqlstrA, datert, recexist)

        status.Text = ""

        tempdate = todate1
        temptime = Now()
        FormatTime(temptime)
        ' A blank or all-space code is refused before anything is written.
        If Trim(textbox(0).Text) = "" Then
            MsgBox("備註編號: " & textbox(0).Text & " 不可儲存")
            GoTo exit_loop

        Else
            ' A new record replaces whatever the lookup returned with one row holding just the
            ' code. An existing record keeps the fetched row and may only be saved under the code
            ' it was read with.
            If newflag = True Then
                datert.Clear()
                Dim newrow As DataRow = datert.NewRow
                newrow(0) = textbox(0).Text
                datert.Rows.Add(newrow)
                Sortkey = textbox(0).Text
            Else
                If Sortkey <> textbox(0).Text Then
                    MsgBox("備註編號: " & Sortkey & " 不可更改")
                    GoTo exit_loop
                End If
                datert.Rows(0)(0) = textbox(0).Text
            End If
            ' Column 1 stores the date and time joined as "date, time", and column 2 the current
            ' user; read_rec shows these in Label80 and Label81.
            datert.Rows(0)(1) = tempdate & ", " & temptime
            datert.Rows(0)(2) = userstatus
            For i = 1 To tableno1DispfldMax
                If tableno1FldNo(i) = -1 Then
                    Continue For
                End If

                If IsDBNull(textbox(i).Text) = False Then
                    Select Case DictItem(tableno1).DfldType1(tableno1FldNo(i))
                        Case "t"
                            datert.Rows(0)(tableno1FldNo(i)) = textbox(i).Text
                        ' Empty numeric fields are stored as 0 and empty date fields as an empty
                        ' string; typed values are assigned as text.
                        Case "n", "i"
                            If textbox(i).Text <> "" Then
                                datert.Rows(0)(tableno1FldNo(i)) = (textbox(i).Text)
                            Else
                                datert.Rows(0)(tableno1FldNo(i)) = 0
                            End If
                        Case "d"
                            If textbox(i).Text <> "" Then
                                datert.Rows(0)(tableno1FldNo(i)) = textbox(i).Text
                            Else
                                datert.Rows(0)(tableno1FldNo(i)) = ""
                            End If
                    End Select
                Else
                    Select Case DictItem(tableno1).DfldType1(tableno1FldNo(i))
                        Case "n", "i"
                            datert.Rows(0)(tableno1FldNo(i)) = 0
                        Case Else
                            datert.Rows(0)(tableno1FldNo(i)) = DBNull.Value
                    End Select
                End If
            Next i

            savetext = "SELECT * FROM remark1 where remark1_code = '" & MySqlHelper.EscapeString(textbox(0).Text) & "' order by remark1_code "

            savesqldbase(savetext, datert, saveflag)

            ' New codes are added to the cache so that browsing and the duplicate check in
            ' TextBox_Validating see them; this reload runs whatever saveflag returned.
            If newflag = True Then
                opensqldbase(selsqlstr1, seldt1, seldbopenrst1)
                selmaxrow1 = seldt1.Rows.Count - 1
            End If

            ' A saveflag of 0 is treated as success, and the record leaves new mode, so a second
            ' save updates it rather than adding it again.
            If saveflag = 0 Then
                status.Text = "備註編號: " & textbox(0).Text & " 已經儲存"
                Sortkey = TextBox0.Text
                newflag = False
            End If

        End If
exit_loop:

        new_butt.Enabled = True

        Exit Sub
' The first error beeps, waits 200 ms and retries the failing statement. On a later error 75 or
' 52, the error is logged and shown with a wait message, errcount is reset to 0, and the statement
' is retried, so the cycle starts over. Any other error is logged and shown, and execution
' continues with the next statement. For example, two error-75 failures in a row give one silent
' retry, then a message and another retry.
err1:
        Beep()
        errcount = errcount + 1
        Sleep(200)
        If errcount <= 1 Then
            Resume
        End If
        If Err.Number = 75 Or Err.Number = 52 Then
            errcount = 0
            writeerrlog(Me.Name, CStr(Err.Number) & " " & ErrorToString(Err.Number) & textbox(0).Text & "-save-")
            MsgBox(CStr(Err.Number) & " " & ErrorToString(Err.Number) & textbox(0).Text & "-" & vbLf & "檔案更新中,請稍候!!!", MsgBoxStyle.Critical)
            Resume
        End If
        writeerrlog(Me.Name, CStr(Err.Number) & " " & ErrorToString(Err.Number) & textbox(0).Text & "-save-")
        MsgBox(CStr(Err.Number) & " " & ErrorToString(Err.Number) & textbox(0).Text & "-")
        Resume Next
    End Sub

    ''' <summary>
    ''' Deletes the row with the shown code using a parameterized command. On an exception it logs
    ''' the error, shows the message and returns with the form untouched; the Finally block closes
    ''' the connection in either case.
    ''' </summary>
    Private Sub del_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles del_butt.Click
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic & "del_butt_click" & " | "
        End If

        Dim cmd As MySqlCommand
        Dim connstring As String = mysqlconnstring

        status.Text = ""

        Dim rowsaffected As Integer = 0
        Dim delcode As String = textbox(0).Text
        Dim myconn1 As New MySqlConnection(connstring)
        Dim mysqlstr1 As String = "delete from remark1 where" & " remark1_code = @code "

        cmd = New MySqlCommand(mysqlstr1, myconn1)
        cmd.Parameters.AddWithValue("@code", textbox(0).Text)
        Try
            cmd.Connection.Open()
            rowsaffected = cmd.ExecuteNonQuery
        Catch ex As Exception
            writeerrlog(Me.Name, ex.Message & " " & delcode & "-del-")
            MsgBox(ex.Message & " " & delcode & "-")
            Exit Sub
        Finally
            myconn1.Close()
        End Try

        ' Once the command has run, the form returns to an empty state whether or not a row
        ' matched; only a nonzero count refreshes the cache and reports the deletion.
        new_butt.Enabled = True
        save_butt.Enabled = False
        del_butt.Enabled = False
        new_rec()
        rowIndex = -1
        textbox(0).Focus()

        If rowsaffected > 0 Then
            opensqldbase(selsqlstr1, seldt1, seldbopenrst1)
            selmaxrow1 = seldt1.Rows.Count - 1

            status.Text = "備註編號: " & delcode & " 已經刪除"


        End If

    End Sub

    Private Sub exit_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles exit_butt.Click
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic & "exit_butt_click" & " | "
        End If

        Me.Close()

    End Sub

    ''' <summary>
    ''' Moves one row back in the cache, stopping at row 0; from the initial -1 the index goes to -2
    ''' and is clamped to 0, so the first press shows the first record.
    ''' </summary>
    Private Sub up_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles up_butt.Click
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic & "up_butt_clock" & " | "
        End If

        If seldt1.Rows.Count = 0 Then
            Exit Sub
        Else
            rowIndex = rowIndex - 1
            If rowIndex < 0 Then
                rowIndex = 0
            End If
            ' Cleared so that setting the code does not also trigger read_rec through TextChanged;
            ' read_rec is called explicitly on the next lines instead.
            textleave = False
            textbox(0).Text = seldt1.Rows(rowIndex)(0)
            read_rec()
            newflag = False
            status.Text = ""
            textbox(0).Focus()

        End If

    End Sub

    ''' <summary>
    ''' Moves one row forward, stopping at selmaxrow1. With 3 cached rows, selmaxrow1 is 2: from -1
    ''' the index goes to 0, then 1, then 2, and stays at 2.
    ''' </summary>
    Private Sub down_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles down_butt.Click
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic & "down_butt_click" & " | "
        End If

        If seldt1.Rows.Count = 0 Then
            Exit Sub
        Else
            If rowIndex < 0 Then
                rowIndex = 0
            Else
                rowIndex = rowIndex + 1
            End If
            If rowIndex >= selmaxrow1 Then
                rowIndex = selmaxrow1
            End If
            textleave = False
            textbox(0).Text = seldt1.Rows(rowIndex)(0)
            read_rec()
            newflag = False
            status.Text = ""
            textbox(0).Focus()

        End If

    End Sub


    ''' <summary>
    ''' Double-clicking the code field while editing an existing record swaps it for the combo box
    ''' and carries the current text over; in new-record mode nothing happens, and only index 0 has
    ''' a combo.
    ''' </summary>
    Sub TextBox_DoubleClick()
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic & "textbox_boubleclick-" & texti & " | "
        End If

        Select Case texti
            Case 0
                If newflag = False Then
                    Combobox(texti).Text = textbox(texti).Text
                    textbox(texti).Text = ""
                    Combobox(texti).Visible = True
                    textbox(texti).Visible = False
                End If
        End Select
    End Sub


    Sub TextBox_GotFocus()
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic & "textbox_gotfocus-" & texti & " | "
        End If

        textleave = False
        status.Text = ""
    End Sub

    ''' <summary>
    ''' Passes the key name from KeyCode.ToString by reference to keypress1s.
    ''' </summary>
    Sub TextBox_KeyDown(ByRef keypress2 As String)
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic & "textbox_keydown-" & texti & " | "
        End If

        keypress1s(keypress2)
    End Sub

    ''' <summary>
    ''' Enter (character code 13, equal to the value of Keys.Enter) marks the field as finished, so
    ''' LostFocus or the next TextChanged will read the record.
    ''' </summary>
    Sub TextBox_KeyPress(ByRef Keyascii As Short)
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic & "textbox_keypress-" & texti & " | "
        End If
        If Keyascii = Keys.Enter Then
            textleave = True
        End If
    End Sub

    ''' <summary>
    ''' Checks the code field: empty text passes, a code containing a space is refused, and the code
    ''' is uppercased. In new mode an existing code is refused; otherwise the code must exist, and
    ''' rowIndex moves to its cache row. Both callers pass the texterr field ByRef, so the result
    ''' lands in that field, and other fields are always accepted.
    ''' </summary>
    Sub TextBox_Validating(ByRef texterr As Boolean)
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic & "textbox_validating-" & texti & " | "
        End If
        Dim foundflag As Boolean
        Dim rowno1 As Integer
        Dim choicestr As String
        texterr = False
        ' Set before the uppercasing below, so if uppercasing changes the text, TextChanged fires
        ' at that point and read_rec runs for the uppercased code before the existence checks.
        textleave = True
        Select Case texti
            Case 0
                If textbox(0).Text = "" Then
                    Exit Sub
                ElseIf textbox(0).Text.IndexOf(" ") >= 0 Then
                    texterr = True
                    textleave = False
                    MsgBox("備註編號: " & textbox(0).Text & " 不能有空白存在")
                    Exit Sub
                End If
                textbox(texti).Text = StrConv(textbox(texti).Text, VbStrConv.Uppercase)
                If newflag = True Then
                    For rowno1 = 0 To selmaxrow1
                        ' Both sides are trimmed before comparing, so a typed "AB " matches a
                        ' cached "AB".
                        If Trim(textbox(0).Text) = Trim(seldt1.Rows(rowno1)(0)) Then
                            texterr = True
                            textleave = False
                            MsgBox("備註編號: " & textbox(0).Text & " 已經存在")
                            Exit For
                        End If
                    Next rowno1
                Else
                    choicestr = textbox(0).Text
                    choicestr = choicestr.Replace(" ", "")
                    For rowno1 = 0 To selmaxrow1
                        If Trim(textbox(0).Text) = Trim(seldt1.Rows(rowno1)(0)) Then
                            foundflag = True
                            rowIndex = rowno1
                            Exit For
                        End If
                    Next rowno1
                    If foundflag = False Then
                        texterr = True
                        textleave = False
                        MsgBox("備註編號: " & textbox(0).Text & " 不存在")
                    End If
                End If

                status.Text = ""
        End Select

    End Sub

    ''' <summary>
    ''' Forwards to TextChanged only when the field was marked finished, so leaving after Enter or
    ''' after a passed validation reads the record.
    ''' </summary>
    Sub TextBox_LostFocus()
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic & "textbox_lostfocus-" & texti & " | "
        End If
        If textleave Then
            TextBox_TextChanged()
        End If
    End Sub

    ''' <summary>
    ''' Reads the record once per finished edit of the code field; textleave is cleared before
    ''' read_rec, so the text changes that read_rec makes do not recurse into another read.
    ''' </summary>
    Sub TextBox_TextChanged()
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic & "textbox_textchnged-" & texti & " | "
        End If
        If textleave Then
            textleave = False
            Select Case texti
                Case 0
                    If texterr = False Then
                        read_rec()
                        ' read_rec assigns TextBox1, whose handler sets texti to 1, so texti is
                        ' put back to 0 for the code field.
                        texti = 0
                    End If
            End Select
        End If
    End Sub


    Sub ComboBox_DropDown()
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic & "combobox_dropdown-" & texti & " | "
        End If
        ChoiceKey = True
    End Sub

    ''' <summary>
    ''' Rebuilds the combo list from a fresh query each time the combo gains focus. Each item is the
    ''' code formatted with "L10", followed by a space and the content from column 3 formatted with
    ''' "L40" when that column is not null.
    ''' </summary>
    Sub ComboBox_GotFocus()
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic & "combobox_gotfocus-" & texti & " | "
        End If
        Dim rowno As Integer
        Dim upstring As String
        Dim upfldname As String
        Select Case texti
            Case 0

                opensqldbase(selsqlstr1, seldt1, seldbopenrst1)
                selmaxrow1 = seldt1.Rows.Count - 1
                Combobox(texti).Items.Clear()
                For rowno = 0 To selmaxrow1
                    upstring = FormatString(seldt1.Rows(rowno)(0), "L10")
                    If IsDBNull(seldt1.Rows(rowno)(3)) = False Then
                        upfldname = seldt1.Rows(rowno)(3)
                        upfldname = FormatString(upfldname, "L40")
                        upstring = upstring & " " & upfldname
                    End If
                    Combobox(texti).Items.Add(upstring)
                Next rowno
                ChoiceKey = False
        End Select
    End Sub

    ''' <summary>
    ''' Arrow and page keys mark browsing, which suppresses the auto-tab in SelectedIndexChanged;
    ''' Escape drops the pending choice and clears the selection.
    ''' </summary>
    Sub ComboBox_KeyDown(ByVal keypress2 As String)
        If testPgmLogicOn Then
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
            Combobox(texti).Text = ""
            Combobox(texti).SelectedIndex = -1
        End If

    End Sub
    ''' <summary>
    ''' Enter marks a choice as pending; entertotab gets the key by reference, and the caller
    ''' suppresses the character when it comes back as 0.
    ''' </summary>
    Sub ComboBox_KeyPress(ByRef Keyascii As Short)
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic & "combobox_keypressn-" & texti & " | "
        End If

        If Keyascii = Keys.Enter Then

            ChoiceKey = True

        End If
        entertotab(Keyascii)
    End Sub
    ''' <summary>
    ''' Commits a pending combo choice when focus leaves. With no selection and empty text, the
    ''' textbox returns; with no selection but typed text, focus goes back to the combo. Otherwise
    ''' the code is taken from the selected item, looked up in the refreshed cache to set rowIndex,
    ''' read through TextChanged, and the textbox is shown again. When ChoiceKey is False, the
    ''' controls stay as they are.
    ''' </summary>
    Sub ComboBox_Leave()
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic & "combobox_leave-" & texti & " | "
        End If
        Dim foundflag As Boolean
        Dim choicestr As String
        Dim rowno As Integer
        Select Case texti
            Case 0


                opensqldbase(selsqlstr1, seldt1, seldbopenrst1)
                selmaxrow1 = seldt1.Rows.Count - 1

                If ChoiceKey = True Then
                    If Combobox(texti).SelectedIndex = -1 Then
                        If Combobox(texti).Text = "" Then
                            textbox(texti).Visible = True
                            Combobox(texti).Visible = False
                            Exit Sub
                        Else
                            Combobox(texti).Focus()
                            Exit Sub

                        End If
                    End If

                    choicestr = Combobox(texti).Items(Combobox(texti).SelectedIndex)
                    ' Keeps the first 10 characters, the part built with the "L10" format in
                    ' ComboBox_GotFocus; Trim then removes any padding.
                    choicestr = choicestr.Substring(0, 10)

                    textleave = False
                    textbox(texti).Text = Trim(choicestr)
                    foundflag = False
                    For rowno = 0 To selmaxrow1
                        If Trim(textbox(texti).Text) = Trim(seldt1.Rows(rowno)(0)) Then
                            foundflag = True
                            rowIndex = rowno
                            Exit For
                        End If
                    Next rowno
                    If foundflag = True Then
                        textleave = True
                        TextBox_TextChanged()
                        foundflag = False
                    End If

                    textbox(texti).Visible = True
                    Combobox(texti).Visible = False
                End If
        End Select
        ChoiceKey = False
        status.Text = ""

    End Sub
    ''' <summary>
    ''' Choosing an item by mouse or Enter sends Tab, so focus leaves and ComboBox_Leave commits the
    ''' choice; browsing with the arrow or page keys does not.
    ''' </summary>
    Sub ComboBox_SelectedIndexChanged()
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic & "combobox_selectedindexchanged-" & texti & " | "
        End If
        If ChoiceKey = True And UpDownkey = False Then
            SendKeys.Send("{Tab}")
        End If
        UpDownkey = False
    End Sub
    Sub ComboBox_TextChanged()
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic & "combobox_textchanged-" & texti & " | "
        End If
        ChoiceKey = True
    End Sub
    ''' <summary>
    ''' Each per-control handler below sets texti to its control's index and delegates to the shared
    ''' routine, so a new field needs its own set of handlers wired the same way.
    ''' </summary>
    Private Sub TExtBox0_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox0.DoubleClick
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

    ''' <summary>
    ''' The typed character's code goes to the shared handler by reference, and a 0 coming back
    ''' suppresses the character.
    ''' </summary>
    Private Sub TextBox0_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox0.KeyPress
        texti = 0
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        TextBox_KeyPress(keyascii)
        If keyascii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' When validation fails, focus stays in the field through Cancel, and the whole text is
    ''' selected for retyping.
    ''' </summary>
    Private Sub TextBox0_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox0.Validating
        texti = 0
        TextBox_Validating(texterr)
        If texterr = True Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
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
    Private Sub TextBox1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.DoubleClick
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
        texti = 1
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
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
            textbox(texti).Select(0, textbox(texti).Text.Length)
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

    Private Sub ComboBox0_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox0.DropDown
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
        texti = 0
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        ComboBox_KeyPress(keyascii)
        If keyascii = 0 Then
            e.Handled = True
        End If

    End Sub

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
