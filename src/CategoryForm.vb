''' <summary>
''' Edits the category table one row at a time: box 0 holds the key (column 0) and box 1 holds
''' column 3, while columns 1 and 2 receive a change stamp and user on each save. On load, and again
''' after an insert or delete and whenever the lookup combo gets focus or is left, every row is
''' cached in seldt1, ordered by code; the up/down buttons walk that cache and key validation checks
''' against it. Every control event handler only stores its slot number in texti and calls a shared
''' handler, so the shared handlers read texti to tell which control fired. A record is loaded by
''' read_rec when box 0 is left after Enter or a passed validation. Save and delete act on whatever
''' key is in box 0, and newflag decides whether save inserts or updates.
''' </summary>
Public Class CategoryForm
    ''' <summary>
    ''' One-shot trigger. Enter or a passed validation sets it, and TextBox_TextChanged loads the
    ''' record only while it is True. Code clears it before it writes into box 0 itself, so that
    ''' write does not start another load.
    ''' </summary>
    Private textleave As Boolean
    ''' <summary>
    ''' Slot index of the control whose event is running. Each wrapper handler sets it before
    ''' calling the shared handler, and read_rec can leave it at 1, so it is reset after loading.
    ''' </summary>
    Private texti As Integer
    ''' <summary>
    ''' Set by TextBox_Validating through ByRef. While True, the focus change is cancelled and
    ''' TextBox_TextChanged will not load a record.
    ''' </summary>
    Private texterr As Boolean
    ''' <summary>
    ''' Marks that the user has picked or typed something in the lookup combo. Drop-down, Enter and
    ''' typing set it; filling the list, Escape and ComboBox_Leave clear it.
    ''' </summary>
    Private ChoiceKey As Boolean
    ''' <summary>
    ''' Set by arrow and page keys so that ComboBox_SelectedIndexChanged does not tab away while the
    ''' user scrolls the list. Each change event clears it.
    ''' </summary>
    Private UpDownkey As Boolean
    ''' <summary>
    ''' Position of the shown record in seldt1; -1 means none, so the next Down lands on row 0.
    ''' </summary>
    Private rowIndex As Integer
    ''' <summary>
    ''' True from New until a save succeeds. While set, save inserts a row and key validation
    ''' requires the code to be unused rather than existing.
    ''' </summary>
    Private newflag As Boolean
    ''' <summary>
    ''' Key of the record last loaded or saved. An update is refused if box 0 no longer matches it.
    ''' </summary>
    Private Sortkey As String
    ''' <summary>
    ''' Index into DictItem for this table. It is set on load and read for per-column defaults, type
    ''' codes and masks.
    ''' </summary>
    Private tableno1 As Integer
    ''' <summary>
    ''' Maps a display slot to a column index in the category row; -1 marks a slot with no column.
    ''' db_init maps slot 0 to column 0 and slot 1 to column 3.
    ''' </summary>
    Private tableno1FldNo(50) As Integer
    ''' <summary>
    ''' Highest slot index in use. Loops run 0..this value for all slots, or 1..this value to skip
    ''' the key.
    ''' </summary>
    Private tableno1DispfldMax As Integer
    Private selsqlstr1 As String
    ''' <summary>
    ''' Cache of every category row, ordered by code. selmaxrow1 is its last index, so an empty
    ''' table gives -1 and the 0..selmaxrow1 loops do not run.
    ''' </summary>
    Private seldt1 As New DataTable
    Private seldbopenrst1 As Integer = 0
    Private selmaxrow1 As Integer
    ''' <summary>
    ''' Slot-indexed control arrays, filled by db_init so the shared handlers can address a control
    ''' by texti.
    ''' </summary>
    Private textbox(50) As TextBox
    Private ComboBox(50) As ComboBox
    ''' <summary>
    ''' Loads the cache, lays out and wires the form, then shows empty defaults with no current row.
    ''' </summary>
    Private Sub CategoryForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic + "from_load" + " | "
        End If
        ' Set before form_init, because new_rec and read_rec look up DictItem(tableno1).
        tableno1 = 2
        seldt1.Clear()
        selsqlstr1 = "SELECT * FROM category order by category_code "
        opensqldbase(selsqlstr1, seldt1, seldbopenrst1)
        selmaxrow1 = seldt1.Rows.Count - 1
        ' Must run before the enquiry loop, since form_init calls db_init, which fills the textbox
        ' array that loop uses.
        form_init()
        ' In enquiry mode, only slots 1 and up become read-only; box 0 stays editable so a code
        ' can still be typed and looked up.
        If enquiry Then
            Dim scount As Integer
            For scount = 1 To tableno1DispfldMax
                textbox(scount).ReadOnly = True
            Next scount
        End If
        new_rec()
        rowIndex = -1
    End Sub
    Private Sub CategoryForm_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic + "from_close" + " | "
        End If
        ' When mainmenu is 2, closing this form opens a fresh mainfrm2 menu.
        If mainmenu = 2 Then
            Dim frmform0 As New mainfrm2
            frmform0.Show()
        End If
    End Sub
    ''' <summary>
    ''' Binds the slot arrays to the designer controls and sets the slot-to-column map used by
    ''' new_rec, read_rec and save.
    ''' </summary>
    Private Sub db_init()
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic + "db_init" + " | "
        End If

        tableno1FldNo(0) = 0
        tableno1FldNo(1) = 3
        tableno1DispfldMax = 1

        textbox(0) = Me.TextBox0
        textbox(1) = Me.TextBox1

        ' ComboBox0 sits over box 0 as a lookup list; TextBox_DoubleClick and ComboBox_Leave swap
        ' their visibility.
        ComboBox(0) = ComboBox0

    End Sub
    ''' <summary>
    ''' Builds the title from the company, database and shop globals, maximises the form, positions
    ''' the controls and calls db_init.
    ''' </summary>
    Private Sub form_init()
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic + "from_init" + " | "
        End If
        Me.Text = coname1 + " , " + DbaseName + " - " + Me.Text
        If enquiry Then
            Me.Text = Me.Text + "-查詢"
        End If
        Me.Text = Me.Text + "  - " & shoptext
        Me.Location = New Point(20, 20)
        Me.WindowState = FormWindowState.Maximized

        ' Controls are placed by offsets from the bottom and right edges. CategoryForm_SizeChanged
        ' repeats the same numbers, so a change here must be mirrored there.
        Me.status.Top = Me.Height - 60
        Me.status.Left = 0
        Me.status.Width = Me.Width

        Me.new_butt.Top = Me.Height - 120
        Me.new_butt.Left = 50
        Me.save_butt.Top = Me.Height - 120
        Me.save_butt.Left = 200
        Me.del_butt.Top = Me.Height - 120
        Me.del_butt.Left = 350
        Me.exit_butt.Top = Me.Height - 120
        Me.exit_butt.Left = 500

        Me.up_butt.Top = Me.Height - 170
        Me.up_butt.Left = Me.Width - 130
        Me.down_butt.Top = Me.Height - 120
        Me.down_butt.Left = Me.Width - 130

        Me.Label80.Top = 30
        Me.Label80.Left = Me.Width - 250
        Me.Label81.Top = 50
        Me.Label81.Left = Me.Width - 250

        ' Called here, so the textbox and ComboBox arrays exist only after form_init, which the
        ' load handler relies on.
        db_init()
        Me.Label0.Text = "種類編號 : "
        Me.Label1.Text = "種類內容 : "
        textbox(0).BackColor = Color.Azure
        ComboBox(0).BackColor = Color.Azure

    End Sub

    ''' <summary>
    ''' Re-applies the same edge offsets as form_init so the status bar, buttons and labels follow
    ''' the form when it is resized.
    ''' </summary>
    Private Sub CategoryForm_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic + "from_sizechanged" + " | "
        End If

        Me.status.Top = Me.Height - 60
        Me.status.Left = 0
        Me.status.Width = Me.Width

        Me.new_butt.Top = Me.Height - 120
        Me.new_butt.Left = 50
        Me.save_butt.Top = Me.Height - 120
        Me.save_butt.Left = 200
        Me.del_butt.Top = Me.Height - 120
        Me.del_butt.Left = 350
        Me.exit_butt.Top = Me.Height - 120
        Me.exit_butt.Left = 500

        Me.up_butt.Top = Me.Height - 170
        Me.up_butt.Left = Me.Width - 130
        Me.down_butt.Top = Me.Height - 120
        Me.down_butt.Left = Me.Width - 130

        Me.Label80.Top = 30
        Me.Label80.Left = Me.Width - 250
        Me.Label81.Top = 50
        Me.Label81.Left = Me.Width - 250

    End Sub
    ''' <summary>
    ''' Resets every slot, including the key box, to its dictionary default or to empty, and clears
    ''' the change-date and user labels.
    ''' </summary>
    Private Sub new_rec()
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic + "new_rec" + " | "
        End If

        Dim scount As Integer
        For scount = 0 To tableno1DispfldMax
            ' Kept False for each write so the TextChanged event fired by the assignment does not
            ' call read_rec.
            textleave = False
            ' A slot mapped to -1 has no column and therefore no default, so it is just emptied.
            If tableno1FldNo(scount) = -1 Then
                textbox(scount).Text = ""
            Else
                If DictItem(tableno1).DfldDefVal(tableno1FldNo(scount)) = "" Then
                    textbox(scount).Text = ""
                Else
                    textbox(scount).Text = DictItem(tableno1).DfldDefVal(tableno1FldNo(scount))
                End If
            End If
        Next scount

        Me.Label80.Text = ""
        Me.Label81.Text = ""

    End Sub
    ''' <summary>
    ''' Queries the row whose code is in box 0 and copies its columns into the slots, formatted by
    ''' the column type code in DictItem.
    ''' </summary>
    Private Sub read_rec()
        Dim i As Integer
        Dim j As String
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic + "read_rec" + " | "
        End If
        Dim selsqlstr As String
        Dim seldt As New DataTable
        Dim selrow As DataRow
        Dim seldbopenrst As Integer
        Dim scount As Integer
        Dim scount2 As Integer
        Dim tempdate As Date
        Dim tempstr As String
        Dim dfldtype1 As String
        seldbopenrst = 0
        seldt.Clear()
        ' Backslashes and single quotes in the code are doubled before being placed inside the
        ' quoted literal.
        selsqlstr = "SELECT * FROM category where category_code = '" _
                    & textbox(0).Text.Replace("\", "\\").Replace("'", "''") _
                    & "' order by category_code "
        opensqldbase(selsqlstr, seldt, seldbopenrst)
        ' A zero result leaves the form as it is; only the Else branch touches the controls.
        If seldbopenrst = 0 Then
        Else
            ' Delete stays disabled while the row is being copied in, and is re-enabled at the
            ' end.
            Me.del_butt.Enabled = False
            textleave = False
            ' Clears every slot first, so a column the type switch below does not handle keeps its
            ' default instead of the previous record's value.
            new_rec()
            If IsDBNull(seldt.Rows(0).Item(0)) = False Then
                Sortkey = seldt.Rows(0).Item(0)
            End If

            ' Columns 1 and 2 hold the change stamp and user written by save; they are shown in
            ' the labels, not in a slot.
            If IsDBNull(seldt.Rows(0).Item(1)) = False Then
                Me.Label80.Text = "更改日期: " & seldt.Rows(0).Item(1)
            End If
            If IsDBNull(seldt.Rows(0).Item(2)) = False Then
                Me.Label81.Text = "更改者: " & seldt.Rows(0).Item(2)
            End If

            For scount = 0 To tableno1DispfldMax
                ' Slot 0 is written with textleave False so that writing the key does not re-enter
                ' read_rec. Slot 1 is written with it True; that fires TextBox1_TextChanged, which
                ' sets texti to 1 and clears textleave.
                If scount <> 0 Then
                    textleave = True
                End If

                If tableno1FldNo(scount) = -1 Then
                Else
                    If IsDBNull(seldt.Rows(0).Item(tableno1FldNo(scount))) = False Then
                        ' Type codes: "t" copies the value as is, "n" and "i" apply DfldMask when
                        ' one is set, and "d" goes through Formatdate2. Any other code leaves the
                        ' new_rec value.
                        dfldtype1 = DictItem(tableno1).DfldType1(tableno1FldNo(scount))
                        If dfldtype1 = "t" Then
                            textbox(scount).Text = seldt.Rows(0).Item(tableno1FldNo(scount))
                        Else
                            If dfldtype1 = "n" Or dfldtype1 = "i" Then
                                If DictItem(tableno1).DfldMask(tableno1FldNo(scount)) <> "" Then
                                    textbox(scount).Text = Format(seldt.Rows(0).Item(tableno1FldNo(scount)), _
                                                  DictItem(tableno1).DfldMask(tableno1FldNo(scount)))
                                Else
                                    textbox(scount).Text = seldt.Rows(0).Item(tableno1FldNo(scount))
                                End If
                            Else
                                If dfldtype1 = "d" Then
                                    tempstr = Formatdate2(CDate(seldt.Rows(0).Item(tableno1FldNo(scount))))
                                    textbox(scount).Text = tempstr
                                End If
                            End If
                        End If
                    Else
                        ' A null numeric column shows as "0", and a null of any other type shows
                        ' as empty.
                        dfldtype1 = DictItem(tableno1).DfldType1(tableno1FldNo(scount))
                        If dfldtype1 = "n" Or dfldtype1 = "i" Then
                            textbox(scount).Text = CStr(0)
                        Else
                            textbox(scount).Text = ""
                        End If
                    End If
                End If
            Next scount
            Me.new_butt.Enabled = True

            Me.save_butt.Enabled = True
            Me.del_butt.Enabled = True
            ' Enquiry mode loads the record but turns New, Save and Delete off again.
            If enquiry Then
                Me.new_butt.Enabled = False
                Me.save_butt.Enabled = False
                Me.del_butt.Enabled = False
            End If

        End If
    End Sub
    ''' <summary>
    ''' Starts a new entry: clears the slots, drops the current row position and turns on uniqueness
    ''' checking for box 0.
    ''' </summary>
    Private Sub new_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles new_butt.Click
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic + "new_butt_click" + " | "
        End If
        Me.status.Text = ""
        Me.new_butt.Enabled = False
        Me.del_butt.Enabled = False
        Me.save_butt.Enabled = True
        Me.up_butt.Enabled = True
        Me.down_butt.Enabled = True
        newflag = True
        new_rec()
        rowIndex = -1

        Me.textbox(0).Focus()
    End Sub

    ''' <summary>
    ''' Inserts or updates the row keyed by box 0, stamping column 1 with date and time and column 2
    ''' with userstatus.
    ''' </summary>
    Private Sub save_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles save_butt.Click
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic + "save_butt_click" + " | "
        End If
        Dim selsqlstr As String
        Dim seldt As New DataTable
        Dim selrow As DataRow
        Dim seldbopenrst As Integer
        Dim savedbopenrst As Integer
        Dim errcount As Integer
        Dim scount As Integer
        Dim scount2 As Integer
        Dim i As Integer
        Dim j As String
        Dim tempstr As String
        Dim dfldtype1 As String
        seldbopenrst = 0
        ' Starts at 1, so the success message and newflag reset below happen only if savesqldbase
        ' sets it to 0.
        savedbopenrst = 1

        ' With debugon, errors propagate to the caller; otherwise they go to err1, which retries,
        ' logs or skips.
        If debugon Then
            On Error GoTo 0
        Else
            On Error GoTo err1
        End If

        ' The existing row, if any, is fetched into seldt so that an update changes it in place.
        seldt.Clear()
        selsqlstr = "SELECT * FROM category where category_code = '" _
                    & textbox(0).Text.Replace("\", "\\").Replace("'", "''") _
                    & "' order by category_code "
        opensqldbase(selsqlstr, seldt, seldbopenrst)
        Me.status.Text = ""
        ' tempdate and temptime are not declared in this method; they are set here and combined
        ' into the column 1 stamp, e.g. "date, time".
        tempdate = todate1
        temptime = Now
        FormatTime(temptime)
        ' A blank or all-space code is refused before anything is written.
        If Trim(textbox(0).Text) = "" Then
            MsgBox("種類編號: " & textbox(0).Text & " 不可儲存")
            GoTo exit1
        Else
            ' For a new entry, any fetched row is discarded and a single fresh row holding only
            ' the key is added, so Rows(0) below is that row.
            If newflag Then
                seldt.Clear()
                selrow = seldt.NewRow
                selrow(0) = textbox(0).Text
                seldt.Rows.Add(selrow)
                Sortkey = textbox(0).Text
            Else
                ' An existing record cannot be renamed: if the key was edited after loading, the
                ' save is refused.
                If Sortkey <> textbox(0).Text Then
                    MsgBox("種類編號: " & Sortkey & " 不可更改")
                    GoTo exit1
                Else
                    seldt.Rows(0).Item(0) = textbox(0).Text
                End If
            End If

            seldt.Rows(0).Item(1) = CStr(tempdate) & ", " & CStr(temptime)
            seldt.Rows(0).Item(2) = userstatus

            ' Starts at slot 1 because the key was already placed in column 0 above.
            For scount = 1 To tableno1DispfldMax
                If tableno1FldNo(scount) = -1 Then
                Else
                    If IsDBNull(textbox(scount).Text) = False Then
                        dfldtype1 = DictItem(tableno1).DfldType1(tableno1FldNo(scount))
                        Select Case dfldtype1
                            Case "t"
                                seldt.Rows(0).Item(tableno1FldNo(scount)) = textbox(scount).Text
                            ' An empty numeric box is stored as 0, and an empty date box as an
                            ' empty string.
                            Case "n", "i"
                                If textbox(scount).Text <> "" Then
                                    seldt.Rows(0).Item(tableno1FldNo(scount)) = textbox(scount).Text
                                Else
                                    seldt.Rows(0).Item(tableno1FldNo(scount)) = 0
                                End If
                            Case "d"
                                If textbox(scount).Text <> "" Then
                                    seldt.Rows(0).Item(tableno1FldNo(scount)) = textbox(scount).Text
                                Else
                                    seldt.Rows(0).Item(tableno1FldNo(scount)) = ""
                                End If
                        End Select
                    Else
                        dfldtype1 = DictItem(tableno1).DfldType1(tableno1FldNo(scount))
                        Select Case dfldtype1
                            Case "n", "i"
                                seldt.Rows(0).Item(tableno1FldNo(scount)) = 0
                            Case Else
                                seldt.Rows(0).Item(tableno1FldNo(scount)) = DBNull.Value
                        End Select
                    End If
                End If
            Next scount
            ' The select string is rebuilt from box 0 and handed to savesqldbase together with the
            ' filled table.
            selsqlstr = "SELECT * FROM category where category_code = '" _
                     & textbox(0).Text.Replace("\", "\\").Replace("'", "''") & "' order by category_code "
            savesqldbase(selsqlstr, seldt, savedbopenrst)
            ' Only an insert reloads the cache, so navigation and the duplicate check see the new
            ' code.
            If newflag Then 'add new record to seldt1
                opensqldbase(selsqlstr1, seldt1, seldbopenrst1)
                selmaxrow1 = seldt1.Rows.Count - 1
            End If
        End If

        ' On success, the saved key becomes Sortkey and later saves become updates.
        If savedbopenrst = 0 Then
            Me.status.Text = "種類編號: " & textbox(0).Text & " 已經儲存"
            Sortkey = TextBox0.Text
            newflag = False
        End If
' Every exit path re-enables New. A refused save keeps newflag, so the key box is still validated
' as a new code.
exit1:
        Me.new_butt.Enabled = True
        Exit Sub
' The first error beeps, waits 200 ms and retries the same statement. With errcount at 2 the
' numbers below are checked: errors 75 and 52 reset the counter to 0, log, warn and retry again,
' and any other error is logged, shown and skipped.
err1:
        Beep()
        errcount = errcount + 1
        Sleep(200)
        If errcount <= 1 Then
            Resume
        End If
        If Err.Number = 75 Or Err.Number = 52 Then
            errcount = 0
            writeerrlog(Me.Name, CStr(Err.Number) + " " + ErrorToString(Err.Number) + textbox(0).Text & "-save-")
            MsgBox(CStr(Err.Number) + " " + ErrorToString(Err.Number) & textbox(0).Text & "-" + vbLf + "檔案更新中,請稍候!!!", MsgBoxStyle.Critical)
            Resume
        End If
        writeerrlog(Me.Name, CStr(Err.Number) + " " + ErrorToString(Err.Number) + textbox(0).Text & "-save-")
        MsgBox(CStr(Err.Number) + " " + ErrorToString(Err.Number) + textbox(0).Text + "-")
        Resume Next
    End Sub

    ''' <summary>
    ''' Deletes the row with the code in box 0 using a parameterised command, then clears the form
    ''' and reloads the cache.
    ''' </summary>
    Private Sub del_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles del_butt.Click
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic + "del_butt_click" + " | "
        End If
        Dim delcom As MySql.Data.MySqlClient.MySqlCommand
        Dim delsql As MySql.Data.MySqlClient.MySqlDataAdapter
        Dim delcn As MySql.Data.MySqlClient.MySqlConnection
        Dim delsqlstr As String
        Dim delok As Integer
        Dim delindex As Integer
        Dim delname As String
        Dim i As Integer
        Dim j As String
        Me.status.Text = ""
        ' The code is captured before new_rec clears box 0, so the status message can still name
        ' it.
        delname = textbox(0).Text

        delcn = New MySql.Data.MySqlClient.MySqlConnection(mysqlconnstring)

        delsqlstr = "delete from category where category_code = @category_code "

        delcom = New MySql.Data.MySqlClient.MySqlCommand(delsqlstr, delcn)
        delcom.Parameters.AddWithValue("@category_code", textbox(0).Text)
        ' On an exception the error is logged and shown and the form is left unchanged; the
        ' Finally block still closes the connection.
        Try
            delcom.Connection.Open()
            delok = delcom.ExecuteNonQuery()
        Catch ex As Exception
            writeerrlog(Me.Name, ex.Message & " " & textbox(0).Text & "-del-")
            MsgBox(ex.Message & " " & textbox(0).Text & "-")
            Exit Sub
        Finally
            delcn.Close()
        End Try

        ' The form is reset even when no row matched the code.
        Me.new_butt.Enabled = True
        Me.save_butt.Enabled = False
        Me.del_butt.Enabled = False

        new_rec()
        rowIndex = -1
        Me.textbox(0).Focus()

        ' The cache is reloaded and success reported only when at least one row was removed.
        If delok > 0 Then
            opensqldbase(selsqlstr1, seldt1, seldbopenrst1)
            selmaxrow1 = seldt1.Rows.Count - 1
            Me.status.Text = "種類編號: " & delname & " 已經刪除"
        End If
    End Sub

    Private Sub exit_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles exit_butt.Click
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic + "exit_butt_click" + " | "
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Moves to the previous cached row and loads it, stopping at row 0. From -1 it goes to -2,
    ''' which is clamped to 0, so Up with no current row shows the first code.
    ''' </summary>
    Private Sub up_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles up_butt.Click
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic + "up_butt_clock" + " | "
        End If
        ' With an empty cache there is no row 0 to read.
        If seldt1.Rows.Count = 0 Then
            Exit Sub
        End If
        rowIndex = rowIndex - 1
        If rowIndex < 0 Then
            rowIndex = 0
        End If
        ' Cleared so that writing box 0 does not load through TextChanged; read_rec is called
        ' directly instead.
        textleave = False
        textbox(0).Text = seldt1.Rows(rowIndex).Item(0)
        read_rec()
        newflag = False
        Me.status.Text = ""
        Me.textbox(0).Focus()
    End Sub

    ''' <summary>
    ''' Moves to the next cached row and loads it, stopping at the last one.
    ''' </summary>
    Private Sub down_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles down_butt.Click
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic + "down_butt_click" + " | "
        End If
        If seldt1.Rows.Count = 0 Then
            Exit Sub
        End If
        ' With no current row, Down shows row 0 rather than row 1.
        If rowIndex < 0 Then
            rowIndex = 0
        Else
            rowIndex = rowIndex + 1
        End If
        ' Clamps to the last index. With 3 rows, selmaxrow1 is 2, so Down at row 2 reloads row 2.
        If rowIndex >= selmaxrow1 Then
            rowIndex = selmaxrow1
        End If
        textleave = False
        textbox(0).Text = seldt1.Rows(rowIndex).Item(0)
        read_rec()
        newflag = False
        Me.status.Text = ""
        Me.textbox(0).Focus()

    End Sub
    ''' <summary>
    ''' Double-clicking box 0 of an existing record swaps it for the lookup combo and moves its text
    ''' there; new entries keep the plain box.
    ''' </summary>
    Private Sub TextBox_DoubleClick()
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic + "textbox_boubleclick-" + CStr(texti) + " | "
        End If
        Select Case texti
            Case 0
                If newflag = False Then
                    Me.ComboBox(texti).Text = textbox(texti).Text
                    textbox(texti).Text = ""

                    Me.ComboBox(texti).Visible = True
                    Me.textbox(texti).Visible = False
                End If
            Case Else
        End Select
    End Sub
    ''' <summary>
    ''' Entering a box cancels any pending load, so only Enter or a passed validation arms it again.
    ''' </summary>
    Private Sub TextBox_GotFocus()
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic + "textbox_gotfocus-" + CStr(texti) + " | "
        End If
        textleave = False

        Me.status.Text = ""
    End Sub
    Private Sub TextBox_KeyDown(ByRef keypress2 As String)
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic + "textbox_keydown-" + CStr(texti) + " | "
        End If

        ' The key name, such as "Up" or "Return", is passed ByRef to keypress1s.
        keypress1s(keypress2)
    End Sub
    Private Sub TextBox_KeyPress(ByRef keyascii As Short)
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic + "textbox_keypress-" + CStr(texti) + " | "
        End If
        ' Enter arms the load that runs when box 0 loses focus or its text changes.
        If keyascii = 13 Then
            textleave = True
        End If

    End Sub

    ''' <summary>
    ''' Checks the code in box 0 against the cache: an existing record requires a known code, and a
    ''' new entry requires an unused one. Other slots always pass.
    ''' </summary>
    Private Sub TextBox_Validating(ByRef texterr As Boolean)
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic + "textbox_validating-" + CStr(texti) + " | "
        End If
        ' Arms the load before checking; each failure disarms it again.
        texterr = False
        textleave = True
        Dim rtncd As Boolean
        Dim scount As Integer
        Dim seekkey As String
        Dim smallrow As Integer
        Dim maxrow As Integer
        Select Case texti
            Case 0
                ' An empty key passes, so the user can leave box 0 blank.
                If Me.textbox(0).Text = "" Then
                    Exit Select
                End If
                If textbox(0).Text.IndexOf(" ") >= 0 Then
                    texterr = True
                    textleave = False
                    MsgBox("種類編號: " & textbox(0).Text & " 不能有空白存在")
                    Exit Select
                End If
                ' Codes are stored uppercase. If this changes the text, TextBox0_TextChanged fires
                ' now with textleave True and texterr False, so read_rec runs before the checks
                ' below.
                textbox(texti).Text = StrConv(textbox(texti).Text, VbStrConv.Uppercase, 0)
                ' A new entry must not match any cached code after trimming. Because the check
                ' uses seldt1, it reflects the last reload rather than a fresh query.
                If newflag = True Then
                    For scount = 0 To selmaxrow1
                        If Trim(textbox(0).Text) = Trim(seldt1.Rows(scount).Item(0)) Then
                            texterr = True
                            textleave = False
                            MsgBox("種類編號: " & textbox(0).Text & " 已經存在")
                            Exit For
                        End If
                    Next scount
                Else
                    ' An existing record must match a cached code. Finding it also moves rowIndex,
                    ' so Up/Down continue from that row.
                    seekkey = textbox(0).Text
                    seekkey = seekkey.Replace(" ", "")
                    For scount = 0 To selmaxrow1
                        If Trim(textbox(0).Text) = Trim(seldt1.Rows(scount).Item(0)) Then
                            rtncd = True
                            rowIndex = scount
                            Exit For
                        End If
                    Next scount
                    If rtncd = False Then
                        texterr = True
                        textleave = False
                        MsgBox("種類編號: " & textbox(0).Text & " 不存在")
                    End If
                End If
                Me.status.Text = ""
            Case Else
        End Select
    End Sub
    Private Sub TextBox_LostFocus()
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic + "textbox_lostfocus-" + CStr(texti) + " | "
        End If
        ' Leaving the box loads the record only if Enter or validation armed textleave and nothing
        ' disarmed it.
        If textleave Then TextBox_TextChanged()
    End Sub
    ''' <summary>
    ''' Loads the record for box 0 once per arming: textleave is cleared before read_rec, so the key
    ''' write inside read_rec does not recurse.
    ''' </summary>
    Private Sub TextBox_TextChanged()
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic + "textbox_textchnged-" + CStr(texti) + " | "
        End If

        If textleave Then
            textleave = False
            Select Case texti
                Case 0
                    ' A failed validation leaves texterr True, which blocks the load.
                    If texterr = False Then
                        read_rec()
                        ' read_rec's write into slot 1 sets texti to 1, so slot 0 is restored
                        ' here.
                        texti = 0
                    End If
                Case Else
            End Select

        End If
    End Sub
    Private Sub ComboBox_DropDown()
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic + "combobox_dropdown-" + CStr(texti) + " | "
        End If
        ChoiceKey = True
    End Sub

    ''' <summary>
    ''' Reloads the cache and fills the combo with one item per code: the code via FormatString
    ''' "L10", then a space and column 3 via "L40" when column 3 is not null.
    ''' </summary>
    Private Sub ComboBox_GotFocus()
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic + "combobox_gotfocus-" + CStr(texti) + " | "
        End If
        Dim scount As Integer
        Dim choicestr As String
        Dim choicestr2 As String

        Select Case texti
            Case 0
                opensqldbase(selsqlstr1, seldt1, seldbopenrst1)
                selmaxrow1 = seldt1.Rows.Count - 1
                ComboBox(texti).Items.Clear()
                For scount = 0 To selmaxrow1
                    ' ComboBox_Leave takes the first 10 characters of an item as the code, so this
                    ' width and that Substring length must agree.
                    choicestr = FormatString(seldt1.Rows(scount).Item(0), "L10")
                    If IsDBNull(seldt1.Rows(scount).Item(3)) = False Then
                        choicestr2 = seldt1.Rows(scount).Item(3)
                        choicestr2 = FormatString(choicestr2, "L40")
                        choicestr = choicestr + Space(1) + choicestr2
                    End If
                    ComboBox(texti).Items.Add(choicestr)
                Next scount
                ' Filling the list can raise TextChanged, which sets ChoiceKey; it is cleared here
                ' so an untouched combo is not treated as a choice.
                ChoiceKey = False
            Case Else
        End Select
    End Sub
    Private Sub ComboBox_KeyDown(ByVal keypress2 As String)
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic + "combobox_keydown-" + CStr(texti) + " | "
        End If
        ' Prior and Next are the key names of Page Up and Page Down.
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
        ' Escape drops the choice, so ComboBox_Leave will not copy anything back.
        If keypress2 = "Escape" Then
            ChoiceKey = False
            ComboBox(texti).Text = ""
            ComboBox(texti).SelectedIndex = -1
        End If
    End Sub

    Private Sub ComboBox_KeyPress(ByRef keyascii As Short)
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic + "combobox_keypressn-" + CStr(texti) + " | "
        End If
        ' Enter counts as a choice; entertotab then receives the key code ByRef.
        If keyascii = 13 Then
            ChoiceKey = True
        End If
        entertotab(keyascii)

    End Sub
    ''' <summary>
    ''' Copies a chosen code from the combo back into box 0, loads its record and swaps the plain
    ''' box back in. Without a choice, the combo stays shown.
    ''' </summary>
    Private Sub ComboBox_Leave()
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic + "combobox_leave-" + CStr(texti) + " | "
        End If
        Dim rtncd As Boolean
        Dim scount As Integer
        Dim choicestr As String
        Select Case texti
            Case 0
                opensqldbase(selsqlstr1, seldt1, seldbopenrst1)
                selmaxrow1 = seldt1.Rows.Count - 1
                If ChoiceKey = True Then
                    ' With nothing selected, empty text restores box 0, while typed text keeps
                    ' focus in the combo until an item is picked or the text is cleared.
                    If ComboBox(texti).SelectedIndex = -1 Then
                        If ComboBox(texti).Text = "" Then
                            Me.textbox(texti).Visible = True
                            Me.ComboBox(texti).Visible = False
                            Exit Sub
                        Else
                            ComboBox(texti).Focus()
                            Exit Sub
                        End If
                    Else
                        ' For an item such as a code padded to 10 followed by its content,
                        ' Substring(0, 10) and Trim leave just the code.
                        choicestr = ComboBox(texti).Items(ComboBox(texti).SelectedIndex)
                        choicestr = choicestr.Substring(0, 10)
                        ' The code is written with textleave False so the write itself does not
                        ' load.
                        textleave = False
                        textbox(texti).Text = Trim(choicestr)
                        rtncd = False
                        For scount = 0 To selmaxrow1
                            If Trim(textbox(texti).Text) = Trim(seldt1.Rows(scount).Item(0)) Then
                                rtncd = True
                                rowIndex = scount
                                Exit For
                            End If
                        Next scount
                        ' Only a code present in the reloaded cache is loaded. The load is forced
                        ' through TextBox_TextChanged with textleave set, and it also updates
                        ' rowIndex.
                        If rtncd Then
                            textleave = True
                            TextBox_TextChanged()
                            rtncd = False
                        End If
                        Me.textbox(texti).Visible = True
                        Me.ComboBox(texti).Visible = False
                    End If
                End If

            Case Else
        End Select

        ChoiceKey = False
        Me.status.Text = ""
    End Sub

    ''' <summary>
    ''' Once a choice has been made by mouse, Enter or typing, a change of selection sends Tab to
    ''' move on, which triggers ComboBox_Leave. Arrow and page keys suppress this for one change.
    ''' </summary>
    Private Sub ComboBox_SelectedIndexChanged()
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic + "combobox_selectedindexchanged-" + CStr(texti) + " | "
        End If
        If ChoiceKey And UpDownkey = False Then
            SendKeys.Send("{Tab}")
        End If
        UpDownkey = False
    End Sub
    Private Sub ComboBox_TextChanged()
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic + "combobox_textchanged-" + CStr(texti) + " | "
        End If
        ' Any text change in the combo counts as a choice for ComboBox_Leave and
        ' ComboBox_SelectedIndexChanged.
        ChoiceKey = True
    End Sub

    ''' <summary>
    ''' Each control handler from here on only stores its slot in texti and calls the shared handler
    ''' of the same event.
    ''' </summary>
    Private Sub TExtBox0_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox0.DoubleClick
        texti = 0
        TextBox_DoubleClick()
    End Sub
    Private Sub TextBox0_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox0.GotFocus
        texti = 0
        TextBox_GotFocus()
    End Sub

    Private Sub TextBox0_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox0.KeyDown
        texti = 0
        Dim keypress2 As String
        keypress2 = e.KeyCode.ToString
        TextBox_KeyDown(keypress2)

    End Sub
    Private Sub TextBox0_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox0.KeyPress
        texti = 0
        ' The key code is passed ByRef; if a handler sets it to 0, the key is marked handled and
        ' dropped.
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        TextBox_KeyPress(keyascii)
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' The texterr field is passed ByRef so the shared handler sets it. Cancelling keeps focus in
    ''' the box, and selecting all of its text lets the user retype the code.
    ''' </summary>
    Private Sub TextBox0_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox0.Validating
        texti = 0
        TextBox_Validating(texterr)
        If texterr Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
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

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        texti = 1
        Dim keypress2 As String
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

    ''' <summary>
    ''' Same as TextBox0_Validating; for slot 1 TextBox_Validating clears texterr, so it is never
    ''' cancelled.
    ''' </summary>
    Private Sub TextBox1_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox1.Validating
        texti = 1
        TextBox_Validating(texterr)
        If texterr Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub

    Private Sub TextBox1_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.LostFocus
        texti = 1
        TextBox_LostFocus()
    End Sub
    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        texti = 1
        TextBox_TextChanged()
    End Sub

    Private Sub ComboBox0_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox0.DropDown
        texti = 0
        ComboBox_DropDown()
    End Sub
    Private Sub ComboBox0_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox0.GotFocus
        texti = 0
        ComboBox_GotFocus()
    End Sub

    Private Sub ComboBox0_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox0.KeyDown
        texti = 0
        Dim keypress2 As String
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

    Private Sub ComboBox0_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox0.Leave
        texti = 0
        ComboBox_Leave()
    End Sub

    ''' <summary>
    ''' SelectedIndexChanged can send Tab, which moves focus on and raises ComboBox0_Leave.
    ''' </summary>
    Private Sub ComboBox0_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox0.SelectedIndexChanged
        texti = 0
        ComboBox_SelectedIndexChanged()
    End Sub
    Private Sub ComboBox0_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox0.TextChanged
        texti = 0
        ComboBox_TextChanged()
    End Sub

End Class
