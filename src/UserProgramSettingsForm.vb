' Lets one user's program permissions be viewed and edited. The user code is typed in TextBox0 or
' picked from ComboBox0. read_rec then fills the grid with the company's pgmid rows whose seventh
' column starts with "5", and marks Y on each program that already has a pgmaccess row for this
' user. save_butt_Click rewrites that user's pgmaccess rows from the grid. Each text box and combo
' event sets texti and calls a shared handler, and the handlers pass work to one another through
' form flags such as textleave, texterr and ChoiceKey. The grid's table and cell events share
' crow, ccol, cval, lastrow, lastcol and several flags to check the one editable column and to
' steer the cursor.
Imports System.Drawing.Printing
Imports System.Drawing.Imaging
Imports System.Data.OleDb
Imports System.IO.FileStream

Partial Public Class UserProgramSettingsForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Loads the whole guser table into the form-level seldt1, which the user-code checks and the
    ''' combo list search later. selmaxrow1 becomes -1 when the table is empty, so those loops run
    ''' zero times. form_init must run before new_rec, because new_rec uses the textbox array and
    ''' field maps that db_init sets up inside form_init.
    ''' </summary>
    Private Sub UserProgramSettingsForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If testPgmLogicOn Then testPgmLogic += "from_load | "
        tableno1 = 48
        tableno2 = 50
        seldt1.Clear()
        seldbname1 = "guser.dat"
        selsqlstr1 = "SELECT * FROM guser order by user_code "
        FillAccessTable(seldbname1, selsqlstr1, seldt1, seldbopenrst1)
        ' The row count minus one is the last valid row index, because the loops that read this
        ' list run from 0 To selmaxrow1 inclusive.
        selmaxrow1 = seldt1.Rows.Count - 1
        form_init()
        new_rec()
        rowIndex = -1
        ' Only Save and Exit stay usable; the new, delete and print handlers do no work beyond
        ' logging.
        new_butt.Visible = False
        save_butt.Visible = True
        del_butt.Visible = False
        print_butt.Visible = False
        Sortkey = ""
        status.Text = ""
    End Sub
    ''' <summary>
    ''' When the form closes, a new mainfrm2 is opened, but only if the global mainmenu equals 2;
    ''' otherwise nothing is reopened.
    ''' </summary>
    Private Sub UserProgramSettingsForm_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        Dim mainMenuForm As Form
        If testPgmLogicOn Then testPgmLogic += "from_close | "
        If mainmenu = 2 Then
            mainMenuForm = New mainfrm2
            mainMenuForm.Show()
        End If
    End Sub
    ''' <summary>
    ''' Maps each on-screen slot to a column index of its source table. A value of -1 means the slot
    ''' has no source column and is filled some other way. The DispfldMax values are inclusive upper
    ''' bounds for the loops in new_rec and read_rec.
    ''' </summary>
    Private Sub db_init()
        If testPgmLogicOn Then testPgmLogic += "db_init | "
        tableno1FldNo(0) = 0
        tableno1FldNo(1) = 3
        tableno1DispfldMax = 1
        ' Grid column 0 (row_seq) is numbered in read_rec, column 1 comes from pgmid field 0, and
        ' column 2 from field 3. Column 3 is set from the seventh source column, and column 4 from
        ' a pgmaccess lookup.
        tableno2FldNo(0) = -1
        tableno2FldNo(1) = 0
        tableno2FldNo(2) = 3
        tableno2FldNo(3) = -1
        tableno2FldNo(4) = -1
        tableno2DispfldMax = 4
        ' The arrays let the shared handlers reach a control through texti: index 0 is the user
        ' code box and index 1 is the box that shows guser field 3.
        textbox(0) = TextBox0
        textbox(1) = TextBox1
        ComboBox(0) = ComboBox0
    End Sub
    ''' <summary>
    ''' Builds the in-memory grid table and its display style once; the DataGridInited guard skips a
    ''' second build. The column order here is relied on by index in read_rec, save_butt_Click and
    ''' the cell handlers: 0 row_seq, 1 pgmid, 2 pgm_name, 3 menuid, 4 grade.
    ''' </summary>
    Private Sub datagrid_init()
        Dim myGridColumn_row_seq As DataColumn
        Dim myGridColumn_pgmid As DataColumn
        Dim myGridColumn_pgm_name As DataColumn
        Dim myGridColumn_menuid As DataColumn
        Dim myGridColumn_grade As DataColumn
        Dim myGridView As DataView
        If DataGridInited Then Exit Sub
        DataGridInited = True
        Dim myDataGridTableStyle As DataGridTableStyle
        Dim myDatagridColumnStyle As DataGridTextBoxColumn
        myGridColumn_row_seq = New DataColumn
        myGridColumn_row_seq.DataType = System.Type.GetType("System.Int32")
        myGridColumn_row_seq.ColumnName = "row_seq"
        myGridTable.Columns.Add(myGridColumn_row_seq)
        myGridColumn_pgmid = New DataColumn
        myGridColumn_pgmid.DataType = System.Type.GetType("System.String")
        myGridColumn_pgmid.ColumnName = "pgmid"
        myGridTable.Columns.Add(myGridColumn_pgmid)
        myGridColumn_pgm_name = New DataColumn
        myGridColumn_pgm_name.DataType = System.Type.GetType("System.String")
        myGridColumn_pgm_name.ColumnName = "pgm_name"
        myGridTable.Columns.Add(myGridColumn_pgm_name)
        myGridColumn_menuid = New DataColumn
        myGridColumn_menuid.DataType = System.Type.GetType("System.String")
        myGridColumn_menuid.ColumnName = "menuid"
        myGridTable.Columns.Add(myGridColumn_menuid)
        myGridColumn_grade = New DataColumn
        myGridColumn_grade.DataType = System.Type.GetType("System.String")
        myGridColumn_grade.ColumnName = "grade"
        myGridTable.Columns.Add(myGridColumn_grade)
        ' The MappingName must equal the table name for the DataGrid to apply this style to the
        ' bound view.
        myDataGridTableStyle = New DataGridTableStyle
        myDataGridTableStyle.MappingName = myGridTable.TableName
        myDataGridTableStyle.AlternatingBackColor = Color.LightGoldenrodYellow
        myDatagridColumnStyle = New DataGridTextBoxColumn
        myDatagridColumnStyle.MappingName = "row_seq"
        myDatagridColumnStyle.HeaderText = "行"
        myDatagridColumnStyle.Width = 40
        myDatagridColumnStyle.NullText = ""
        myDatagridColumnStyle.Format = "####"
        myDatagridColumnStyle.Alignment = HorizontalAlignment.Right
        myDatagridColumnStyle.ReadOnly = True
        myDataGridTableStyle.GridColumnStyles.Add(myDatagridColumnStyle)
        myDatagridColumnStyle = New DataGridTextBoxColumn
        myDatagridColumnStyle.MappingName = "pgmid"
        myDatagridColumnStyle.HeaderText = "程式編號"
        myDatagridColumnStyle.Width = 150
        myDatagridColumnStyle.NullText = ""
        myDatagridColumnStyle.TextBox.MaxLength = 20
        myDatagridColumnStyle.ReadOnly = True
        myDataGridTableStyle.GridColumnStyles.Add(myDatagridColumnStyle)
        myDatagridColumnStyle = New DataGridTextBoxColumn
        myDatagridColumnStyle.MappingName = "pgm_name"
        myDatagridColumnStyle.HeaderText = "名稱"
        myDatagridColumnStyle.Width = 400
        myDatagridColumnStyle.NullText = ""
        myDatagridColumnStyle.ReadOnly = True
        myDataGridTableStyle.GridColumnStyles.Add(myDatagridColumnStyle)
        myDatagridColumnStyle = New DataGridTextBoxColumn
        myDatagridColumnStyle.MappingName = "menuid"
        myDatagridColumnStyle.HeaderText = "Menu"
        myDatagridColumnStyle.Width = 150
        myDatagridColumnStyle.NullText = ""
        myDatagridColumnStyle.ReadOnly = True
        myDataGridTableStyle.GridColumnStyles.Add(myDatagridColumnStyle)
        ' Grade is the only column not marked ReadOnly, and its one-character limit matches the
        ' Y/N values that myGridTable_Column_Changing accepts.
        myDatagridColumnStyle = New DataGridTextBoxColumn
        myDatagridColumnStyle.MappingName = "grade"
        myDatagridColumnStyle.HeaderText = "可以用(Y/N)"
        myDatagridColumnStyle.Width = 100
        myDatagridColumnStyle.NullText = ""
        myDatagridColumnStyle.TextBox.MaxLength = 1
        myDataGridTableStyle.GridColumnStyles.Add(myDatagridColumnStyle)
        ' Sorting reorders only the DataView. myGridTable.Rows keeps its load order, while
        ' DataGrid1.Item(row, col) reads rows in view order.
        myDataGridTableStyle.AllowSorting = True
        DataGrid1.TableStyles.Add(myDataGridTableStyle)
        myGridTable.Clear()
        ' The grid is bound to a DataView over myGridTable, so rows added to the table later show
        ' up without rebinding.
        myGridView = New DataView(myGridTable)
        DataGrid1.DataSource = myGridView
        ' The handlers are attached after binding and after Clear, so building the empty table
        ' raises no edit events.
        AddHandler myGridTable.ColumnChanging, AddressOf myGridTable_Column_Changing
        AddHandler myGridTable.ColumnChanged, AddressOf myGridTable_Column_Changed
        AddHandler myGridTable.RowChanging, AddressOf myGridTable_Row_Changing
        AddHandler myGridTable.RowChanged, AddressOf myGridTable_Row_Changed
        AddHandler myGridTable.RowDeleting, AddressOf myGridTable_Row_deleting
        AddHandler myGridTable.RowDeleted, AddressOf myGridTable_Row_deleted
    End Sub
    ''' <summary>
    ''' Builds the title from the global company, database and shop strings, adding a suffix in
    ''' enquiry mode, and places the controls relative to the form size. DataGridInited is reset
    ''' just before datagrid_init, so the grid table is built on each call to this method.
    ''' </summary>
    Private Sub form_init()
        If testPgmLogicOn Then testPgmLogic += "from_init | "
        Me.Text = coname1 & " , " & DbaseName & " - " & Me.Text
        If enquiry Then Me.Text = Me.Text & "-查詢"
        Me.Text = Me.Text & "  - " & shoptext
        Me.Location = New Point(20, 20)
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
        Label80.Top = 30
        Label80.Left = Me.Width - 250
        Label81.Top = 50
        Label81.Left = Me.Width - 250
        ' db_init must come first, because the colour settings below and all later handlers index
        ' the textbox and ComboBox arrays that it fills.
        db_init()
        DataGridInited = False
        datagrid_init()
        Label0.Text = "使用者編號 : "
        textbox(0).BackColor = Color.Azure
        ComboBox(0).BackColor = Color.Azure
        textbox(1).BackColor = SystemColors.Control
    End Sub
    ''' <summary>
    ''' Repeats the layout from form_init so the status bar and buttons stay 60 and 120 pixels above
    ''' the bottom edge and the two labels stay 250 pixels in from the right after a resize.
    ''' </summary>
    Private Sub UserProgramSettingsForm_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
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
        Label80.Top = 30
        Label80.Left = Me.Width - 250
        Label81.Top = 50
        Label81.Left = Me.Width - 250
    End Sub
    ''' <summary>
    ''' Resets the header fields to blank or to the dictionary default of their mapped guser column;
    ''' slots mapped to -1 are blanked.
    ''' </summary>
    Private Sub new_rec()
        If testPgmLogicOn Then testPgmLogic += "new_rec | "
        For i As Integer = 0 To tableno1DispfldMax
            ' Keeping textleave False while setting Text stops the TextChanged events that these
            ' assignments raise from starting read_rec.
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
    ''' Loads one user's header fields and builds the permission grid. The local seldt1, seldbname1
    ''' and selsqlstr1 hide the form fields of the same names, so the full user list loaded in Load
    ''' stays intact. Apart from the empty result check, there is no guard that a row exists before
    ''' Rows(0) is read.
    ''' </summary>
    Private Sub read_rec()
        If testPgmLogicOn Then testPgmLogic += "read_rec | "
        Dim seldt1 As New DataTable
        Dim seldbname1 As String
        Dim selsqlstr1 As String
        Dim seldbopenrst1 As Integer = 0

        Dim seldt2 As New DataTable
        Dim seldbname2 As String
        Dim selsqlstr2 As String
        Dim seldbopenrst2 As Integer = 0

        Dim seldt3 As New DataTable
        Dim seldbname3 As String
        Dim selsqlstr3 As String
        Dim seldbopenrst3 As Integer = 0

        seldt1.Clear()
        seldbname1 = "guser.dat"
        ' Single quotes in the typed code are doubled so the value stays inside the SQL string
        ' literal.
        selsqlstr1 = "SELECT * FROM guser where user_code = '" & Replace(textbox(0).Text, "'", "''") & "' order by user_code "
        FillAccessTable(seldbname1, selsqlstr1, seldt1, seldbopenrst1)
        ' If FillAccessTable leaves its result flag at 0, the method returns before new_rec, so
        ' the fields and grid keep what they showed before.
        If seldbopenrst1 = 0 Then Exit Sub

        Dim i As Integer
        Dim rowno As Integer
        Dim mygrid_row As DataRow

        textleave = False
        new_rec()
        If Not IsDBNull(seldt1.Rows(0).Item(0)) Then Sortkey = seldt1.Rows(0).Item(0)
        For i = 0 To tableno1DispfldMax
            ' Slot 0 is written with textleave False so that TextBox0_TextChanged does not call
            ' read_rec again. For later slots it is True, and TextBox1_TextChanged just clears it,
            ' since case 1 does nothing.
            If i <> 0 Then textleave = True
            If tableno1FldNo(i) = -1 Then
            ElseIf Not IsDBNull(seldt1.Rows(0).Item(tableno1FldNo(i))) Then
                ' The dictionary type code chooses the format: "t" is copied as is, "n" and "i"
                ' use the field mask when one exists, and "d" goes through date1.Formatdate2. A
                ' null value becomes 0 for numeric types and an empty string otherwise.
                Select Case DictItem(tableno1).DfldType1(tableno1FldNo(i))
                    Case "t"
                        textbox(i).Text = seldt1.Rows(0).Item(tableno1FldNo(i))
                    Case "n", "i"
                        If DictItem(tableno1).DfldMask(tableno1FldNo(i)) <> "" Then
                            textbox(i).Text = Format(seldt1.Rows(0).Item(tableno1FldNo(i)), DictItem(tableno1).DfldMask(tableno1FldNo(i)))
                        Else
                            textbox(i).Text = seldt1.Rows(0).Item(tableno1FldNo(i))
                        End If
                    Case "d"
                        Dim tempstr As String
                        tempstr = date1.Formatdate2(seldt1.Rows(0).Item(tableno1FldNo(i)))
                        textbox(i).Text = tempstr
                End Select
            Else
                Select Case DictItem(tableno1).DfldType1(tableno1FldNo(i))
                    Case "n", "i"
                        textbox(i).Text = 0
                    Case Else
                        textbox(i).Text = ""
                End Select
            End If
        Next
        seldt2.Clear()
        ' The grid is cleared before the pgmid query, so a failed query leaves an empty grid
        ' rather than the previous user's rows.
        myGridTable.Clear()
        seldbname2 = "guser.dat"

        ' Only this company's programs with a grade above 0 are read, ordered by menuid and then
        ' pgmid, which sets the grid order and row_seq numbers.
        selsqlstr2 = "SELECT * FROM pgmid where co_code = '" & Replace(CoKey, "'", "''") & "' and val(grade) > 0  order by menuid, pgmid "
        FillAccessTable(seldbname2, selsqlstr2, seldt2, seldbopenrst2)
        If seldbopenrst2 = 0 Then Exit Sub
        rowno = -1
        For i = 0 To seldt2.Rows.Count - 1
            ' The row is kept only if the seventh column is non-null, non-empty and starts with
            ' "5". Example: values "50002", "", null and "40001" give one grid row.
            If IsDBNull(seldt2.Rows(i).Item(6)) Then Continue For
            If seldt2.Rows(i).Item(6).length >= 1 Then
            Else
                Continue For
            End If
            If seldt2.Rows(i).Item(6).substring(0, 1) = "5" Then
            Else
                Continue For
            End If
            ' rowno counts kept rows only, so it equals the index of the row just added to the
            ' cleared table. row_seq is one higher: the third kept row has rowno 2 and shows 3.
            rowno = rowno + 1
            mygrid_row = myGridTable.NewRow
            mygrid_row.Item(0) = rowno + 1
            ' The row is added empty and then filled through Rows(rowno). Each addition raises
            ' myGridTable_Row_Changed with state Added, which sets recaltotamt and clears
            ' EnterCellTxt.
            myGridTable.Rows.Add(mygrid_row)
            For j As Integer = 0 To tableno2DispfldMax
                If tableno2FldNo(j) = -1 Then
                ElseIf Not IsDBNull(seldt2.Rows(i).Item(tableno2FldNo(j))) Then
                    Select Case DictItem(tableno2).DfldType1(tableno2FldNo(j))
                        Case "t"
                            myGridTable.Rows(rowno).Item(j) = seldt2.Rows(i).Item(tableno2FldNo(j))
                        Case "n", "i"
                            If DictItem(tableno2).DfldMask(tableno2FldNo(j)) <> "" Then
                                myGridTable.Rows(rowno).Item(j) = Format(seldt2.Rows(i).Item(tableno2FldNo(j)), DictItem(tableno2).DfldMask(tableno2FldNo(j)))
                            Else
                                myGridTable.Rows(rowno).Item(j) = seldt2.Rows(i).Item(tableno2FldNo(j))
                            End If
                        Case "d"
                            Dim tempstr As String
                            tempstr = date1.Formatdate2(seldt2.Rows(i).Item(tableno2FldNo(j)))
                            myGridTable.Rows(rowno).Item(j) = tempstr
                    End Select
                Else
                    Select Case DictItem(tableno2).DfldType1(tableno2FldNo(j))
                        Case "n", "i"
                            myGridTable.Rows(rowno).Item(j) = 0
                        Case Else
                            myGridTable.Rows(rowno).Item(j) = ""
                    End Select
                End If
                ' Column 3 has no source field (-1), so it stays null unless the seventh column
                ' equals one of the five listed codes, in which case a fixed label is written.
                If j = 3 Then
                    If seldt2.Rows(i).Item(6) = "50001" Then myGridTable.Rows(rowno).Item(j) = "資料設定"
                    If seldt2.Rows(i).Item(6) = "50002" Then myGridTable.Rows(rowno).Item(j) = "門市"
                    If seldt2.Rows(i).Item(6) = "50003" Then myGridTable.Rows(rowno).Item(j) = "報表"
                    If seldt2.Rows(i).Item(6) = "50004" Then myGridTable.Rows(rowno).Item(j) = "銷售報表"
                    If seldt2.Rows(i).Item(6) = "50005" Then myGridTable.Rows(rowno).Item(j) = "系統維護"
                End If
                ' This step relies on column 1 (pgmid), written earlier in the same j loop. It
                ' runs one pgmaccess query per grid row, and the cell is set to Y only when
                ' exactly one row matches; zero or several matches leave it null, which the grid
                ' shows as blank.
                If j = 4 Then
                    seldt3.Clear()
                    seldbname3 = "guser.dat"
                    selsqlstr3 = "SELECT * FROM pgmaccess where user_code = '" & Replace(textbox(0).Text, "'", "''") & "' and pgmid ='" & Replace(Convert.ToString(myGridTable.Rows(rowno).Item(1)), "'", "''") & "' order by user_code "
                    FillAccessTable(seldbname3, selsqlstr3, seldt3, seldbopenrst3)
                    If seldt3.Rows.Count = 1 Then
                        myGridTable.Rows(rowno).Item(j) = "Y"
                    End If
                End If
            Next
        Next
        ' AcceptChanges marks the loaded rows Unchanged, so the RowState checks in save_butt_Click
        ' see only edits made after loading.
        myGridTable.AcceptChanges()
        DataGrid1.Refresh()
    End Sub
    Private Sub new_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles new_butt.Click
        If testPgmLogicOn Then testPgmLogic += "new_butt_click | "
    End Sub
    ''' <summary>
    ''' Saves in two passes. The first pass deletes this user's pgmaccess rows for every pgmid in
    ''' the grid through one open connection. The second pass builds new rows for the grid lines
    ''' marked Y and hands them to savemdbdbase. The date and time stamp is read once at the start,
    ''' so every row written in one save carries the same value.
    ''' </summary>
    Private Sub save_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles save_butt.Click
        If testPgmLogicOn Then testPgmLogic += "save_butt_click | "

        Dim seldt1 As New DataTable
        Dim seldbname1 As String
        Dim selsqlstr1 As String
        Dim seldbopenrst1 As Integer = 0
        Dim seldbopenrst2 As Integer = 1
        Dim row_no As Integer
        Dim retry_no As Integer
        Dim CmdData As OleDb.OleDbCommand
        Dim CnData As OleDb.OleDbConnection
        Dim cndir As String
        Dim cmddir As String
        Dim RecordsAffected As Integer

        If debugon Then
            On Error GoTo 0
        Else
            On Error GoTo ErrHandler1
        End If

        status.Text = ""

        tempdate = todate1
        temptime = Now
        FormatDate(tempdate)
        FormatTime(temptime)
        ' An empty grid is refused with a message and focus goes back to the grid, so no delete
        ' runs.
        If myGridTable.Rows.Count <= 0 Then
            Beep()
            Beep()
            MsgBox("沒有程式編號不能儲存", MsgBoxStyle.Information)
            DataGrid1.Focus()
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        cndir = "Provider = Microsoft.Jet.OLEDB.4.0;Data Source = " & dbPath1 & "guser.dat;"
        cndir = cndir & "Jet OLEDB:Database Password = " & datapasswd1 & ";"
        ' The user's access rows for the programs listed in the grid are deleted first, then only
        ' the rows marked Y are written back. A program set to N or left blank ends up with no
        ' pgmaccess row at all.
        cmddir = "delete from pgmaccess where user_code = ? and pgmid = ? "
        CnData = New OleDb.OleDbConnection(cndir)
        CmdData = New OleDb.OleDbCommand(cmddir, CnData)
        ' OleDb matches ? placeholders by position, not by name, so user_code must be added before
        ' pgmid. The empty pgmid value is only a placeholder that the loop overwrites on each row.
        CmdData.Parameters.AddWithValue("user_code", textbox(0).Text)
        CmdData.Parameters.AddWithValue("pgmid", "")
        CmdData.Connection.Open()
        For row_no = 0 To myGridTable.Rows.Count - 1
            ' A row marked Deleted cannot return its current values, so its pgmid is read from the
            ' Original version; its access row is still deleted.
            If myGridTable.Rows(row_no).RowState = DataRowState.Deleted Then
                CmdData.Parameters(1).Value = Convert.ToString(myGridTable.Rows(row_no).Item(1, DataRowVersion.Original))
            Else
                CmdData.Parameters(1).Value = Convert.ToString(myGridTable.Rows(row_no).Item(1))
            End If
            RecordsAffected = CmdData.ExecuteNonQuery
        Next
        CnData.Close()
        seldt1.Clear()
        seldbname1 = "guser.dat"
        selsqlstr1 = "SELECT * FROM pgmaccess where user_code = '" & Replace(textbox(0).Text, "'", "''") & "' order by user_code "
        ' This fetch fills the local seldt1 with pgmaccess columns. Clear then drops the rows but
        ' keeps those columns, so NewRow below has the pgmaccess layout: user code, stamp,
        ' userstatus, pgmid, empty text.
        FillAccessTable(seldbname1, selsqlstr1, seldt1, seldbopenrst1)
        seldt1.Clear()
        Dim mygrid_row As DataRow
        ' AcceptChanges removes rows that were marked Deleted, so Gridmaxrow counts only rows that
        ' remain. Rows deleted inside the loop below stay in Rows as Deleted, so the indexes do
        ' not shift during the loop.
        myGridTable.AcceptChanges()
        Gridmaxrow = myGridTable.Rows.Count - 1
        For row_no = 0 To Gridmaxrow
            If myGridTable.Rows(row_no).RowState = DataRowState.Deleted Then Continue For
            ' Lines with a null, blank or "0" pgmid are deleted from the grid table and get no
            ' access row.
            If IsDBNull(myGridTable.Rows(row_no).Item(1)) Then
                myGridTable.Rows(row_no).Delete()
            ElseIf Trim(myGridTable.Rows(row_no).Item(1)) = "" Then
                myGridTable.Rows(row_no).Delete()
            ElseIf myGridTable.Rows(row_no).Item(1) = "0" Then
                myGridTable.Rows(row_no).Delete()
            Else
                If Not IsDBNull(myGridTable.Rows(row_no).Item(4)) Then
                    ' The grade is compared after StrConv to upper case, so "y" also grants
                    ' access. N, blank or null write nothing, and the first pass has already
                    ' removed any old row.
                    If StrConv(myGridTable.Rows(row_no).Item(4), vbUpperCase, 0) = "Y" Then
                        mygrid_row = seldt1.NewRow
                        mygrid_row.Item(0) = textbox(0).Text
                        mygrid_row.Item(1) = tempdate & ", " & temptime
                        mygrid_row.Item(2) = userstatus
                        mygrid_row.Item(3) = myGridTable.Rows(row_no).Item(1)
                        mygrid_row.Item(4) = ""
                        seldt1.Rows.Add(mygrid_row)
                    End If
                End If
            End If
        Next
        selsqlstr1 = "SELECT * FROM pgmaccess where user_code = '" & Replace(textbox(0).Text, "'", "''") & "' order by user_code "
        ' seldbopenrst2 starts at 1; the saved message is shown and Sortkey set only if
        ' savemdbdbase leaves it at 0.
        savemdbdbase(seldbname1, selsqlstr1, seldt1, seldbopenrst2)
        If seldbopenrst2 = 0 Then
            status.Text = "使用者編號: " & textbox(0).Text & " 已經儲存"
            Sortkey = textbox(0).Text
        End If
Save_End:
        Me.Cursor = Cursors.Default
        Exit Sub
' In debug mode errors are not trapped here. Otherwise the first error retries the failing
' statement after 200 ms. Errors 75 and 52 reset the counter, log the error, show a wait message
' and retry again until the user chooses Cancel. Any other error is logged and ends the save.
ErrHandler1:
        ' retry_no is local and starts at 0 for each save. Example: error 75 twice in a row. The
        ' first time retry_no becomes 1 and the statement is retried; the second time it becomes
        ' 2, so the 75 branch sets it back to 0, logs the error and asks Retry or Cancel.
        Beep()
        retry_no = retry_no + 1
        Sleep(200)
        If retry_no <= 1 Then Resume
        If Err.Number = 75 Or Err.Number = 52 Then
            retry_no = 0
            writeerrlog(Me.Name, Err.Number & " " & ErrorToString(Err.Number) & textbox(0).Text & "-" & "save-")
            If MsgBox(Err.Number & " " & ErrorToString(Err.Number) & textbox(0).Text & "-" & vbLf & "檔案更新中,請稍候!!!", MsgBoxStyle.Critical Or MsgBoxStyle.RetryCancel) = MsgBoxResult.Cancel Then
                Resume Save_End
            End If
            Resume
        End If
        writeerrlog(Me.Name, Err.Number & " " & ErrorToString(Err.Number) & textbox(0).Text & "-" & "save-")
        MsgBox(Err.Number & " " & ErrorToString(Err.Number) & textbox(0).Text & "-")
        Resume Save_End
    End Sub
    Private Sub del_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles del_butt.Click
        If testPgmLogicOn Then testPgmLogic += "del_butt_click | "
    End Sub
    Private Sub exit_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles exit_butt.Click
        If testPgmLogicOn Then testPgmLogic += "exit_butt_click | "
        Me.Close()
    End Sub
#Region "textbox"
    ''' <summary>
    ''' On the user code box, a double-click copies the text into the combo and shows the combo in
    ''' place of the box, unless newflag is set. Index 1 has no double-click action.
    ''' </summary>
    Private Sub TextBox_DoubleClick()
        If testPgmLogicOn Then
            testPgmLogic += "textbox_boubleclick-" & texti & " | "
        End If
        Select Case texti
            Case 0
                If newflag Then Exit Sub
                ComboBox(texti).Text = textbox(texti).Text
                textbox(texti).Text = ""
                ComboBox(texti).Visible = True
                textbox(texti).Visible = False
            Case 1
        End Select
    End Sub
    ''' <summary>
    ''' Clears textleave on entry, so leaving the box without Enter or validation does not reload
    ''' the record.
    ''' </summary>
    Private Sub TextBox_GotFocus()
        If testPgmLogicOn Then
            testPgmLogic += "textbox_gotfocus-" & texti & " | "
        End If
        textleave = False
        status.Text = ""
        Select Case texti
            Case 0
        End Select
    End Sub
    Private Sub TextBox_KeyDown(ByRef keypress2 As String)
        If testPgmLogicOn Then
            testPgmLogic += "textbox_keydown-" & texti & " | "
        End If
        keypress1s(keypress2)
    End Sub
    ''' <summary>
    ''' Enter sets textleave so the LostFocus that follows runs TextBox_TextChanged and loads the
    ''' user. For box 1 every key character is set to 0, which the wrapper turns into e.Handled, so
    ''' that box cannot be typed in.
    ''' </summary>
    Private Sub TextBox_KeyPress(ByRef keyascii As Short)
        If testPgmLogicOn Then
            testPgmLogic += "textbox_keypress-" & texti & " | "
        End If
        If keyascii = 13 Then
            textleave = True
        End If
        Select Case texti
            Case 0
            Case 1
                keyascii = 0
        End Select
    End Sub
    ''' <summary>
    ''' texterr is the form field, passed by reference from the wrapper; a True result makes the
    ''' wrapper cancel validation and select the text. A blank code passes with no checks.
    ''' </summary>
    Private Sub TextBox_Validating(ByRef texterr As Boolean)
        texterr = False
        ' Setting textleave here means a successful check ends in read_rec: WinForms raises
        ' LostFocus after Validating, and TextBox_LostFocus calls TextBox_TextChanged. Each error
        ' path clears textleave, so an invalid code loads nothing.
        textleave = True
        If testPgmLogicOn Then
            testPgmLogic += "textbox_validating-" & texti & " | "
        End If

        Select Case texti
            Case 0
                If textbox(0).Text = "" Then Exit Sub
                Dim i As Integer
                Dim str1 As String
                Dim found As Boolean
                If textbox(0).Text.IndexOf(" ") >= 0 Then
                    texterr = True
                    textleave = False
                    MsgBox("使用者編號: " & textbox(0).Text & " 不能有空白存在")
                    Exit Sub
                End If
                ' If upper-casing changes the text, this assignment raises TextChanged while
                ' textleave is True and texterr is False, so read_rec runs at this point, before
                ' the existence check below.
                textbox(texti).Text = StrConv(textbox(texti).Text, vbUpperCase, 0)
                ' The code is checked against the form-level user list loaded in Load or refreshed
                ' by the combo. When newflag is set, a match is an error; otherwise a missing code
                ' is an error, and a match stores its row in rowIndex.
                If newflag Then
                    For i = 0 To selmaxrow1
                        If Trim(textbox(0).Text) = Trim(seldt1.Rows(i).Item(0)) Then
                            texterr = True
                            textleave = False
                            MsgBox("使用者編號: " & textbox(0).Text & " 已經存在")
                            Exit For
                        End If
                    Next

                Else
                    str1 = textbox(0).Text
                    str1 = str1.Replace(" ", "")
                    For i = 0 To selmaxrow1
                        If Trim(textbox(0).Text) = Trim(seldt1.Rows(i).Item(0)) Then
                            found = True
                            rowIndex = i
                            Exit For
                        End If
                    Next
                    If found = False Then
                        texterr = True
                        textleave = False
                        MsgBox("使用者編號: " & textbox(0).Text & " 不存在")
                    End If
                End If
                status.Text = ""
            Case 1
        End Select
    End Sub
    ''' <summary>
    ''' Passes control to TextBox_TextChanged only when Enter or validation has set textleave, so
    ''' ordinary focus moves do not reload.
    ''' </summary>
    Private Sub TextBox_LostFocus()
        If testPgmLogicOn Then
            testPgmLogic += "textbox_lostfocus-" & texti & " | "
        End If

        If textleave = True Then TextBox_TextChanged()
    End Sub
    ''' <summary>
    ''' Acts once per textleave signal and clears it first, so further text changes during read_rec
    ''' do not load again. The record loads only for box 0 and only when the last validation left no
    ''' error.
    ''' </summary>
    Private Sub TextBox_TextChanged()
        If testPgmLogicOn Then
            testPgmLogic += "textbox_textchanged-" & texti & " | "
        End If
        If textleave = True Then
            textleave = False
            Select Case texti
                Case 0
                    If texterr = False Then
                        read_rec()
                        ' read_rec's assignments to box 1 raise TextBox1_TextChanged, which sets
                        ' texti to 1; this puts the index back to the user code box.
                        texti = 0
                    End If
                Case 1
            End Select
        End If
    End Sub
#End Region
#Region "combobox"
    ''' <summary>
    ''' ChoiceKey tells ComboBox_Leave and ComboBox_SelectedIndexChanged that the user has taken
    ''' part in choosing. Opening the list, typing and pressing Enter set it; refilling the list,
    ''' Escape and the end of Leave clear it.
    ''' </summary>
    Private Sub ComboBox_DropDown()
        If testPgmLogicOn Then
            testPgmLogic += "combobox_dropdown-" & texti & " | "
        End If
        ChoiceKey = True
    End Sub
    ''' <summary>
    ''' Reloads the user list through the form fields seldbname1 and selsqlstr1 set in Load, and
    ''' rebuilds the items. Each item is the code formatted with FormatString's L10 code, followed
    ''' by the name formatted with L40 when that column is non-null.
    ''' </summary>
    Private Sub ComboBox_GotFocus()
        If testPgmLogicOn Then
            testPgmLogic += "combobox_gotfocus-" & texti & " | "
        End If
        Select Case texti
            Case 0
                FillAccessTable(seldbname1, selsqlstr1, seldt1, seldbopenrst1)
                selmaxrow1 = seldt1.Rows.Count - 1
                Dim i As Integer
                Dim str1 As String
                Dim str2 As String
                Dim str3 As String
                ComboBox(texti).Items.Clear()
                For i = 0 To selmaxrow1
                    str2 = ""
                    str1 = seldt1.Rows(i).Item(0)
                    str1 = FormatString(str1, "L10")
                    If Not IsDBNull(seldt1.Rows(i).Item(3)) Then
                        str2 = seldt1.Rows(i).Item(3)
                        str2 = FormatString(str2, "L40")
                        str3 = str1 & " " & str2
                        str1 = str3
                    End If
                    ComboBox(texti).Items.Add(str1)
                Next
                ChoiceKey = False
        End Select
    End Sub
    ''' <summary>
    ''' Arrow and page keys set UpDownkey, so moving through the list does not trigger the automatic
    ''' Tab in ComboBox_SelectedIndexChanged. Escape clears the text and the selection.
    ''' </summary>
    Private Sub ComboBox_KeyDown(ByVal keypress2 As String)
        If testPgmLogicOn Then
            testPgmLogic += "combobox_keydown-" & texti & " | "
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
    Private Sub ComboBox_KeyPress(ByRef keyascii As Short)
        If testPgmLogicOn Then
            testPgmLogic += "combobox_keypressn-" & texti & " | "
        End If
        If keyascii = 13 Then
            ChoiceKey = True
        End If
        entertotab(keyascii)
    End Sub
    ''' <summary>
    ''' Acts only when ChoiceKey is set. With no selected item, an empty combo swaps back to the
    ''' text box and a non-empty one takes the focus back. With a selection, the first ten
    ''' characters are taken as the user code, which relies on the L10 layout from
    ''' ComboBox_GotFocus.
    ''' </summary>
    Private Sub ComboBox_Leave()
        If testPgmLogicOn Then
            testPgmLogic += "combobox_leave-" & texti & " | "
        End If
        Select Case texti
            Case 0
                Dim i As Integer
                Dim str1 As String
                Dim found As Boolean
                FillAccessTable(seldbname1, selsqlstr1, seldt1, seldbopenrst1)
                selmaxrow1 = seldt1.Rows.Count - 1
                If ChoiceKey = True Then
                    If ComboBox(texti).SelectedIndex = -1 Then
                        If ComboBox(texti).Text = "" Then
                            textbox(texti).Visible = True
                            ComboBox(texti).Visible = False
                        Else
                            ComboBox(texti).Focus()
                        End If
                        Exit Sub
                    End If
                    str1 = ComboBox(texti).Items(ComboBox(texti).SelectedIndex)
                    str1 = str1.Substring(0, 10)
                    ' textleave is held False while the code is written, so that assignment does
                    ' not load. When the code is in the list, the explicit TextBox_TextChanged
                    ' call loads the record, and TextBox_Validating then upper-cases the code and
                    ' sets rowIndex.
                    textleave = False
                    textbox(texti).Text = Trim(str1)
                    found = False
                    For i = 0 To selmaxrow1
                        If Trim(textbox(texti).Text) = Trim(seldt1.Rows(i).Item(0)) Then
                            found = True
                            rowIndex = i
                            Exit For
                        End If
                    Next
                    If found = True Then
                        textleave = True
                        TextBox_TextChanged()
                        TextBox_Validating(texterr)
                        found = False
                    End If
                    textbox(texti).Visible = True
                    ComboBox(texti).Visible = False
                End If
        End Select
        ChoiceKey = False
        status.Text = ""
    End Sub
    ''' <summary>
    ''' A change made with the mouse or Enter, not with arrow or page keys, sends Tab so focus
    ''' leaves and ComboBox_Leave takes the choice. UpDownkey is cleared after each change, so it
    ''' affects only one selection step.
    ''' </summary>
    Private Sub ComboBox_SelectedIndexChanged()
        If testPgmLogicOn Then
            testPgmLogic += "combobox_selectedindexchanged-" & texti & " | "
        End If
        If ChoiceKey = True And UpDownkey = False Then
            SendKeys.Send("{Tab}")
        End If
        UpDownkey = False
    End Sub
    Private Sub ComboBox_TextChanged()
        If testPgmLogicOn Then
            testPgmLogic += "combobox_textchanged-" & texti & " | "
        End If
        ChoiceKey = True
    End Sub
#End Region

#Region " datagrid"
    ''' <summary>
    ''' Runs before a grid cell value is stored. The proposed value is upper-cased before the
    ''' EnterCellTxt gate, so every stored text is upper case. Checks run only once per cell entry:
    ''' EnterCellTxt is set by DataGrid1_Enter and at the end of DataGrid1_CurrentCellChanged, and
    ''' cleared here or in myGridTable_Column_Changed.
    ''' </summary>
    Private Sub myGridTable_Column_Changing(ByVal sender As Object, ByVal e As System.Data.DataColumnChangeEventArgs)
        If testPgmLogicOn Then
            testPgmLogic += "myGridTable_Column_Changing-"
        End If
        If debugon Then
            On Error GoTo 0
        Else
            On Error GoTo ErrHandler1
        End If
        crow = DataGrid1.CurrentCell.RowNumber
        ccol = e.Column.Ordinal
        If Not IsDBNull(e.ProposedValue) Then
            e.ProposedValue = UCase(e.ProposedValue)
            cval = e.ProposedValue
        Else
            cval = DBNull.Value
        End If
        If testPgmLogicOn Then
            testPgmLogic += crow & "," & ccol & "," & cval & " | "
        End If
        If Not EnterCellTxt Then Exit Sub
        If Not IsDBNull(e.Row(e.Column)) Then
            lastval = e.Row(e.Column)
        Else
            lastval = DBNull.Value
        End If
        ' A change to a row that is not yet in the table is undone by putting back the old value,
        ' and lastvalerr sends the cursor back to the last accepted cell.
        If e.Row.RowState = DataRowState.Detached Then
            e.ProposedValue = lastval
            lastvalerr = True
            EnterCellTxt = False
            Exit Sub
        End If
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
            ' Typing 0 in the grade column keeps the old value and sets datagridexit, which
            ' DataGrid1_CurrentCellChanged turns into keystrokes that leave the grid.
            If cval = "0" Then
                If e.Row.RowState = DataRowState.Detached Then
                    datagridexit = True
                    e.ProposedValue = lastval
                    lastvalerr = False
                Else
                    datagridexit = True
                    e.ProposedValue = lastval
                    lastvalerr = False
                End If
                Exit Sub
            End If
            cval = StrConv(Trim(cval), vbUpperCase, 0)
            ' Y, N and blank are accepted and keep EnterCellTxt True, so
            ' myGridTable_Column_Changed records the cell. Anything else shows a message, restores
            ' the old value and sets lastvalerr so the cursor returns.
            If cval = "Y" Or cval = "N" Or Trim(cval) = "" Then
                lastvalerr = False
                EnterCellTxt = True
            Else
                MsgBox("必須是 Y/N")
                e.ProposedValue = lastval
                lastvalerr = True
                EnterCellTxt = False
            End If
        ElseIf ccol = 0 Or ccol = 1 Or ccol = 2 Or ccol = 3 Then
            ' Columns 0 to 3 are read-only in the grid style; a change to them ends the check
            ' without recording a last cell.
            EnterCellTxt = False
        End If
        Exit Sub
' Outside debug mode any error is beeped and logged, and execution goes on at the next statement,
' so a failed step is skipped.
ErrHandler1:
        Beep()
        writeerrlog(Me.Name, Err.Number & " " & ErrorToString(Err.Number))
        Resume Next
    End Sub
    ''' <summary>
    ''' Runs after a value is stored. It records the cell and value only when
    ''' myGridTable_Column_Changing left EnterCellTxt True, that is after an accepted grade edit.
    ''' The first lastval assignment is overwritten by cval.
    ''' </summary>
    Private Sub myGridTable_Column_Changed(ByVal sender As Object, ByVal e As System.Data.DataColumnChangeEventArgs)
        If testPgmLogicOn Then
            testPgmLogic += "myGridTable_Column_Changed-"
        End If
        If debugon Then
            On Error GoTo 0
        Else
            On Error GoTo ErrHandler1
        End If
        crow = DataGrid1.CurrentCell.RowNumber
        ccol = e.Column.Ordinal
        If Not IsDBNull(e.ProposedValue) Then
            cval = e.ProposedValue
        Else
            cval = DBNull.Value
        End If
        If testPgmLogicOn Then
            testPgmLogic += crow & "," & ccol & "," & cval & " | "
        End If
        If Not EnterCellTxt Then Exit Sub
        If Not IsDBNull(e.Row(e.Column)) Then
            lastval = e.Row(e.Column)
        Else
            lastval = ""
        End If
        ' Clearing EnterCellTxt stops a second change in the same cell entry from being checked or
        ' recorded until the cursor moves.
        EnterCellTxt = False
        lastrow = DataGrid1.CurrentCell.RowNumber
        lastcol = DataGrid1.CurrentCell.ColumnNumber
        lastval = cval
        Exit Sub
ErrHandler1:
        Beep()
        writeerrlog(Me.Name, Err.Number & " " & ErrorToString(Err.Number))
        Resume Next
    End Sub
    Private Sub myGridTable_Row_Changing(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs)
        If testPgmLogicOn Then
            testPgmLogic += "myGridTable_Row_Changing-" & e.Action.ToString & "," & e.Row.RowState.ToString & " | "
        End If
    End Sub
    Private Sub myGridTable_Row_Changed(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs)
        If testPgmLogicOn Then
            testPgmLogic += "myGridTable_Row_Changed-" & e.Action.ToString & "," & e.Row.RowState.ToString & " | "
        End If
        ' Rows added by read_rec reach this handler. They set recaltotamt and clear EnterCellTxt,
        ' so loading does not count as a user edit.
        If e.Row.RowState.ToString = "Added" Then
            recaltotamt = True
            EnterCellTxt = False
        End If
    End Sub
    Private Sub myGridTable_Row_deleting(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs)
        If testPgmLogicOn Then
            testPgmLogic += "myGridTable_Row_deleting-" & DataGrid1.CurrentCell.RowNumber & " | "
        End If
    End Sub
    Private Sub myGridTable_Row_deleted(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs)
        If testPgmLogicOn Then
            testPgmLogic += "myGridTable_Row_deleted-" & DataGrid1.CurrentCell.RowNumber & " | "
        End If
        ' recaltotamt tells DataGrid1_CurrentCellChanged that rows were added or deleted; the
        ' table is committed there only when the user is also leaving with 0.
        recaltotamt = True
    End Sub
    Private Sub DataGrid1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.GotFocus
        If testPgmLogicOn Then testPgmLogic += "DataGrid1_GotFocus-"
        If myGridTable.Rows.Count <= 0 Then
            Exit Sub
        End If
        crow = DataGrid1.CurrentCell.RowNumber
        ccol = DataGrid1.CurrentCell.ColumnNumber
        If Not IsDBNull(DataGrid1.Item(DataGrid1.CurrentCell)) Then
            cval = DataGrid1.Item(DataGrid1.CurrentCell)
        End If
        If testPgmLogicOn Then
            testPgmLogic += crow & "," & ccol & "," & cval & " | "
        End If
    End Sub
    ''' <summary>
    ''' Entering the grid opens the gate for one cell check and clears the error and exit flags.
    ''' With no rows it puts the cursor on row 0, column 4 and stops.
    ''' </summary>
    Private Sub DataGrid1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.Enter
        If testPgmLogicOn Then testPgmLogic += "DataGrid1_Enter-"
        If debugon Then
            On Error GoTo 0
        Else
            On Error GoTo ErrHandler1
        End If
        EnterCellTxt = True
        lastvalerr = False
        datagridexit = False
        If myGridTable.Rows.Count <= 0 Then
            DataGrid1.CurrentCell = New DataGridCell(0, 4)
            Exit Sub
        End If
        crow = DataGrid1.CurrentCell.RowNumber
        ccol = DataGrid1.CurrentCell.ColumnNumber
        If Not IsDBNull(DataGrid1.Item(DataGrid1.CurrentCell)) Then
            cval = DataGrid1.Item(DataGrid1.CurrentCell)
        End If
        If testPgmLogicOn Then
            testPgmLogic += crow & "," & ccol & "," & cval & " | "
        End If
        status.Text = ""
        ' Column 4 is the only editable one, so the status bar shows the hint that 0 leaves the
        ' grid only there.
        If ccol = 4 Then
            status.Text = "0= 離開"
        End If
        Exit Sub
ErrHandler1:
        Beep()
        writeerrlog(Me.Name, Err.Number & " " & ErrorToString(Err.Number))
        Resume Next
    End Sub
    ''' <summary>
    ''' Runs after the cursor moves, and applies what the table handlers decided. A pending exit
    ''' goes up one row and sends Ctrl+Tab. A rejected value moves the cursor back to lastrow and
    ''' lastcol. Otherwise, a move straight down in the same column outside column 4 jumps to column
    ''' 4 when the cell is null or its pgmid is blank.
    ''' </summary>
    Private Sub DataGrid1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.CurrentCellChanged
        If testPgmLogicOn Then testPgmLogic += "DataGrid1_CurrentCellChanged-"
        If debugon Then
            On Error GoTo 0
        Else
            On Error GoTo ErrHandler1
        End If
        If myGridTable.Rows.Count <= 0 Then
            Exit Sub
        End If
        crow = DataGrid1.CurrentCell.RowNumber
        ccol = DataGrid1.CurrentCell.ColumnNumber
        If Not IsDBNull(DataGrid1.Item(DataGrid1.CurrentCell)) Then
            cval = DataGrid1.Item(DataGrid1.CurrentCell)
        End If
        If testPgmLogicOn Then
            testPgmLogic += crow & "," & ccol & "," & cval & " | "
        End If
        status.Text = ""
        If ccol = 4 Then
            status.Text = "0= 離開"
        End If
        ' The table is committed only when rows were added or deleted and the user is leaving with
        ' 0; a plain move leaves RowState unchanged.
        If recaltotamt Then
            recaltotamt = False
            If datagridexit Then
                myGridTable.AcceptChanges()
            End If
        End If
        If datagridexit Then
            datagridexit = False
            SendKeys.Send("{Up}")
            SendKeys.Send("^{Tab}")
            Exit Sub
        End If
        If lastvalerr = True Then
            ' Setting CurrentCell here raises this event again. lastvalerr is still True at that
            ' point, so it sets the same cell, and the flags are reset at the end.
            DataGrid1.CurrentCell = New DataGridCell(lastrow, lastcol)
        Else
            ' Example: lastrow 0 and lastcol 0, which is the state before any accepted edit.
            ' Moving to row 1, column 0 with a blank pgmid sends the cursor to row 1, column 4.
            If crow = lastrow + 1 And ccol = lastcol Then
                If ccol = 4 Then
                ElseIf IsDBNull(DataGrid1.Item(DataGrid1.CurrentCell)) Then
                    DataGrid1.CurrentCell = New DataGridCell(crow, 4)
                ElseIf DataGrid1.Item(crow, 1) = "" Then
                    DataGrid1.CurrentCell = New DataGridCell(crow, 4)
                End If
            End If
        End If
        ' Reopens the gate so the next edit in the new cell is checked.
        EnterCellTxt = True
        lastvalerr = False
        datagridexit = False
        Exit Sub
ErrHandler1:
        Beep()
        writeerrlog(Me.Name, Err.Number & " " & ErrorToString(Err.Number))
        Resume Next
    End Sub
    ''' <summary>
    ''' Only records the current cell and value in the trace; no help content is shown.
    ''' </summary>
    Private Sub DataGrid1_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles DataGrid1.HelpRequested
        If testPgmLogicOn Then testPgmLogic += "DataGrid1_HelpRequested-"
        If debugon Then
            On Error GoTo 0
        Else
            On Error GoTo ErrHandler1
        End If
        If myGridTable.Rows.Count <= 0 Then Exit Sub
        crow = DataGrid1.CurrentCell.RowNumber
        ccol = DataGrid1.CurrentCell.ColumnNumber
        If Not IsDBNull(DataGrid1.Item(DataGrid1.CurrentCell)) Then
            cval = DataGrid1.Item(DataGrid1.CurrentCell)
        End If
        If testPgmLogicOn Then
            testPgmLogic += crow & "," & ccol & "," & cval & " | "
        End If
        Exit Sub
ErrHandler1:
        Beep()
        writeerrlog(Me.Name, Err.Number & " " & ErrorToString(Err.Number))
        Resume Next
    End Sub
    ''' <summary>
    ''' EnterCellTxt is cleared before anything else, so edits committed while focus leaves are not
    ''' checked. defenqprd is cleared, then set to the current row's pgmid when that value is
    ''' non-blank.
    ''' </summary>
    Private Sub DataGrid1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.Leave
        If testPgmLogicOn Then testPgmLogic += "DataGrid1_Leave-"
        EnterCellTxt = False
        If debugon Then
            On Error GoTo 0
        Else
            On Error GoTo ErrHandler1
        End If
        If myGridTable.Rows.Count <= 0 Then Exit Sub
        defenqprd = ""
        crow = DataGrid1.CurrentCell.RowNumber
        ccol = DataGrid1.CurrentCell.ColumnNumber
        If Not IsDBNull(DataGrid1.Item(DataGrid1.CurrentCell)) Then
            cval = DataGrid1.Item(DataGrid1.CurrentCell)
        End If
        If testPgmLogicOn Then
            testPgmLogic += crow & "," & ccol & "," & cval & " | "
        End If
        Dim custdataad As String
        If Not IsDBNull(DataGrid1.Item(crow, 1)) Then
            If Trim(DataGrid1.Item(crow, 1)) <> "" Then
                custdataad = DataGrid1.Item(crow, 1)
                defenqprd = custdataad
            End If
        End If
        Exit Sub
ErrHandler1:
        Beep()
        writeerrlog(Me.Name, Err.Number & " " & ErrorToString(Err.Number))
        Resume Next
    End Sub
    ''' <summary>
    ''' Each wrapper from here down sets texti to the control's index before calling the shared
    ''' handler, since those handlers choose the control only through texti.
    ''' </summary>
    Private Sub TExtBox0_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox0.DoubleClick
        texti = 0
        Call TextBox_DoubleClick()
    End Sub
    Private Sub TextBox0_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox0.GotFocus
        texti = 0
        Call TextBox_GotFocus()
    End Sub
    Private Sub TextBox0_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox0.KeyDown
        texti = 0
        Dim keypress2 As String
        keypress2 = e.KeyCode.ToString
        Call TextBox_KeyDown(keypress2)
    End Sub
    ''' <summary>
    ''' The key character goes in as a ByRef code; if the shared handler sets it to 0, e.Handled
    ''' stops the character from reaching the box.
    ''' </summary>
    Private Sub TextBox0_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox0.KeyPress
        texti = 0
        Dim keyascii As Short
        keyascii = Asc(e.KeyChar)
        Call TextBox_KeyPress(keyascii)
        If keyascii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' The form field texterr is passed by reference, so the handler's result is visible here and
    ''' to later TextChanged calls. On error, focus stays in the box with the whole text selected.
    ''' </summary>
    Private Sub TextBox0_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox0.Validating
        texti = 0
        Call TextBox_Validating(texterr)
        If texterr = True Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub
    Private Sub TextBox0_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox0.LostFocus
        texti = 0
        Call TextBox_LostFocus()
    End Sub
    Private Sub TextBox0_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox0.TextChanged
        texti = 0
        Call TextBox_TextChanged()
    End Sub
    Private Sub TExtBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.DoubleClick
        texti = 1
        Call TextBox_DoubleClick()
    End Sub
    Private Sub TextBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.GotFocus
        texti = 1
        Call TextBox_GotFocus()
    End Sub
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        texti = 1
        Dim keypress2 As String
        keypress2 = e.KeyCode.ToString
        Call TextBox_KeyDown(keypress2)
    End Sub
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        texti = 1
        Dim keyascii As Short
        keyascii = Asc(e.KeyChar)
        Call TextBox_KeyPress(keyascii)
        If keyascii = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox1_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox1.Validating
        texti = 1
        Call TextBox_Validating(texterr)
        If texterr = True Then
            e.Cancel = True
            textbox(texti).Select(0, textbox(texti).Text.Length)
        End If
    End Sub
    Private Sub TextBox1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.LostFocus
        texti = 1
        Call TextBox_LostFocus()
    End Sub
    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        texti = 1
        Call TextBox_TextChanged()
    End Sub
    Private Sub ComboBox0_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox0.DropDown
        texti = 0
        Call ComboBox_DropDown()
    End Sub
    Private Sub ComboBox0_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox0.GotFocus
        texti = 0
        Call ComboBox_GotFocus()
    End Sub
    Private Sub ComboBox0_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox0.KeyDown
        texti = 0
        Dim keypress2 As String
        keypress2 = e.KeyCode.ToString
        Call ComboBox_KeyDown(keypress2)
    End Sub
    Private Sub ComboBox0_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox0.KeyPress
        texti = 0
        Dim keyascii As Short
        keyascii = Asc(e.KeyChar)
        Call ComboBox_KeyPress(keyascii)
        If keyascii = 0 Then e.Handled = True
    End Sub
    Private Sub ComboBox0_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox0.Leave
        texti = 0
        Call ComboBox_Leave()
    End Sub
    Private Sub ComboBox0_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox0.SelectedIndexChanged
        texti = 0
        Call ComboBox_SelectedIndexChanged()
    End Sub
    Private Sub ComboBox0_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox0.TextChanged
        texti = 0
        Call ComboBox_TextChanged()
    End Sub
#End Region
#Region " froms var"
    ''' <summary>
    ''' Set by Enter, validation or a combo choice to ask the next TextChanged or LostFocus to load
    ''' the record; cleared wherever text is written by code so that the write does not trigger a
    ''' load.
    ''' </summary>
    Private textleave As Boolean
    ''' <summary>
    ''' Index of the control whose event is being handled, written by every wrapper; read_rec's
    ''' writes can leave it at 1, which TextBox_TextChanged puts back to 0.
    ''' </summary>
    Private texti As Integer
    Private texterr As Boolean
    Private ChoiceKey As Boolean
    Private UpDownkey As Boolean
    Private rowIndex As Integer
    Private newflag As Boolean
    Private Sortkey As String
    Private tableno1 As Integer
    ''' <summary>
    ''' Field maps with 51 entries; only indexes up to the matching DispfldMax are read.
    ''' </summary>
    Private tableno1FldNo(50) As Integer
    Private tableno1DispfldMax As Integer
    Private tableno2 As Integer
    Private tableno2FldNo(50) As Integer
    Private tableno2DispfldMax As Integer
    Private seldbname1 As String
    Private selsqlstr1 As String
    ''' <summary>
    ''' The full guser list used for the code checks and combo lookups; read_rec and save_butt_Click
    ''' use local tables of the same name instead.
    ''' </summary>
    Private seldt1 As New DataTable
    Private seldbopenrst1 As Integer = 0
    Private selmaxrow1 As Integer
    Private textbox(50) As System.Windows.Forms.TextBox
    Private ComboBox(50) As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' In-memory grid table, bound through a DataView; its column ordinals are fixed by
    ''' datagrid_init.
    ''' </summary>
    Private myGridTable As New DataTable
    Private Gridmaxrow As Integer
    Private DataGridInited As Boolean
    Dim crow As Integer
    Dim ccol As Integer
    ''' <summary>
    ''' Row, column and value of the current cell, rewritten by each grid event.
    ''' </summary>
    Dim cval As Object
    Dim lastrow As Integer
    Dim lastcol As Integer
    Dim lastval As Object
    ''' <summary>
    ''' Gate that allows one value check per cell entry; see myGridTable_Column_Changing.
    ''' </summary>
    Dim EnterCellTxt As Boolean
    ''' <summary>
    ''' Set when an edit is rejected, so DataGrid1_CurrentCellChanged moves the cursor back to
    ''' lastrow and lastcol.
    ''' </summary>
    Dim lastvalerr As Boolean
    ''' <summary>
    ''' Set when 0 is typed in column 4, so DataGrid1_CurrentCellChanged leaves the grid.
    ''' </summary>
    Dim datagridexit As Boolean
    ''' <summary>
    ''' Set by row additions and deletions; read and cleared in DataGrid1_CurrentCellChanged.
    ''' </summary>
    Dim recaltotamt As Boolean
#End Region


End Class
