''' <summary>
''' Maintains user records in the guser table of guser.dat: a code box picks a user, read_rec fills
''' the form from the matching row, and the Save and Delete buttons write that row back or remove it
''' together with the code's pgmaccess rows. Every control event goes through a short handler that
''' stores the control's index in texti and then calls a shared routine, which reads texti to know
''' which box raised the event. A record is loaded through TextBox_TextChanged only when textleave
''' has been armed by Enter, validation or a drop-down choice and texterr is clear, or directly by
''' the up and down buttons. The cached list seldt1 holds all guser rows ordered by code. It feeds
''' navigation, the duplicate and existence checks and the drop-down, and it is reread after a new
''' code is saved, after a delete that removed a row, and when the drop-down gets focus or is left.
''' newflag separates adding a code from editing one and is cleared by a completed save or by
''' up/down navigation.
''' </summary>
Public Class UserDataForm

    ''' <summary>
    ''' textleave arms TextBox_TextChanged to load a record and is cleared before most text
    ''' assignments made by code, so those do not load anything; texterr holds the result of the
    ''' last validation; ChoiceKey and UpDownKey record whether a drop-down choice was made or the
    ''' list is only being browsed; newflag is True while a new code is being entered.
    ''' </summary>
    Dim textleave, texterr, ChoiceKey, UpDownKey, newflag As Boolean
    ''' <summary>
    ''' texti is the index of the control whose event is running; tableno1FldNo maps a display slot
    ''' to a column of the guser row, with -1 meaning the slot has no column; tableno1DispfldMax is
    ''' the highest slot in use; rowIndex is the position in seldt1 of the shown record, -1 when
    ''' none.
    ''' </summary>
    Dim texti, rowIndex, tableno1, tableno1FldNo(50), tableno1DispfldMax As Integer
    ''' <summary>
    ''' Sortkey holds the code of the record last loaded or saved; save refuses to write an existing
    ''' record under any other code.
    ''' </summary>
    Dim Sortkey, seldbname1, selsqlstr1 As String
    ''' <summary>
    ''' seldt1 caches the guser rows ordered by user_code; selmaxrow1 is its last row index, so it
    ''' is -1 for an empty table and loops from 0 to it run zero times.
    ''' </summary>
    Dim seldt1 As New DataTable, seldbopenrst1 As Integer = 0, selmaxrow1 As Integer
    ''' <summary>
    ''' Indexed view of the designer text boxes so shared routines can reach a box by texti; db_init
    ''' fills slots 0 and 1.
    ''' </summary>
    Private textbox(50) As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Only slot 0 is filled, with the drop-down that can replace the code box for picking a user.
    ''' </summary>
    Private ComboBox(50) As System.Windows.Forms.ComboBox

#Region "main proc"
    Private Sub UserDataForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'UserDataForm : user definition maintenance]
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "from_load | "
        ' Selects the DictItem entry whose defaults, field types and masks describe the guser
        ' columns for new_rec, read_rec and save.
        tableno1 = 48
        seldt1.Clear()
        seldbname1 = "guser.dat"
        selsqlstr1 = "SELECT * FROM guser order by user_code "
        FillAccessTable(seldbname1, selsqlstr1, seldt1, seldbopenrst1)
        selmaxrow1 = seldt1.Rows.Count - 1
        form_init()
        ' Only slots 1 to tableno1DispfldMax become read-only in enquiry mode, so the code box
        ' stays editable for looking records up.
        If enquiry Then
            For i = 1 To tableno1DispfldMax
                textbox(i).ReadOnly = True
            Next
        End If
        ' Starting with rowIndex -1 means the first Down press shows row 0, and so does the first
        ' Up press.
        new_rec()
        rowIndex = -1

    End Sub
    Private Sub UserDataForm_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        'UserDataForm : user definition maintenance]
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "from_close | "
        ' When mainmenu is 2, a new PointOfSale.mainfrm2 is shown as this form closes; for any
        ' other value nothing is opened.
        If mainmenu = 2 Then
            Dim f As New PointOfSale.mainfrm2()
            f.Show()
        End If

    End Sub
    Private Sub db_init()
        'db_init : setup textbox]
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "db_init | "

        ' Slot 0 shows column 0, the code, and slot 1 shows column 3; read_rec and save both use
        ' this map, and save skips slot 0 because it writes the code separately.
        tableno1FldNo(0) = 0
        tableno1FldNo(1) = 3
        tableno1DispfldMax = 1
        textbox(0) = TextBox0
        textbox(1) = TextBox1
        ComboBox(0) = ComboBox0
    End Sub
    Private Sub form_init()
        'form_init : initial form]
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "from_init | "
        ' The title is built from coname1, DbaseName and the designer title, with a suffix in
        ' enquiry mode and shoptext at the end.
        Me.Text = coname1 & " , " & DbaseName & " - " & Me.Text
        If enquiry Then
            Me.Text = Me.Text & "-查詢"
        End If
        Me.Text = Me.Text & "  - " & shoptext
        Me.Location = New System.Drawing.Point(20, 20)
        Me.WindowState = FormWindowState.Maximized

        ' Controls are placed by offsets from the form size; with a height of 800 the status bar
        ' sits at 740, the four action buttons and the down button at 680, and the up button at
        ' 630.
        status.Top = Me.Height - 60 : status.Left = 0 : status.Width = Me.Width
        new_butt.Top = Me.Height - 120 : new_butt.Left = 50
        save_butt.Top = Me.Height - 120 : save_butt.Left = 200
        del_butt.Top = Me.Height - 120 : del_butt.Left = 350
        exit_butt.Top = Me.Height - 120 : exit_butt.Left = 500
        up_butt.Top = Me.Height - 170 : up_butt.Left = Me.Width - 130
        down_butt.Top = Me.Height - 120 : down_butt.Left = Me.Width - 130
        Label80.Top = 30 : Label80.Left = Me.Width - 250
        Label81.Top = 50 : Label81.Left = Me.Width - 250

        ' db_init has to run before the lines below, which reach the controls through textbox(0)
        ' and ComboBox(0).
        db_init()

        Label0.Text = "使用者編號 : "
        Label1.Text = "使用者姓名 : "

        textbox(0).BackColor = System.Drawing.Color.Azure
        ComboBox(0).BackColor = System.Drawing.Color.Azure

    End Sub

    Private Sub UserDataForm_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        'UserDataForm_sizechanged]
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "from_sizechanged | "
        ' Uses the same offsets as form_init, so the layout follows resizing; the two blocks must
        ' be changed together.
        status.Top = Me.Height - 60 : status.Left = 0 : status.Width = Me.Width
        new_butt.Top = Me.Height - 120 : new_butt.Left = 50
        save_butt.Top = Me.Height - 120 : save_butt.Left = 200
        del_butt.Top = Me.Height - 120 : del_butt.Left = 350
        exit_butt.Top = Me.Height - 120 : exit_butt.Left = 500
        up_butt.Top = Me.Height - 170 : up_butt.Left = Me.Width - 130
        down_butt.Top = Me.Height - 120 : down_butt.Left = Me.Width - 130
        Label80.Top = 30 : Label80.Left = Me.Width - 250
        Label81.Top = 50 : Label81.Left = Me.Width - 250

    End Sub

    Private Sub new_rec()
        'new_rec : set field default value]
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "new_rec | "
        Dim i As Integer
        ' Clearing textleave before each assignment keeps the TextChanged that the assignment
        ' raises from calling read_rec.
        For i = 0 To tableno1DispfldMax
            textleave = False

            ' Slots mapped to -1 are blanked; the others take the dictionary default for their
            ' column, or empty text when it has none.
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
        ' Clears the change-date and changer labels that read_rec fills, so a record without them
        ' does not show old values.
        Label80.Text = ""
        Label81.Text = ""

    End Sub
    Private Sub read_rec()
        'read_rec : read form file and display]
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "read_rec | "
        Dim seldt As New DataTable, seldbname, selsqlstr, datestr As String
        Dim seldbopenrst, i As Integer
        seldbopenrst = 0
        seldt.Clear()

        seldbname = "guser.dat"
        ' Single quotes in the code are doubled so a code containing an apostrophe stays inside
        ' the SQL string literal.
        selsqlstr = "SELECT * FROM guser where user_code = '" & textbox(0).Text.Replace("'", "''") & "' order by user_code "
        FillAccessTable(seldbname, selsqlstr, seldt, seldbopenrst)

        ' A result of 0 is treated as no matching row and leaves the form and buttons as they are;
        ' any other value makes the code below read row 0 of seldt.
        If seldbopenrst = 0 Then

        Else
            del_butt.Enabled = False
            textleave = False
            ' Every slot is reset first, so anything the loop below does not set shows its default
            ' instead of the previous record's value.
            Call new_rec()

            ' Remembers the loaded code so save can refuse a changed code on an existing record.
            If Not IsDBNull(seldt.Rows(0).Item(0)) Then
                Sortkey = seldt.Rows(0).Item(0)
            End If

            If Not IsDBNull(seldt.Rows(0).Item(1)) Then
                ' Column 1 holds the change stamp and column 2 the changer, the same columns save
                ' writes on every save.
                Label80.Text = "更改日期: " & seldt.Rows(0).Item(1)
            End If

            If Not IsDBNull(seldt.Rows(0).Item(2)) Then
                Label81.Text = "更改者: " & seldt.Rows(0).Item(2)
            End If
            For i = 0 To tableno1DispfldMax
                ' textleave stays false while slot 0 is written, so setting the code box does not
                ' re-enter read_rec; for later slots it is set, and the TextChanged those
                ' assignments raise only clears it, because that routine acts on slot 0 alone.
                If i <> 0 Then textleave = True

                If tableno1FldNo(i) = -1 Then
                    Continue For
                End If

                If Not IsDBNull(seldt.Rows(0).Item(tableno1FldNo(i))) Then
                    ' The dictionary type picks the display: t copies the value, n and i go
                    ' through Format with the column mask when one exists, and d goes through
                    ' Formatdate2.
                    Select Case DictItem(tableno1).DfldType1(tableno1FldNo(i))

                        Case "t"
                            textbox(i).Text = seldt.Rows(0).Item(tableno1FldNo(i))

                        Case "n", "i"
                            If DictItem(tableno1).DfldMask(tableno1FldNo(i)) <> "" Then
                                textbox(i).Text = Format(seldt.Rows(0).Item(tableno1FldNo(i)), DictItem(tableno1).DfldMask(tableno1FldNo(i)))
                            Else
                                textbox(i).Text = seldt.Rows(0).Item(tableno1FldNo(i))
                            End If

                        Case "d"
                            datestr = Formatdate2(seldt.Rows(0).Item(tableno1FldNo(i)))
                            textbox(i).Text = datestr

                    End Select
                Else
                    ' Null numeric columns show 0 and other null columns show empty text.
                    Select Case DictItem(tableno1).DfldType1(tableno1FldNo(i))
                        Case "n", "i"
                            textbox(i).Text = 0
                        Case Else
                            textbox(i).Text = ""

                    End Select

                End If


            Next
            new_butt.Enabled = True
            save_butt.Enabled = True
            del_butt.Enabled = True
            ' Enquiry mode still shows the record but keeps New, Save and Delete disabled.
            If enquiry Then
                new_butt.Enabled = False
                save_butt.Enabled = False
                del_butt.Enabled = False
            End If

        End If

    End Sub

    Private Sub new_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles new_butt.Click
        'new_butt_click]
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "new_butt_click | "
        status.Text = ""
        ' New and Delete stay disabled until Save is pressed or a record is loaded, and newflag
        ' makes validation reject codes already in seldt1.
        new_butt.Enabled = False
        del_butt.Enabled = False
        save_butt.Enabled = True
        up_butt.Enabled = True
        down_butt.Enabled = True
        newflag = True
        Call new_rec()
        ' rowIndex -1 makes the next Down press start again from row 0.
        rowIndex = -1
        textbox(0).Focus()

    End Sub
    Private Sub save_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles save_butt.Click
        'save_butt_click]
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "save_butt_click | "
        Dim savedt As New DataTable, savedbname, savesqlstr As String
        Dim savedbopenrst, tempint, savesaveretry As Integer
        Dim errmsg() As String

        savedbopenrst = 0
        tempint = 1

        If debugon Then
            ' With debugon set, errors are not trapped here and leave the method; otherwise they
            ' go to L10 for retry and logging.
            On Error GoTo 0
        Else
            On Error GoTo L10
        End If

        savedt.Clear()
        savedbname = "guser.dat"

        ' The current row for the code, if one exists, is read so that an existing record is
        ' updated in place.
        savesqlstr = "SELECT * FROM guser where user_code = '" & textbox(0).Text.Replace("'", "''") & "' order by user_code "
        FillAccessTable(savedbname, savesqlstr, savedt, savedbopenrst)
        status.Text = ""
        tempdate = todate1
        temptime = Now()
        Call FormatTime(temptime)

        ' Trim makes a code of only spaces fail too; this exit leaves newflag and Sortkey
        ' unchanged.
        If Trim(textbox(0).Text) = "" Then
            MsgBox("使用者編號: " & textbox(0).Text & " 不可儲存")
            GoTo L9
        End If
        Dim saveRow As DataRow

        'check sort key
        If newflag Then
            ' For a new code any fetched row is discarded and one row carrying just the code is
            ' added; duplicate codes are checked in TextBox_Validating, not here.
            savedt.Clear()
            saveRow = savedt.NewRow
            saveRow.Item(0) = textbox(0).Text
            savedt.Rows.Add(saveRow)
            Sortkey = textbox(0).Text
        Else
            ' An existing record keeps its code: if the box no longer matches Sortkey, nothing is
            ' written.
            If Sortkey <> textbox(0).Text Then
                MsgBox("使用者編號: " & Sortkey & " 不可更改")
                GoTo L9
            Else
                savedt.Rows(0)(0) = textbox(0).Text
            End If

        End If

        ' Column 1 gets the date and time joined by a comma and a space, and column 2 gets
        ' userstatus; read_rec shows them in Label80 and Label81.
        savedt.Rows(0)(1) = tempdate & ", " & temptime
        savedt.Rows(0)(2) = userstatus

        ' Starts at slot 1 because the code in slot 0 was written above; each value is stored
        ' according to the dictionary type of its column.
        For i = 1 To tableno1DispfldMax
            ' write to database field]
            If tableno1FldNo(i) = -1 Then
                Continue For
            End If
            If Not IsDBNull(textbox(i).Text) Then
                Select Case DictItem(tableno1).DfldType1(tableno1FldNo(i))

                    Case "t"
                        savedt.Rows(0)(tableno1FldNo(i)) = textbox(i).Text

                    Case "n", "i"
                        ' An empty numeric box is stored as 0 rather than as empty text.
                        If textbox(i).Text <> "" Then
                            savedt.Rows(0)(tableno1FldNo(i)) = textbox(i).Text
                        Else
                            savedt.Rows(0)(tableno1FldNo(i)) = 0
                        End If
                    Case "d"
                        If textbox(i).Text <> "" Then
                            savedt.Rows(0)(tableno1FldNo(i)) = textbox(i).Text
                        Else
                            savedt.Rows(0)(tableno1FldNo(i)) = ""
                        End If

                End Select
            Else
                Select Case DictItem(tableno1).DfldType1(tableno1FldNo(i))
                    Case "n", "i"
                        savedt.Rows(0)(tableno1FldNo(i)) = 0
                    Case Else
                        savedt.Rows(0)(tableno1FldNo(i)) = System.DBNull.Value

                End Select
            End If

        Next

        If newflag Then
            ' Only new rows get these starting values for columns 4 and 5; an update leaves them
            ' as they were fetched.
            savedt.Rows(0)(4) = ""
            savedt.Rows(0)(5) = "0"
        End If

        savesqlstr = "SELECT * FROM guser where user_code = '" & textbox(0).Text.Replace("'", "''") & "' order by user_code "
        ' Writes savedt back using the same select for the code; tempint was set to 1 above and is
        ' tested for 0 below to report success.
        savemdbdbase(savedbname, savesqlstr, savedt, tempint)

        ' After a new code the cached list is reread so navigation, the drop-down and the
        ' duplicate check include it.
        If newflag = True Then
            FillAccessTable(seldbname1, selsqlstr1, seldt1, seldbopenrst1)
            selmaxrow1 = seldt1.Rows.Count - 1
        End If

        ' The save counts as done only when tempint is 0: Sortkey takes the saved code and newflag
        ' is cleared, so later saves update this record.
        If tempint = 0 Then
            status.Text = "使用者編號: " & textbox(0).Text & " 已經儲存"
            Sortkey = TextBox0.Text
            newflag = False
        End If

' Reached on success and on both early exits. Only a finished save clears newflag, so a second
' Save after a rejected new code is still handled as a new code.
L9:
        new_butt.Enabled = True
        Exit Sub

L10:
        Beep()
        ' savesaveretry starts at 0, so the first error of any number retries the failing
        ' statement once after a beep and a 200 ms pause; a second failure falls through to the
        ' checks below.
        savesaveretry = savesaveretry + 1
        Sleep(200)
        If savesaveretry <= 1 Then
            Resume ' retrive again
        End If
        ' Errors 75 and 52 reset the counter, log, show a wait message and retry the same
        ' statement, so this repeats while the statement keeps failing with one of these two
        ' numbers, until the user chooses Cancel, which ends the save.
        If Err.Number = 75 Or Err.Number = 52 Then
            savesaveretry = 0
            Call writeerrlog(Me.Name, Err.Number & " " & ErrorToString(Err.Number) & textbox(0).Text & "-save-")
            If MsgBox(Err.Number & " " & ErrorToString(Err.Number) & textbox(0).Text & "-" & vbLf & "檔案更新中,請稍候!!!", MsgBoxStyle.Critical Or MsgBoxStyle.RetryCancel) = MsgBoxResult.Cancel Then
                Resume L9
            End If
            Resume
        End If
        Call writeerrlog(Me.Name, Err.Number & " " & ErrorToString(Err.Number) & textbox(0).Text & "-save-")
        errmsg = {Err.Number, " ", ErrorToString(Err.Number), textbox(0).Text, "-"}
        MsgBox(errmsg(0) & errmsg(1) & errmsg(2) & errmsg(3) & errmsg(4))
        ' Any other error is logged and shown, then the save stops.
        Resume L9


    End Sub

    ''' <summary>
    ''' Removes the user whose code is in the box from guser, then every pgmaccess row for that
    ''' code, each through its own connection closed in Finally, and resets the form to a blank new
    ''' record.
    ''' </summary>
    Private Sub del_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles del_butt.Click
        'del_butt_click]
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "del_butt_click | "
        Dim defdbrec, defdbpgm As Integer
        Dim defcmdtext As String
        Dim deldefcmd, deldefcmd1 As System.Data.OleDb.OleDbCommand
        Dim deldefcn, deldefcn1 As System.Data.OleDb.OleDbConnection
        Dim deldefcnstring, deldefcnstring1 As String

        status.Text = ""

        deldefcnstring = "Provider = Microsoft.Jet.OLEDB.4.0;Data Source = " & dbPath1 & "guser.dat;"
        deldefcnstring = deldefcnstring & "Jet OLEDB:Database Password = " & datapasswd1 & ";"

        ' The code is bound to the ? placeholder as an OleDb parameter, so it needs no quoting.
        defcmdtext = "delete from guser where user_code = ? "

        deldefcn = New System.Data.OleDb.OleDbConnection(deldefcnstring)
        deldefcmd = New System.Data.OleDb.OleDbCommand(defcmdtext, deldefcn)
        deldefcmd.Parameters.AddWithValue("user_code", textbox(0).Text)
        Try
            deldefcmd.Connection.Open()
            defdbrec = deldefcmd.ExecuteNonQuery
        Finally
            deldefcn.Close()
        End Try

        deldefcnstring1 = "Provider = Microsoft.Jet.OLEDB.4.0;Data Source = " & dbPath1 & "guser.dat;"
        deldefcnstring1 = deldefcnstring1 & "Jet OLEDB:Database Password = " & datapasswd1 & ";"

        ' pgmaccess rows are removed even when no guser row matched the code.
        defcmdtext = "delete from pgmaccess where user_code = ? "

        deldefcn1 = New System.Data.OleDb.OleDbConnection(deldefcnstring1)
        deldefcmd1 = New System.Data.OleDb.OleDbCommand(defcmdtext, deldefcn1)
        deldefcmd1.Parameters.AddWithValue("user_code", textbox(0).Text)
        Try
            deldefcmd1.Connection.Open()
            defdbpgm = deldefcmd1.ExecuteNonQuery
        Finally
            deldefcn1.Close()
        End Try

        new_butt.Enabled = True
        save_butt.Enabled = False
        del_butt.Enabled = False
        new_rec()
        rowIndex = -1
        textbox(0).Focus()

        ' The list is reread and the message shown only when the guser delete affected at least
        ' one row; the message names Sortkey, the code last loaded or saved.
        If defdbrec > 0 Then
            FillAccessTable(seldbname1, selsqlstr1, seldt1, seldbopenrst1)
            selmaxrow1 = seldt1.Rows.Count - 1
            status.Text = "使用者編號: " & Sortkey & " 已經刪除"

        End If

    End Sub

    Private Sub exit_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles exit_butt.Click
        'exit_butt_click]
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "exit_butt_click | "
        Me.Close()
    End Sub
    Private Sub up_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles up_butt.Click
        'up_butt_clock]
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "up_butt_clock | "
        ' With an empty list, both Up and Down do nothing.
        If seldt1.Rows.Count = 0 Then
            Exit Sub
        End If
        ' Moves one row back and stops at 0; from rowIndex -1 or 0 it shows row 0.
        rowIndex = rowIndex - 1
        If rowIndex < 0 Then rowIndex = 0

        textleave = False

        ' textleave was just cleared so this assignment loads nothing through TextChanged;
        ' read_rec is called directly, and newflag is cleared because a stored record is now
        ' shown.
        textbox(0).Text = seldt1.Rows(rowIndex).Item(0)

        read_rec()
        newflag = False
        status.Text = ""
        textbox(0).Focus()

    End Sub
    Private Sub down_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles down_butt.Click
        'down_butt_click]
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "down_butt_click | "

        If seldt1.Rows.Count = 0 Then
            Exit Sub
        End If
        ' From -1 the first press shows row 0; after that each press moves one row on and stops at
        ' selmaxrow1, so with three rows repeated presses stay on row 2.
        If rowIndex < 0 Then
            rowIndex = 0
        Else
            rowIndex = rowIndex + 1

        End If
        If (rowIndex >= selmaxrow1) Then rowIndex = selmaxrow1

        textleave = False

        textbox(0).Text = seldt1.Rows(rowIndex).Item(0)
        read_rec()
        newflag = False
        status.Text = ""
        textbox(0).Focus()
    End Sub

#End Region
#Region "common event declares"
    ' common event declares

    Private Sub TextBox_DoubleClick()
        'textbox_boubleclick]
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "textbox_boubleclick-" & texti & " | "

        ' Double-clicking the code box while editing swaps it for the drop-down and carries its
        ' text over; in new-record mode, or in other boxes, a double-click does nothing.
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

    Private Sub TextBox_GotFocus()
        'textbox_gotfocus]
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "textbox_gotfocus-" & texti & " | "

        ' Entering a box disarms textleave, so changes typed there do not load a record until
        ' Enter or validation arms it again.
        textleave = False
        status.Text = ""

    End Sub
    Private Sub TextBox_KeyDown(ByRef keypress2 As String)
        'textbox_keydown]
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "textbox_keydown-" & texti & " | "

        ' The key name from KeyCode.ToString is handed to keypress1s by reference.
        keypress1s(keypress2)
    End Sub

    Private Sub TextBox_KeyPress(ByRef keyascii As Short)
        'textbox_keypress]
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "textbox_keypress-" & texti & " | "

        ' Enter (13) arms textleave, so the next TextChanged or LostFocus loads the record.
        If keyascii = 13 Then
            textleave = True
        End If

    End Sub
    Private Sub TextBox_Validating(ByRef texterr As Boolean)
        'textbox_validating]
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "textbox_validating-" & texti & " | "

        Dim tempstr As String
        Dim i As Integer
        Dim keyfnd As Boolean

        ' texterr is the caller's field passed by reference; it is reset and textleave is armed,
        ' so a pass without error lets TextBox_LostFocus load the record.
        texterr = False
        textleave = True


        Select Case texti

            Case 0 'code
                ' An empty code passes without error and is not checked further.
                If textbox(0).Text = "" Then
                    Exit Sub
                End If

                ' A space anywhere in the code is rejected.
                If textbox(0).Text.IndexOf(" ") >= 0 Then
                    texterr = True
                    textleave = False
                    MsgBox("使用者編號: " & textbox(0).Text & " 不能有空白存在")
                    GoTo L9
                End If

                ' Codes are compared and stored in upper case; because textleave is already set,
                ' this assignment raises TextChanged when the case actually changes, which can
                ' call read_rec.
                textbox(texti).Text = StrConv(textbox(texti).Text, VbStrConv.Uppercase, 0)

                'check record existence
                If newflag = True Then

                    ' In new mode a code already in seldt1, compared after trimming, is an error,
                    ' so the box keeps focus.
                    For i = 0 To selmaxrow1

                        If Trim(textbox(0).Text) = Trim(seldt1.Rows(i).Item(0)) Then
                            texterr = True
                            textleave = False
                            MsgBox("使用者編號: " & textbox(0).Text & " 已經存在")
                            Exit For
                        End If
                    Next
                Else
                    tempstr = textbox(0).Text
                    tempstr = tempstr.Replace(" ", "")

                    ' In edit mode the code must exist in seldt1; when it is found, rowIndex moves
                    ' to it so Up and Down continue from this record.
                    For i = 0 To selmaxrow1
                        If Trim(textbox(0).Text) = Trim(seldt1.Rows(i).Item(0)) Then
                            keyfnd = True
                            rowIndex = i
                            Exit For

                        End If

                    Next
                    If keyfnd = False Then
                        texterr = True
                        textleave = False
                        MsgBox("使用者編號: " & textbox(0).Text & " 不存在")

                    End If


                End If
                status.Text = ""
        End Select
L9:
    End Sub
    Private Sub TextBox_LostFocus()
        'textbox_lostfocus]
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "textbox_lostfocus-" & texti & " | "

        ' LostFocus forwards to TextBox_TextChanged only when Enter, validation or a drop-down
        ' choice armed textleave.
        If textleave = True Then
            TextBox_TextChanged()
        End If
    End Sub

    Private Sub TextBox_TextChanged()
        'textbox_textchnged]
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "textbox_textchnged-" & texti & " | "

        ' textleave is consumed first, so a second event from the same edit does nothing.
        If textleave = True Then
            textleave = False

            Select Case texti
                Case 0 'code

                    If texterr = False Then
                        ' read_rec runs only if the last validation found no error.
                        read_rec()
                        ' Text assignments inside read_rec raise events for the other box and
                        ' overwrite the shared texti, so it is set back to the code box here.
                        texti = 0
                    End If


            End Select
        End If

    End Sub
    Private Sub ComboBox_DropDown()
        'combobox_dropdown]
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "combobox_dropdown-" & texti & " | "

        ' Opening the list marks a pending choice for ComboBox_Leave.
        ChoiceKey = True

    End Sub
    Private Sub ComboBox_GotFocus()
        'combobox_gotfocus]
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "combobox_gotfocus-" & texti & " | "

        Dim tempstr, tempstr1 As String
        Dim i As Integer
        Select Case texti
            Case 0

                ' The list is rebuilt from a fresh read each time the drop-down gets focus, so it
                ' reflects the table at that moment.
                FillAccessTable(seldbname1, selsqlstr1, seldt1, seldbopenrst1)
                selmaxrow1 = seldt1.Rows.Count - 1
                ComboBox(texti).Items.Clear()
                For i = 0 To selmaxrow1

                    ' Each item starts with the code formatted with L10 and, when column 3 is not
                    ' null, adds a space and column 3 formatted with L40; ComboBox_Leave takes the
                    ' code back from the first ten characters.
                    tempstr = FormatString(seldt1.Rows(i).Item(0), "L10")
                    If Not IsDBNull(seldt1.Rows(i).Item(3)) Then
                        tempstr1 = seldt1.Rows(i).Item(3)
                        tempstr1 = FormatString(tempstr1, "L40")
                        tempstr = tempstr & " " & tempstr1
                    End If

                    ComboBox(texti).Items.Add(tempstr)
                Next
                ' ChoiceKey is reset after the rebuild, so only a later drop-down, typing or Enter
                ' marks a choice.
                ChoiceKey = False

        End Select

    End Sub
    Private Sub ComboBox_KeyDown(ByVal keypress2 As String)
        'combobox_keydown]
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "combobox_keydown-" & texti & " | "

        ' Arrow and page keys set UpDownKey, so moving through the list is not taken as a final
        ' choice in ComboBox_SelectedIndexChanged.
        If keypress2 = "Up" Then UpDownKey = True
        If keypress2 = "Down" Then UpDownKey = True
        If keypress2 = "Prior" Then UpDownKey = True
        If keypress2 = "Next" Then UpDownKey = True
        ' Escape abandons the choice and clears both the text and the selection.
        If keypress2 = "Escape" Then
            ChoiceKey = False
            ComboBox(texti).Text = ""
            ComboBox(texti).SelectedIndex = -1
        End If

    End Sub

    Private Sub ComboBox_KeyPress(ByRef keyascii As Short)
        'combobox_keypressn]

        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "combobox_keypressn-" & texti & " | "
        If keyascii = 13 Then ChoiceKey = True
        ' The per-control handler sets e.Handled when entertotab leaves keyascii at 0.
        Call entertotab(keyascii)

    End Sub
    Private Sub ComboBox_Leave()
        'combobox_leave]
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "combobox_leave-" & texti & " | "


        Dim i, tempint As Integer
        Dim foundflag As Boolean
        Dim tempstr As String

        Select Case texti
            Case 0
                FillAccessTable(seldbname1, selsqlstr1, seldt1, seldbopenrst1)
                selmaxrow1 = seldt1.Rows.Count - 1

                ' Without a pending choice the drop-down stays visible and nothing is loaded.
                If ChoiceKey = True Then
                    ' With no item selected, empty text swaps back to the code box, while typed
                    ' text keeps focus on the drop-down.
                    If ComboBox(texti).SelectedIndex = -1 Then
                        ' not choosing
                        If ComboBox(texti).Text = "" Then
                            textbox(texti).Visible = True
                            ComboBox(texti).Visible = False
                            Exit Sub
                        End If
                        ComboBox(texti).Focus()
                        Exit Sub


                    End If

                    ' The code is the first ten characters of the chosen item, trimmed; textleave
                    ' is cleared so writing it into the box does not load the record a second
                    ' time.
                    tempstr = ComboBox(texti).Items(ComboBox(texti).SelectedIndex)
                    tempstr = tempstr.Substring(0, 10)
                    textleave = False
                    textbox(texti).Text = Trim(tempstr)

                    foundflag = False
                    For i = 0 To selmaxrow1

                        If Trim(textbox(texti).Text) = Trim(seldt1.Rows(i).Item(0)) Then
                            foundflag = True
                            rowIndex = i
                            Exit For
                        End If
                    Next
                    ' For a code found in the list, rowIndex is set, textleave is armed and
                    ' TextBox_TextChanged is called directly, so the load still depends on texterr
                    ' from the last validation.
                    If foundflag = True Then
                        textleave = True
                        TextBox_TextChanged()
                        foundflag = False

                    End If
                    textbox(texti).Visible = True
                    ComboBox(texti).Visible = False
                End If

        End Select

        ChoiceKey = False
        status.Text = ""
    End Sub
    Private Sub ComboBox_SelectedIndexChanged()
        'combobox_selectedindexchanged]
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "combobox_selectedindexchanged-" & texti & " | "

        ' A choice made by click or Enter, with no arrow browsing, sends Tab, which moves focus on
        ' and so runs ComboBox_Leave; UpDownKey is then cleared so each change is judged on its
        ' own.
        If ChoiceKey = True And UpDownKey = False Then
            SendKeys.Send("{Tab}")

        End If
        UpDownKey = False

    End Sub
    Private Sub ComboBox_TextChanged()
        'combobox_textchanged]
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "combobox_textchanged-" & texti & " | "

        ' Typing in the drop-down also counts as a pending choice.
        ChoiceKey = True

    End Sub

#End Region
#Region "click|lostfocus|change|keydown|keypress|validating|"
    ' click|lostfocus|change|keydown|keypress|validating|

    Private Sub TExtBox0_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox0.DoubleClick

        ' Each handler stores its control's index in texti before calling the shared routine,
        ' which reads texti to pick its case.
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

        keypress2 = e.KeyCode.ToString()
        TextBox_KeyDown(keypress2)

    End Sub
    Private Sub TextBox0_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox0.KeyPress
        Dim keyascii As Short
        texti = 0
        keyascii = Asc(e.KeyChar)
        TextBox_KeyPress(keyascii)
        ' keyascii is passed by reference, so a shared routine that sets it to 0 suppresses the
        ' character.
        If keyascii = 0 Then
            e.Handled = True
        End If

    End Sub
    Private Sub TextBox0_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox0.Validating
        texti = 0
        ' The field texterr is passed by reference; when it comes back set, Cancel keeps focus in
        ' the box and its text is selected for retyping.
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

        keypress2 = e.KeyCode.ToString()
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

    Private Sub ComboBox0_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox0.DropDown
        texti = 0

        ComboBox_DropDown()

    End Sub

    Private Sub ComboBox0_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox0.GotFocus
        'call combobox_gotfocus]
        texti = 0
        ComboBox_GotFocus()

    End Sub
    Private Sub ComboBox0_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox0.KeyDown
        Dim keypress2 As String
        texti = 0
        keypress2 = e.KeyCode.ToString()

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

#End Region

End Class
