''' <summary>
''' Shows the current company's program entries whose menu code (stored column 6) starts with "5" in
''' a grid, lets the user set a Y/N password flag for each, and writes that flag back as "0" or "1"
''' into column 5 of the stored rows. Load runs form_init (layout, db_init column mapping,
''' datagrid_init building the grid table and wiring its events), then new_rec and read_rec to fill
''' the grid. Grid edits pass through the table's ColumnChanging/ColumnChanged events, which
''' validate the grade column and leave their verdict in the shared flags EnterCellTxt, lastvalerr
''' and datagridexit. DataGrid1_CurrentCellChanged reads those flags to move the cursor back, jump
''' to the grade column or leave the grid. save_butt_Click rereads the stored rows, resets every
''' flag to "0", sets "1" for grid rows marked Y, and passes the table to savemdbdbase; the TextBox0
''' handlers set texti and forward to shared TextBox_* routines.
''' </summary>
Public Class ProgramSettingsForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Set by an Enter keypress or by Validating; TextBox_TextChanged only runs its per-box step
    ''' when this is True and clears it, so that step runs at most once per leave.
    ''' </summary>
    Private textleave As Boolean
    ''' <summary>
    ''' Index of the text box whose event is being forwarded to the shared TextBox_* handlers; each
    ''' TextBox0 handler sets it to 0 first.
    ''' </summary>
    Dim texti As Integer
    Dim texterr As Boolean
    Dim ChoiceKey As Boolean
    Dim UpDownkey As Boolean
    Dim rowIndex As Integer
    Dim newflag As Boolean
    Dim Sortkey As String
    Dim tableno1 As Integer
    Dim tableno1FldNo(50) As Integer
    Dim tableno1DispfldMax As Integer
    ''' <summary>
    ''' Index into DictItem used by read_rec to look up field types and masks; Load sets it to 50
    ''' before read_rec runs.
    ''' </summary>
    Dim tableno2 As Integer
    ''' <summary>
    ''' Maps each grid column index to the column index of the stored row that fills it; -1 means
    ''' read_rec fills that grid column by its own rule or not at all.
    ''' </summary>
    Dim tableno2FldNo(50) As Integer
    Dim tableno2DispfldMax As Integer
    Dim seldbname1 As String
    Dim selsqlstr1 As String
    Dim seldt1 As New DataTable
    Dim seldbopenrst1 As Integer = 0
    Dim selmaxrow1 As Integer
    ''' <summary>
    ''' Text boxes addressed by texti; db_init puts TextBox0 in slot 0, and new_rec and Load rely on
    ''' that slot being filled.
    ''' </summary>
    Dim textbox(50) As TextBox
    Dim ComboBox(50) As ComboBox
    ''' <summary>
    ''' Grid source with five columns whose ordinals 0 to 4 line up with tableno2FldNo and with the
    ''' ccol checks in the table event handlers.
    ''' </summary>
    Dim myGridTable As New DataTable
    Dim Gridmaxrow As Integer
    Dim DataGridInited As Boolean
    Dim crow As Integer ' 0 base
    Dim ccol As Integer ' 0 base
    ''' <summary>
    ''' Value of the cell last seen by a grid or table event; ColumnChanging stores it already
    ''' uppercased.
    ''' </summary>
    Dim cval As Object
    ''' <summary>
    ''' Cell of the last edit accepted by myGridTable_Column_Changed; DataGrid1_CurrentCellChanged
    ''' moves back here after a rejected value.
    ''' </summary>
    Dim lastrow As Integer ' 0 base
    Dim lastcol As Integer ' 0 base
    Dim lastval As Object
    ''' <summary>
    ''' Gate for the table event checks: True once the grid is entered or a cell change completes;
    ''' ColumnChanging and ColumnChanged only validate while it is True, and each accepted, rejected
    ''' or skipped edit clears it.
    ''' </summary>
    Dim EnterCellTxt As Boolean
    ''' <summary>
    ''' True when ColumnChanging rejected a value and restored the old one; the next cell change
    ''' then sends the cursor back to lastrow/lastcol.
    ''' </summary>
    Dim lastvalerr As Boolean
    ''' <summary>
    ''' Set when "0" is typed in the grade column; the next cell change sends keystrokes to move
    ''' focus out of the grid instead of editing.
    ''' </summary>
    Dim datagridexit As Boolean
    ''' <summary>
    ''' Set whenever a row is added to or deleted from myGridTable; DataGrid1_CurrentCellChanged
    ''' clears it and accepts table changes if the grid is also being left.
    ''' </summary>
    Dim recaltotamt As Boolean

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

#End Region
    ''' <summary>
    ''' The order matters: tableno2 must be set before read_rec indexes DictItem with it, and
    ''' form_init must run before new_rec because db_init is what puts TextBox0 into textbox(0).
    ''' </summary>
    Private Sub ProgramSettingsForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "from_load | "
        tableno2 = 50
        form_init()
        new_rec()
        rowIndex = -1
        new_butt.Visible = False
        save_butt.Visible = True
        del_butt.Visible = False
        print_butt.Visible = False
        ' The company key always comes from CoKey through new_rec, so the box is locked against
        ' editing.
        Me.textbox(0).ReadOnly = True
        Me.textbox(0).Enabled = False
        Sortkey = ""
        status.Text = ""
        read_rec()
        Me.DataGrid1.Focus()

    End Sub

    ''' <summary>
    ''' Opens a new mainfrm2 only when mainmenu is 2; otherwise closing shows nothing further.
    ''' </summary>
    Private Sub ProgramSettingsForm_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "from_close | "
        If mainmenu = 2 Then
            Dim newForm As Form = New mainfrm2
            newForm.Show()
        End If
    End Sub

    ''' <summary>
    ''' Column map for read_rec. Example: grid column 1 (pgmid) is read from stored column 0 and
    ''' grid column 2 from stored column 3, while grid columns 0, 3 and 4 are -1 and get the row
    ''' counter, the menu label and the Y flag instead. tableno2DispfldMax = 4 is the last grid
    ''' column index read_rec loops to.
    ''' </summary>
    Private Sub db_init()
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "db_init | "
        tableno2FldNo(0) = -1
        tableno2FldNo(1) = 0        ' pgmid 
        tableno2FldNo(2) = 3
        tableno2FldNo(3) = -1
        tableno2FldNo(4) = -1
        tableno2DispfldMax = 4
        textbox(0) = TextBox0

    End Sub

    ''' <summary>
    ''' Builds the grid's table and styles: five columns in ordinal order row_seq, pgmid, pgm_name,
    ''' menuid, grade, with all but grade read-only, so the user can only edit column 4.
    ''' </summary>
    Private Sub datagrid_init()

        If DataGridInited Then Exit Sub '資料方只設定一次
        DataGridInited = True

        ' Column order here fixes the ordinals used everywhere else (ccol = 4 means grade, Item(1)
        ' means pgmid), so inserting a column shifts all of those indexes.
        Dim col2 As New DataColumn
        col2.DataType = System.Type.GetType("System.Int32")
        col2.ColumnName = "row_seq"
        myGridTable.Columns.Add(col2)

        col2 = New DataColumn
        col2.DataType = System.Type.GetType("System.String")
        col2.ColumnName = "pgmid"
        myGridTable.Columns.Add(col2)

        col2 = New DataColumn
        col2.DataType = System.Type.GetType("System.String")
        col2.ColumnName = "pgm_name"
        myGridTable.Columns.Add(col2)

        col2 = New DataColumn
        col2.DataType = System.Type.GetType("System.String")
        col2.ColumnName = "menuid"
        myGridTable.Columns.Add(col2)

        col2 = New DataColumn
        col2.DataType = System.Type.GetType("System.String")
        col2.ColumnName = "grade"
        myGridTable.Columns.Add(col2)

        ' The style applies to the grid only while MappingName matches the bound table's name,
        ' which is what makes these headers, widths and read-only settings take effect.
        Dim myGridTableStyle As New DataGridTableStyle
        myGridTableStyle.MappingName = myGridTable.TableName
        myGridTableStyle.AlternatingBackColor = Color.LightGoldenrodYellow

        Dim TextCol6 As DataGridTextBoxColumn
        TextCol6 = New DataGridTextBoxColumn
        TextCol6.MappingName = "row_seq"
        TextCol6.HeaderText = "行"
        TextCol6.Width = 40
        TextCol6.NullText = ""
        ' Row numbers are shown right-aligned with up to four digits and no padding.
        TextCol6.Format = "####"
        TextCol6.Alignment = HorizontalAlignment.Right
        TextCol6.ReadOnly = True
        myGridTableStyle.GridColumnStyles.Add(TextCol6)

        Dim TextCol1 As DataGridTextBoxColumn
        TextCol1 = New DataGridTextBoxColumn
        TextCol1.MappingName = "pgmid"
        TextCol1.HeaderText = "程式編號"
        TextCol1.Width = 150
        TextCol1.NullText = ""
        TextCol1.TextBox.MaxLength = 20
        TextCol1.ReadOnly = True
        myGridTableStyle.GridColumnStyles.Add(TextCol1)

        Dim TextCol2 As DataGridTextBoxColumn
        TextCol2 = New DataGridTextBoxColumn
        TextCol2.MappingName = "pgm_name"
        TextCol2.HeaderText = "名稱"
        TextCol2.Width = 400
        TextCol2.NullText = ""
        TextCol2.ReadOnly = True
        myGridTableStyle.GridColumnStyles.Add(TextCol2)

        Dim TextCol3 As DataGridTextBoxColumn
        TextCol3 = New DataGridTextBoxColumn
        TextCol3.MappingName = "menuid"
        TextCol3.HeaderText = "Menu"
        TextCol3.Width = 150
        TextCol3.NullText = ""
        TextCol3.ReadOnly = True
        myGridTableStyle.GridColumnStyles.Add(TextCol3)

        Dim TextCol4 As DataGridTextBoxColumn
        TextCol4 = New DataGridTextBoxColumn
        TextCol4.MappingName = "grade"
        TextCol4.HeaderText = "密碼(Y/N)"
        TextCol4.Width = 100
        TextCol4.NullText = ""
        ' Typing in the grade cell is limited to one character, so entries are single letters or
        ' "0".
        TextCol4.TextBox.MaxLength = 1
        myGridTableStyle.GridColumnStyles.Add(TextCol4)

        ' Header sorting reorders only the DataView; save_butt_Click walks myGridTable.Rows
        ' directly, so the view's sort order does not affect what is saved.
        myGridTableStyle.AllowSorting = True 'Yes allow
        DataGrid1.TableStyles.Add(myGridTableStyle)
        myGridTable.Clear()
        ' The grid is bound through a DataView over myGridTable, so rows added to the table show
        ' up in the grid without rebinding.
        Dim tview1 As New DataView(myGridTable)
        DataGrid1.DataSource = tview1

        ' assign event
        AddHandler myGridTable.ColumnChanging, AddressOf myGridTable_Column_Changing
        ' Handlers are attached here, after the guard at the top, so each table event is wired
        ' once; read_rec's row loading also raises these events.
        AddHandler myGridTable.ColumnChanged, AddressOf myGridTable_Column_Changed
        AddHandler myGridTable.RowChanging, AddressOf myGridTable_Row_Changing
        AddHandler myGridTable.RowChanged, AddressOf myGridTable_Row_Changed
        AddHandler myGridTable.RowDeleting, AddressOf myGridTable_Row_deleting
        AddHandler myGridTable.RowDeleted, AddressOf myGridTable_Row_deleted

    End Sub
    ''' <summary>
    ''' Builds the title from coname1, DbaseName and the designer caption, adding the enquiry suffix
    ''' when enquiry is set and then shoptext, places controls relative to the form size, and
    ''' prepares the column map before building the grid.
    ''' </summary>
    Private Sub form_init()
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "from_init | "
        Me.Text = coname1 + " , " + DbaseName + " - " + Me.Text
        If enquiry Then
            Me.Text = Me.Text & "-查詢"
        End If
        Me.Text = Me.Text & "  - " & shoptext
        Me.Location = New Point(20, 20)

        ' Controls are placed from the form edges. Example: with Height 600 and Width 800 the
        ' status bar's top is at 540, the buttons' top at 480 with lefts 50, 200, 350 and 500, and
        ' both labels start at x = 550.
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
        Me.Label80.Top = 30
        Me.Label80.Left = Me.Width - 250
        Me.Label81.Top = 50
        Me.Label81.Left = Me.Width - 250
        db_init()
        DataGridInited = False
        datagrid_init()
        Me.Label0.Text = "公司編號 : "

    End Sub

    ''' <summary>
    ''' Repeats form_init's placement on every resize; the two offset sets have to be kept the same
    ''' or controls jump when the form is resized.
    ''' </summary>
    Private Sub ProgramSettingsForm_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "from_sizechanged | "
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
        Me.Label80.Top = 30
        Me.Label80.Left = Me.Width - 250
        Me.Label81.Top = 50
        Me.Label81.Left = Me.Width - 250

    End Sub
    ''' <summary>
    ''' Shows CoKey in the locked box and blanks the change-date and changed-by labels; read_rec
    ''' calls this first so the labels stay blank when no rows come back.
    ''' </summary>
    Private Sub new_rec()
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "new_rec | "
        textbox(0).Text = CoKey
        Label80.Text = ""
        Label81.Text = ""

    End Sub

    ''' <summary>
    ''' Reads all pgmid rows of the current company from guser.dat ordered by menuid and pgmid, and
    ''' copies only those whose column 6 begins with "5" into the grid, mapping columns through
    ''' tableno2FldNo and DictItem field types.
    ''' </summary>
    Private Sub read_rec()
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "read_rec | "
        Dim dbname1, sqlstr1 As String
        Dim recexist As Integer
        Dim datatable1 As New DataTable
        Dim datarow1 As DataRow
        Dim row5, col5 As Integer
        Dim zflag As Integer
        Dim temp5 As String

        recexist = 0
        textleave = False
        new_rec()
        datatable1.Clear()
        myGridTable.Clear()
        dbname1 = "guser.dat"
        ' Single quotes in CoKey are doubled so a key containing an apostrophe stays inside the
        ' SQL string literal.
        sqlstr1 = "SELECT * FROM pgmid where co_code = '" & Replace(CoKey, "'", "''") & "' order by menuid, pgmid "
        FillAccessTable(dbname1, sqlstr1, datatable1, recexist)
        ' recexist = 0 is taken to mean nothing was read; the grid stays empty after the Clear
        ' above and the labels stay blank from new_rec.
        If recexist = 0 Then
        Else
            ' zflag starts at -1 and is raised before each kept row, so it always holds the index
            ' of the row just added. Example: column 6 values "40001", "50001", "50002" skip the
            ' first row and produce grid rows 0 and 1 with row_seq 1 and 2.
            zflag = -1

            For row5 = 0 To datatable1.Rows.Count - 1
                ' Rows whose column 6 is null, empty or not starting with "5" are never shown, and
                ' save_butt_Click uses the same test.
                If Not IsDBNull(datatable1.Rows(row5).Item(6)) Then
                    If datatable1.Rows(row5).Item(6).length < 1 Then
                        Continue For
                    End If
                    If datatable1.Rows(row5).Item(6).substring(0, 1) <> "5" Then
                        Continue For
                    End If
                    zflag = zflag + 1
                    ' Rows.Add raises RowChanged with state Added, which sets recaltotamt and
                    ' clears EnterCellTxt, so the validation in ColumnChanging is idle while the
                    ' columns are filled below.
                    datarow1 = myGridTable.NewRow()
                    datarow1.Item(0) = zflag + 1
                    myGridTable.Rows.Add(datarow1)
                    For col5 = 0 To tableno2DispfldMax
                        If tableno2FldNo(col5) = -1 Then
                        Else
                            If Not IsDBNull(datatable1.Rows(row5).Item(tableno2FldNo(col5))) Then
                                ' Field type code: "t" is copied as stored, "n" or "i" is passed
                                ' through Format$ with the field mask when one is defined, "d"
                                ' goes through Formatdate2, and any other code leaves the grid
                                ' cell unset.
                                temp5 = DictItem(tableno2).DfldType1(tableno2FldNo(col5))
                                If temp5 = "t" Then
                                    ' Every non-null value set here passes through
                                    ' myGridTable_Column_Changing, which uppercases it, so pgmid
                                    ' is held in upper case in the grid.
                                    myGridTable.Rows(zflag).Item(col5) = datatable1.Rows(row5).Item(tableno2FldNo(col5))
                                Else
                                    If temp5 = "n" Or temp5 = "i" Then
                                        If DictItem(tableno2).DfldMask(tableno2FldNo(col5)) <> "" Then
                                            myGridTable.Rows(zflag).Item(col5) = Format$(datatable1.Rows(row5).Item(tableno2FldNo(col5)), DictItem(tableno2).DfldMask(tableno2FldNo(col5)))
                                        Else
                                            myGridTable.Rows(zflag).Item(col5) = datatable1.Rows(row5).Item(tableno2FldNo(col5))
                                        End If
                                    Else
                                        If temp5 = "d" Then
                                            temp5 = Formatdate2(datatable1.Rows(row5).Item(tableno2FldNo(col5)))
                                            myGridTable.Rows(zflag).Item(col5) = temp5
                                        End If
                                    End If
                                End If
                            Else
                                ' A null stored value becomes 0 for numeric types and "" for
                                ' anything else.
                                temp5 = DictItem(tableno2).DfldType1(tableno2FldNo(col5))
                                If temp5 = "n" Or temp5 = "i" Then
                                    myGridTable.Rows(zflag).Item(col5) = 0
                                Else
                                    myGridTable.Rows(zflag).Item(col5) = ""
                                End If
                            End If
                        End If
                        ' Grid column 3 shows a fixed label for the five codes 50001 to 50005 in
                        ' column 6; any other code leaves the cell without a value.
                        If col5 = 3 Then
                            If datatable1.Rows.Item(row5).Item(6) = "50001" Then myGridTable.Rows(zflag).Item(col5) = "資料設定"
                            If datatable1.Rows.Item(row5).Item(6) = "50002" Then myGridTable.Rows(zflag).Item(col5) = "門市"
                            If datatable1.Rows.Item(row5).Item(6) = "50003" Then myGridTable.Rows(zflag).Item(col5) = "報表"
                            If datatable1.Rows.Item(row5).Item(6) = "50004" Then myGridTable.Rows(zflag).Item(col5) = "銷售報表"
                            If datatable1.Rows.Item(row5).Item(6) = "50005" Then myGridTable.Rows(zflag).Item(col5) = "系統維護"
                        End If
                        ' The grade column shows "Y" when stored column 5 has a numeric value
                        ' above 0. Example: "1" shows Y, while "0" leaves the cell blank.
                        If col5 = 4 Then
                            If Val(datatable1.Rows.Item(row5).Item(5)) > 0 Then myGridTable.Rows(zflag).Item(col5) = "Y"
                        End If

                    Next

                End If

            Next
            ' The change date and user labels are taken from the first row of the full query
            ' result, whether or not that row passed the "5" filter.
            If Not IsDBNull(datatable1.Rows(0).Item(1)) Then
                Label80.Text = "更改日期: " & datatable1.Rows(0).Item(1)
            End If
            If Not IsDBNull(datatable1.Rows(0).Item(2)) Then
                Label81.Text = "更改者: " & datatable1.Rows(0).Item(2)
            End If
            ' Marks all loaded rows Unchanged so they count as the baseline rather than as new
            ' rows.
            myGridTable.AcceptChanges()
            Me.DataGrid1.Refresh()

        End If

    End Sub
    ''' <summary>
    ''' Only records a trace entry; Load hides this button.
    ''' </summary>
    Private Sub new_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles new_butt.Click
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "new_butt_click | "
    End Sub
    ''' <summary>
    ''' Rereads the company's stored rows, stamps and resets every "5" row, marks rows flagged Y in
    ''' the grid, drops grid rows without a program number, then writes the stored table back
    ''' through savemdbdbase.
    ''' </summary>
    Private Sub save_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles save_butt.Click
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "save_butt_click | "
        Dim dbname1, sqlstr1 As String
        Dim savexist, newxist As Integer
        Dim datatable1 As New DataTable
        Dim row1, row6 As Integer
        Dim ii As Integer

        savexist = 0
        newxist = 1
        ' With debugon, errors are not trapped and surface directly; otherwise they go to err_rtn
        ' for retry and logging.
        If debugon Then On Error GoTo 0 Else On Error GoTo err_rtn
        status.Text = ""
        ' The save stamp is taken from todate1 and the current time, run through FormatDate and
        ' FormatTime before being written to column 1.
        tempdate = todate1
        temptime = Now
        FormatDate(tempdate)
        FormatTime(temptime)
        ' An empty grid stops the save with a message before any file access, so nothing is
        ' written.
        If myGridTable.Rows.Count <= 0 Then
            Beep()
            Beep()
            MsgBox("沒有程式編號不能儲存", vbOKOnly, "")
            Me.DataGrid1.Focus()
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        datatable1.Clear()
        dbname1 = "guser.dat"
        sqlstr1 = "SELECT * FROM pgmid where co_code = '" & Replace(CoKey, "'", "''") & "' order by menuid, pgmid "
        ' The stored rows are read fresh at save time, so the flags are applied to the current
        ' file contents rather than to the copy read when the form opened.
        FillAccessTable(dbname1, sqlstr1, datatable1, savexist)
        ' Every "5" row gets the new stamp, the current user and a "0" flag first; only rows
        ' matched below are set back to "1". Example: a program stored as "1" whose grid grade is
        ' now blank is saved as "0".
        For row1 = 0 To datatable1.Rows.Count - 1
            If Not IsDBNull(datatable1.Rows(row1).Item(6)) Then
                If datatable1.Rows(row1).Item(6).length < 1 Then
                    Continue For
                End If
                If datatable1.Rows(row1).Item(6).substring(0, 1) <> "5" Then
                    Continue For
                End If
                datatable1.Rows(row1).Item(1) = CStr(date1.tempdate) & ", " & CStr(date1.temptime)
                datatable1.Rows(row1).Item(2) = userstatus
                datatable1.Rows(row1).Item(5) = "0"
            End If
        Next
        ' Accepting changes first makes every row Unchanged, so Delete below only marks a row
        ' Deleted instead of removing it, and Gridmaxrow and the row indexes stay valid for the
        ' whole loop.
        myGridTable.AcceptChanges()
        Gridmaxrow = myGridTable.Rows.Count - 1
        For row6 = 0 To Gridmaxrow
            ' Fields of a Deleted row cannot be read, so those rows are skipped.
            If myGridTable.Rows(row6).RowState <> DataRowState.Deleted Then
                ' Grid rows with a null, blank or "0" program number are dropped and never take
                ' part in matching.
                If IsDBNull(myGridTable.Rows(row6).Item(1)) Then
                    myGridTable.Rows(row6).Delete()
                ElseIf Trim(myGridTable.Rows(row6).Item(1)) = "" Then
                    myGridTable.Rows(row6).Delete()
                ElseIf myGridTable.Rows(row6).Item(1) = "0" Then
                    myGridTable.Rows(row6).Delete()
                ElseIf Not IsDBNull(myGridTable.Rows(row6).Item(4)) Then
                    ' The grade is compared in upper case, so "y" and "Y" both set the flag.
                    If StrConv(myGridTable.Rows(row6).Item(4), VbStrConv.Uppercase) = "Y" Then
                        For ii = 0 To datatable1.Rows.Count - 1
                            ' Matched on column 0 of the stored table, in upper case as the grid
                            ' holds it, against the pgmid grid column. Example: a grid row with
                            ' pgmid "SM002" and grade "y" sets column 5 of the stored row whose
                            ' column 0 is "sm002" to "1".
                            If UCase(datatable1.Rows(ii).Item(0)) = myGridTable.Rows(row6).Item(1) Then
                                datatable1.Rows(ii).Item(5) = "1"
                            End If
                        Next
                    End If
                End If
            End If
        Next

        ' The same query is handed to savemdbdbase along with the modified table; newxist starts
        ' at 1 and reaching 0 is what shows the saved message.
        sqlstr1 = "SELECT * FROM pgmid where co_code = '" & Replace(CoKey, "'", "''") & "' order by menuid, pgmid "
        savemdbdbase(dbname1, sqlstr1, datatable1, newxist)
        ' Only a newxist of 0 shows the saved status and records the company key in Sortkey.
        If newxist = 0 Then ' new added
            status.Text = "公司編號: " & textbox(0).Text & " 已經儲存"
            Sortkey = textbox(0).Text
        End If
Save_End:
        Me.Cursor = Cursors.Default
        Exit Sub
' errcount is Static, so it keeps its count across calls. The first error waits 200 ms and retries
' the failing statement; a later error 75 or 52 is logged and offers Retry, which resets the count
' so the next error gets one silent retry again, or Cancel, which ends the save.
err_rtn:
        Static errcount As Integer
        Beep()
        errcount = errcount + 1
        Sleep(200)
        If errcount <= 1 Then
            Resume
        ElseIf Err.Number = 75 Or Err.Number = 52 Then
            errcount = 0
            writeerrlog(Me.Name, Err.Number & " " & Err.Description & textbox(0).Text & "-save-")

            If MsgBox(Err.Number & " " & Err.Description & textbox(0).Text & "-" & vbCrLf & "檔案更新中,請稍候!!!", vbExclamation Or MsgBoxStyle.RetryCancel) = MsgBoxResult.Cancel Then
                Resume Save_End
            End If
            Resume
            ' the file is locked by another program or user
        End If
        ' Any other error is logged and shown, and the save stops.
        writeerrlog(Me.Name, Err.Number & " " & Err.Description & textbox(0).Text & "-save-")
        MsgBox(Err.Number & " " & Err.Description & textbox(0).Text & "-")
        Resume Save_End
    End Sub

    ''' <summary>
    ''' Only records a trace entry; Load hides this button.
    ''' </summary>
    Private Sub del_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles del_butt.Click
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "del_butt_click | "
    End Sub

    ''' <summary>
    ''' Closing raises the Closed event, which opens mainfrm2 when mainmenu is 2.
    ''' </summary>
    Private Sub exit_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles exit_butt.Click
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "exit_butt_click | "

        Me.Close()
    End Sub

    ''' <summary>
    ''' Shared double-click step dispatched on texti; it has no cases, so a double-click only adds a
    ''' trace entry.
    ''' </summary>
    Private Sub TextBox_DoubleClick()
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "textbox_boubleclick-" & CStr(texti) & " | "
        Select Case texti
        End Select
    End Sub

    ''' <summary>
    ''' Entering a box clears any pending leave flag and the status text.
    ''' </summary>
    Private Sub TextBox_GotFocus()
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "textbox_gotfocus-" & CStr(texti) & " | "
        textleave = False
        status.Text = ""
        Select Case texti
            Case 0
        End Select
    End Sub

    ''' <summary>
    ''' Hands the key name from KeyEventArgs.KeyCode to keypress1s.
    ''' </summary>
    Private Sub TextBox_KeyDown(ByRef keypress2 As String)
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "textbox_keydown-" & CStr(texti) & " | "
        keypress1s(keypress2)
    End Sub

    ''' <summary>
    ''' Enter (13) sets textleave so the following TextChanged or LostFocus runs the per-box step;
    ''' the value is ByRef, and if it ends at 0 the caller marks the key handled.
    ''' </summary>
    Private Sub TextBox_KeyPress(ByRef keyascii As Short)
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "textbox_keypress-" & CStr(texti) & " | "
        If keyascii = 13 Then
            textleave = True
        End If
        Select Case texti
        End Select
    End Sub

    ''' <summary>
    ''' Sets texterr to False and textleave to True; with no per-box cases, validation never cancels
    ''' the focus change.
    ''' </summary>
    Private Sub TextBox_Validating(ByRef texterr As Boolean)
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "textbox_validating-" & CStr(texti) & " | "
        Dim day1 As Date
        Dim gooddate As Boolean
        Dim wdate1 As Integer
        Dim errstr As String

        texterr = False
        textleave = True

        Select Case texti

        End Select

    End Sub
    ''' <summary>
    ''' Runs the per-box step on leaving only when Enter or Validating set textleave first.
    ''' </summary>
    Private Sub TextBox_LostFocus()
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "textbox_lostfocus-" & CStr(texti) & " | "
        If textleave = True Then
            TextBox_TextChanged()
        End If
    End Sub

    ''' <summary>
    ''' textleave is cleared before the per-box step, so when both TextChanged and LostFocus reach
    ''' here only the first call acts.
    ''' </summary>
    Private Sub TextBox_TextChanged()
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "textbox_textchanged-" & CStr(texti) & " | "
        If textleave = True Then
            textleave = False
            Select Case texti
                Case 0
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Uppercases every non-null proposed value, including values set by read_rec, then, while
    ''' EnterCellTxt is True, checks edits to the grade column and restores the old value when they
    ''' are not allowed.
    ''' </summary>
    Private Sub myGridTable_Column_Changing(ByVal sender As Object, ByVal e As System.Data.DataColumnChangeEventArgs)
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "myGridTable_Column_Changing-"
        If debugon Then On Error GoTo 0 Else On Error GoTo err_rtn
        crow = DataGrid1.CurrentCell.RowNumber
        ccol = e.Column.Ordinal ' 0 base
        ' This runs before the EnterCellTxt gate, so values are uppercased even while validation
        ' is idle; that is why pgmid in the grid is upper case and save_butt_Click uppercases the
        ' stored side to match.
        If Not IsDBNull(e.ProposedValue) Then
            e.ProposedValue = UCase(e.ProposedValue)
            cval = e.ProposedValue
            'e.ProposedValue: new value, e.Column.Name column name
            '  e.Column.Ordinal: Column seq No(Base0), e.Row.Item(e.Column): old value
        Else
            cval = DBNull.Value
        End If
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & crow & "," & ccol & "," & cval & " | "

        If EnterCellTxt = False Then Exit Sub

        ' The old cell value is kept so any rejection below can put it back as the proposed value.
        If Not IsDBNull(e.Row.Item(e.Column)) Then
            lastval = e.Row.Item(e.Column)
        Else
            lastval = DBNull.Value
        End If

        ' e.Column: new column var, e.ProposedValue: new value, e.Row.Item(e.Column): old value
        If e.Row.RowState = DataRowState.Detached Then
            e.ProposedValue = lastval
            lastvalerr = True
            EnterCellTxt = False
            Exit Sub
        End If

        ' Grade column rules: a null is rejected; "0" is not stored but sets datagridexit so the
        ' grid is left; "Y", "N" or blank is accepted; anything else shows a message and is
        ' rejected.
        If ccol = 4 Then
            If e.Row.RowState = DataRowState.Detached Then
                e.ProposedValue = lastval
                lastvalerr = True
                EnterCellTxt = False
                Exit Sub
            End If

            If IsDBNull(e.ProposedValue) Then
                e.ProposedValue = lastval
                lastvalerr = True
                EnterCellTxt = False
                Exit Sub
            End If

            ' Both branches do the same thing: the old value is restored and datagridexit plus
            ' lastvalerr are set, so typing 0 never changes the stored grade.
            If cval = "0" Then
                If e.Row.RowState = DataRowState.Detached Then
                    datagridexit = True
                    e.ProposedValue = lastval
                    lastvalerr = True
                Else
                    datagridexit = True
                    e.ProposedValue = lastval
                    lastvalerr = True
                End If
                Exit Sub

            End If

            ' Example: typing "x" arrives as "X", fails the Y/N test, the message is shown, the
            ' old value is restored and lastvalerr moves the cursor back to the last accepted
            ' cell.
            cval = StrConv(Trim(cval), VbStrConv.Uppercase)
            If cval = "Y" Or cval = "N" Or Trim(cval) = "" Then
                lastvalerr = False
                EnterCellTxt = True
            Else
                MsgBox("必須是 Y/N")
                e.ProposedValue = lastval
                lastvalerr = True
                EnterCellTxt = False
            End If

        Else
            ' The other columns are read-only in the grid; a change to them reaching here just
            ' closes the gate without checks.
            If ccol = 0 Or ccol = 1 Or ccol = 2 Or ccol = 3 Then
                EnterCellTxt = False
                Exit Sub
            End If
        End If
        Exit Sub
' Errors are logged under the form's name and execution continues with the statement after the one
' that failed.
err_rtn:
        Beep()
        writeerrlog((Me.Name), Err.Number & " " & Err.Description)
        Resume Next
    End Sub

    ''' <summary>
    ''' After a change passes ColumnChanging with the gate still open, records the edited cell in
    ''' lastrow/lastcol with the new value as lastval and closes the gate until the next cell
    ''' change.
    ''' </summary>
    Private Sub myGridTable_Column_Changed(ByVal sender As Object, ByVal e As System.Data.DataColumnChangeEventArgs)
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "myGridTable_Column_Changed-"
        If debugon Then On Error GoTo 0 Else On Error GoTo err_rtn
        crow = DataGrid1.CurrentCell.RowNumber
        ccol = e.Column.Ordinal ' 0 base
        If Not IsDBNull(e.ProposedValue) Then
            cval = e.ProposedValue
            'e.ProposedValue: new value, e.Column.Name column name
            '  e.Column.Ordinal: Column seq No(Base0), e.Row.Item(e.Column): old value
        Else
            cval = DBNull.Value
        End If
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & crow & "," & ccol & "," & cval & " | "

        If EnterCellTxt = False Then Exit Sub
        If Not IsDBNull(e.Row.Item(e.Column)) Then
            lastval = e.Row.Item(e.Column)
        Else
            lastval = ""
        End If
        EnterCellTxt = False
        lastrow = DataGrid1.CurrentCell.RowNumber
        lastcol = DataGrid1.CurrentCell.ColumnNumber
        lastval = cval
        Exit Sub
err_rtn:
        Beep()
        writeerrlog((Me.Name), Err.Number & " " & Err.Description)
        Resume Next
    End Sub

    ''' <summary>
    ''' Only traces the action and row state.
    ''' </summary>
    Private Sub myGridTable_Row_Changing(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs)
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "myGridTable_Row_Changing-" & e.Action.ToString & "," & e.Row.RowState.ToString & " | "
    End Sub

    ''' <summary>
    ''' A row in the Added state, whether from read_rec or added in the grid, sets recaltotamt and
    ''' closes the validation gate.
    ''' </summary>
    Private Sub myGridTable_Row_Changed(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs)
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "myGridTable_Row_Changed-" & e.Action.ToString & "," & e.Row.RowState.ToString & " | "

        If e.Row.RowState.ToString = "Added" Then
            recaltotamt = True
            EnterCellTxt = False
        End If
    End Sub

    Private Sub myGridTable_Row_deleting(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs)
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "myGridTable_Row_deleting-" & DataGrid1.CurrentCell.RowNumber & " | "
    End Sub

    ''' <summary>
    ''' A deleted row sets recaltotamt so the next cell change can accept pending changes.
    ''' </summary>
    Private Sub myGridTable_Row_deleted(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs)
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "myGridTable_Row_deleted-" & DataGrid1.CurrentCell.RowNumber & " | "
        recaltotamt = True
    End Sub

    ''' <summary>
    ''' Records the current cell for tracing; an empty table returns before touching CurrentCell.
    ''' </summary>
    Private Sub DataGrid1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.GotFocus
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "DataGrid1_GotFocus-"
        If myGridTable.Rows.Count <= 0 Then Exit Sub
        crow = DataGrid1.CurrentCell.RowNumber
        ccol = DataGrid1.CurrentCell.ColumnNumber
        If Not IsDBNull(DataGrid1.Item(DataGrid1.CurrentCell)) Then
            cval = DataGrid1.Item(DataGrid1.CurrentCell)
        End If
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & crow & "," & ccol & "," & cval & " | "

    End Sub

    ''' <summary>
    ''' Entering the grid opens the validation gate and clears both error flags. With no rows, the
    ''' cursor goes to row 0, column 4 so the first entry lands in the grade column.
    ''' </summary>
    Private Sub DataGrid1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.Enter
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "DataGrid1_Enter-"
        If debugon Then On Error GoTo 0 Else On Error GoTo err_rtn
        EnterCellTxt = True
        lastvalerr = False
        datagridexit = False
        If myGridTable.Rows.Count <= 0 Then
            Me.DataGrid1.CurrentCell = New DataGridCell(0, 4)
            Exit Sub
        End If
        crow = DataGrid1.CurrentCell.RowNumber
        ccol = DataGrid1.CurrentCell.ColumnNumber
        If Not IsDBNull(DataGrid1.Item(DataGrid1.CurrentCell)) Then
            cval = DataGrid1.Item(DataGrid1.CurrentCell)
        End If
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & crow & "," & ccol & "," & cval & " | "
        status.Text = ""
        ' The hint tells the user that typing 0 in the grade column leaves the grid.
        If ccol = 4 Then
            status.Text = "0= 離開"
        End If
        Exit Sub
err_rtn:
        Beep()
        writeerrlog((Me.Name), Err.Number & " " & Err.Description)
        Resume Next
    End Sub

    ''' <summary>
    ''' Runs after each cursor move and acts on what the table events left behind, in this order:
    ''' accept pending row changes when leaving, leave the grid, move back after a rejected value,
    ''' or jump to the grade column on a row without a program number; then it reopens the gate.
    ''' </summary>
    Private Sub DataGrid1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.CurrentCellChanged
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "DataGrid1_CurrentCellChanged-"
        If debugon Then On Error GoTo 0 Else On Error GoTo err_rtn
        If myGridTable.Rows.Count <= 0 Then Exit Sub
        crow = DataGrid1.CurrentCell.RowNumber
        ccol = DataGrid1.CurrentCell.ColumnNumber
        If Not IsDBNull(DataGrid1.Item(DataGrid1.CurrentCell)) Then
            cval = DataGrid1.Item(DataGrid1.CurrentCell)
        End If
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & crow & "," & ccol & "," & cval & " | "
        status.Text = ""
        If ccol = 4 Then
            status.Text = "0= 離開"
        End If

        ' Pending changes from added or deleted rows are accepted only when the grid is being
        ' left; otherwise recaltotamt is just cleared.
        If recaltotamt Then
            recaltotamt = False
            If datagridexit Then
                myGridTable.AcceptChanges()
            End If
        End If
        If datagridexit Then
            datagridexit = False
            Dim Pressup As String = "{Up}"
            ' The keys go to the focused grid: Up moves back one row and Ctrl+Tab moves focus out
            ' of the DataGrid to the next control.
            SendKeys.Send(Pressup)
            Dim presstab As String = "^{Tab}"
            SendKeys.Send(presstab)
            Exit Sub
        End If
        ' The rejected cell is reselected so the user has to fix it before moving on.
        If lastvalerr Then
            Me.DataGrid1.CurrentCell = New DataGridCell(lastrow, lastcol)
        Else
            ' Only a straight move down in the same column is adjusted. Example: after an accepted
            ' edit at (2, 4), pressing Down gives crow 3 and ccol 4; if row 3's pgmid is null or
            ' "", the cursor is set to (3, 4).
            If crow = lastrow + 1 And ccol = lastcol Then
                If ccol = 4 Then
                End If
                If IsDBNull(DataGrid1.Item(DataGrid1.CurrentCell)) Then
                    Me.DataGrid1.CurrentCell = New DataGridCell(crow, 4)
                Else
                    If DataGrid1.Item(crow, 1) = "" Then
                        Me.DataGrid1.CurrentCell = New DataGridCell(crow, 4)
                    End If
                End If
            End If
        End If

        EnterCellTxt = True
        lastvalerr = False
        datagridexit = False
        Exit Sub
err_rtn:
        Beep()
        writeerrlog((Me.Name), Err.Number & " " & Err.Description)
        Resume Next
    End Sub

    ''' <summary>
    ''' Records the current cell for tracing only; nothing else happens on a help request.
    ''' </summary>
    Private Sub DataGrid1_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles DataGrid1.HelpRequested
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "DataGrid1_HelpRequested-"
        If debugon Then On Error GoTo 0 Else On Error GoTo err_rtn
        If myGridTable.Rows.Count <= 0 Then Exit Sub
        crow = DataGrid1.CurrentCell.RowNumber
        ccol = DataGrid1.CurrentCell.ColumnNumber
        If Not IsDBNull(DataGrid1.Item(DataGrid1.CurrentCell)) Then
            cval = DataGrid1.Item(DataGrid1.CurrentCell)
        End If
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & crow & "," & ccol & "," & cval & " | "
        Exit Sub
err_rtn:
        Beep()
        writeerrlog((Me.Name), Err.Number & " " & Err.Description)
        Resume Next
    End Sub

    ''' <summary>
    ''' Closes the validation gate before anything else so no checks run while focus is outside the
    ''' grid, then puts the current row's program number in defenqprd, which stays "" when that cell
    ''' is null or blank.
    ''' </summary>
    Private Sub DataGrid1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.Leave
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & "DataGrid1_Leave-"
        EnterCellTxt = False
        If debugon Then On Error GoTo 0 Else On Error GoTo err_rtn
        If myGridTable.Rows.Count <= 0 Then Exit Sub
        defenqprd = ""
        crow = DataGrid1.CurrentCell.RowNumber
        ccol = DataGrid1.CurrentCell.ColumnNumber
        If Not IsDBNull(DataGrid1.Item(DataGrid1.CurrentCell)) Then
            cval = DataGrid1.Item(DataGrid1.CurrentCell)
        End If
        If testPgmLogicOn Then testPgmLogic = testPgmLogic & crow & "," & ccol & "," & cval & " | "
        If Not IsDBNull(DataGrid1.Item(crow, 1)) Then
            If Trim$(DataGrid1.Item(crow, 1)) <> "" Then
                Dim sldprdno As String
                sldprdno = CStr(DataGrid1.Item(crow, 1))
                defenqprd = sldprdno
            End If
        End If
        Exit Sub
err_rtn:
        Beep()
        writeerrlog((Me.Name), Err.Number & " " & Err.Description)
        Resume Next
    End Sub

    ''' <summary>
    ''' Each TextBox0 handler sets texti to 0 before forwarding, so the shared handler knows which
    ''' box raised the event.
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
        texti = 0
        Dim keypress3 As String
        keypress3 = e.KeyCode.ToString
        TextBox_KeyDown(keypress3)
    End Sub

    ''' <summary>
    ''' The character is turned into its code so the shared handler can change it; a result of 0
    ''' swallows the keystroke.
    ''' </summary>
    Private Sub TextBox0_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox0.KeyPress
        texti = 0
        Dim keyascii As Short
        keyascii = Asc(e.KeyChar)
        TextBox_KeyPress(keyascii)
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' texterr is passed ByRef; when it comes back True, the focus change is cancelled and the
    ''' whole text is selected for retyping.
    ''' </summary>
    Private Sub TextBox0_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox0.Validating
        texti = 0
        TextBox_Validating(texterr)
        If texterr Then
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

End Class
