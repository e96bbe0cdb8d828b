' Lists the products whose text contains what the user types into TextBox0 and lets the user copy
' a product code from the result. The search button calls read_rec only when the text is not
' blank. read_rec loads the whole product table, filters it in memory into a seven-column table,
' then binds that to DataGrid1 through a DataView. The events of TextBox0 set texti to 0 and then
' pass control to shared TextBox_ routines. Those routines log each event into testPgmLogic when
' testPgmLogicOn is set, and use textleave to decide whether losing focus counts as leaving the
' field.
Option Strict Off
Option Explicit On
Partial Public Class prdenq2

    Public Sub New()
        MyBase.New()

        '此為 Windows 窗體設計工具所需的呼叫。
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' textleave is set when Enter is pressed or the box validates, and reset on focus; texti is
    ''' the index of the box whose event is being handled, always 0 here.
    ''' </summary>
    Dim textleave As Boolean
    Dim texti As Integer
    Dim texterr As Boolean
    Dim ChoiceKey As Boolean
    Dim UpDownkey As Boolean
    Dim selsqlstr1 As String
    ''' <summary>
    ''' Holds every product row, ordered by code, from the last search; read_rec reads its columns
    ''' by position.
    ''' </summary>
    Dim seldt1 As New DataTable
    Dim seldbopenrst1 As Integer = 0
    ''' <summary>
    ''' Index of the last row in seldt1, so it is -1 when the query returns nothing and the filter
    ''' loop then does not run.
    ''' </summary>
    Dim selmaxrow1 As Integer
    Dim textBoxes(50) As TextBox
    Dim comboBoxes(50) As ComboBox

    '----------------------------------------------------------------------------
    Private Sub prdenq2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The title and control placement are set first; the grid stays unbound until a search
        ' runs.
        form_init()
        TextBox0.Text = ""
        status.Text = ""
    End Sub

    Private Sub prdenq2_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
    End Sub

    Private Sub form_init()
        ' The title is built from the shared company, database and shop texts, with an enquiry tag
        ' between them when Init1.enquiry is set.
        Me.Text = coname1 & " , " & DbaseName & " - " & Me.Text
        If Init1.enquiry Then
            Me.Text = Me.Text & "-查詢"
        End If
        Me.Text = Me.Text & "  - " & shoptext
        Me.Location = New System.Drawing.Point(200, 100)
        ' The status bar and exit button are placed from the bottom edge, and the SizeChanged
        ' handler repeats this, so both follow the form's height; the button's left edge stays at
        ' 650 whatever the width.
        status.Top = Me.Height - 60
        status.Left = -1
        status.Width = Me.Width
        exit_butt.Top = Me.Height - 120
        exit_butt.Left = 650
        Label0.Text = "產品內容 : "
    End Sub

    Private Sub prdenq2_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        status.Top = Me.Height - 60
        status.Left = -1
        status.Width = Me.Width
        exit_butt.Top = Me.Height - 120
        exit_butt.Left = 650
    End Sub

    ''' <summary>
    ''' Rebuilds the result grid from scratch on each call: query, result table, grid style, then
    ''' the filter.
    ''' </summary>
    Private Sub read_rec()
        Dim recs As Integer
        Dim seltable1 As DataTable
        Dim dr As DataRow
        Dim fieldtext, pattern As String
        Dim matched As Boolean
        Dim ser As Integer
        Me.Cursor = Cursors.WaitCursor
        ' Clear removes rows kept from an earlier search before the query is run again.
        seldt1.Clear()
        selsqlstr1 = "SELECT * FROM product " & _
                            " order by prd_code "
        Call opensqldbase(selsqlstr1, seldt1, seldbopenrst1)
        seltable1 = New DataTable
        Dim column1 As DataColumn
        column1 = New DataColumn
        column1.DataType = System.Type.GetType("System.Int32")
        column1.ColumnName = "row_seq"
        ' The result table's column order matters, because the filter below fills rows by index (0
        ' row_seq, 1 code, 2 Chinese name, 3 brand, 4 English name, 6 remark).
        seltable1.Columns.Add(column1)
        column1 = New DataColumn
        column1.DataType = System.Type.GetType("System.String")
        column1.ColumnName = "prd_code"
        seltable1.Columns.Add(column1)
        column1 = New DataColumn
        column1.DataType = System.Type.GetType("System.String")
        column1.ColumnName = "prd_desc1"
        seltable1.Columns.Add(column1)
        column1 = New DataColumn
        column1.DataType = System.Type.GetType("System.String")
        column1.ColumnName = "prd_brand"
        seltable1.Columns.Add(column1)
        column1 = New DataColumn
        column1.DataType = System.Type.GetType("System.String")
        column1.ColumnName = "prd_desc2"
        seltable1.Columns.Add(column1)
        column1 = New DataColumn
        column1.DataType = System.Type.GetType("System.String")
        column1.ColumnName = "prd_category"
        seltable1.Columns.Add(column1)
        column1 = New DataColumn
        column1.DataType = System.Type.GetType("System.String")
        column1.ColumnName = "remark"
        seltable1.Columns.Add(column1)
        ' create table style
        Dim ts1 As New DataGridTableStyle()
        ' The style's MappingName follows the result table's name, so the grid uses this style for
        ' the bound view; only columns that have a style are displayed.
        ts1.MappingName = seltable1.TableName
        ' Set other properties.
        ts1.AlternatingBackColor = Color.LightGoldenrodYellow

        Dim aTextCol0 As New DataGridTextBoxColumn()
        aTextCol0.MappingName = "row_seq"
        aTextCol0.HeaderText = "行"
        aTextCol0.Width = 40
        aTextCol0.NullText = ""
        aTextCol0.Format = "####"
        aTextCol0.Alignment = HorizontalAlignment.Right ' 靠右
        aTextCol0.ReadOnly = True
        ts1.GridColumnStyles.Add(aTextCol0)

        Dim aTextCol As New DataGridTextBoxColumn()
        aTextCol.MappingName = "prd_code"
        aTextCol.HeaderText = "產品編號"
        aTextCol.Width = 90
        aTextCol.NullText = ""
        aTextCol.TextBox.MaxLength = 15 ' MaxLength屬性限制能輸入的最大字元數為 15 個字符 (character)。
        ts1.GridColumnStyles.Add(aTextCol)

        Dim aTextCol1 As New DataGridTextBoxColumn()
        aTextCol1.MappingName = "prd_desc1"
        aTextCol1.HeaderText = "產品名稱 (中文)"
        aTextCol1.Width = 260
        aTextCol1.NullText = ""
        aTextCol1.TextBox.MaxLength = 40
        ts1.GridColumnStyles.Add(aTextCol1)

        Dim aTextCol2 As New DataGridTextBoxColumn()
        aTextCol2.MappingName = "prd_brand"
        aTextCol2.HeaderText = "產品品牌"
        aTextCol2.Width = 80
        aTextCol2.NullText = ""
        aTextCol2.TextBox.MaxLength = 10
        ts1.GridColumnStyles.Add(aTextCol2)

        Dim aTextCol3 As New DataGridTextBoxColumn()
        aTextCol3.MappingName = "prd_desc2"
        aTextCol3.HeaderText = "產品名稱 (英文)"
        aTextCol3.Width = 260
        aTextCol3.NullText = ""
        aTextCol3.TextBox.MaxLength = 40
        ts1.GridColumnStyles.Add(aTextCol3)

        Dim aTextCol4 As New DataGridTextBoxColumn()
        aTextCol4.MappingName = "remark"
        aTextCol4.HeaderText = "備註"
        aTextCol4.Width = 200
        aTextCol4.NullText = ""
        aTextCol4.TextBox.MaxLength = 10
        ts1.GridColumnStyles.Add(aTextCol4)

        ' Add a ts1 to the collection.
        ts1.AllowSorting = True
        ' The grid does not accept two table styles with the same mapping name, so the old style
        ' must be cleared before each new one is added.
        DataGrid1.TableStyles.Clear()
        DataGrid1.TableStyles.Add(ts1)

        seltable1.Clear()
        selmaxrow1 = seldt1.Rows.Count - 1
        ' A blank search text leaves the result table empty, so an empty grid is bound.
        If Trim(TextBox0.Text) = "" Then
        Else
            ' The match is case-insensitive because both the pattern and each field are
            ' upper-cased, e.g. search "ab" becomes "AB" and matches code "xab12" through "XAB12".
            pattern = StrConv(TextBox0.Text, VbStrConv.Uppercase)
            ' ser counts matches from -1, so the first match gets row_seq 1, the second 2, and so
            ' on.
            ser = -1
            For recs = 0 To selmaxrow1
                matched = False
                ' A row matches if any of source columns 0, 3, 4, 6, 22 or 23 contains the
                ' pattern; null fields are skipped rather than converted.
                If IsDBNull(seldt1.Rows(recs).Item(0)) = False Then
                    fieldtext = seldt1.Rows(recs).Item(0)
                    fieldtext = StrConv(fieldtext, VbStrConv.Uppercase)
                    If fieldtext.IndexOf(pattern) >= 0 Then
                        matched = True
                    End If
                End If
                If IsDBNull(seldt1.Rows(recs).Item(3)) = False Then
                    fieldtext = seldt1.Rows(recs).Item(3)
                    fieldtext = StrConv(fieldtext, VbStrConv.Uppercase)
                    If fieldtext.IndexOf(pattern) >= 0 Then
                        matched = True
                    End If
                End If
                If IsDBNull(seldt1.Rows(recs).Item(4)) = False Then
                    fieldtext = seldt1.Rows(recs).Item(4)
                    fieldtext = StrConv(fieldtext, VbStrConv.Uppercase)
                    If fieldtext.IndexOf(pattern) >= 0 Then
                        matched = True
                    End If
                End If
                If IsDBNull(seldt1.Rows(recs).Item(6)) = False Then
                    fieldtext = seldt1.Rows(recs).Item(6)
                    fieldtext = StrConv(fieldtext, VbStrConv.Uppercase)
                    If fieldtext.IndexOf(pattern) >= 0 Then
                        matched = True
                    End If
                End If
                If IsDBNull(seldt1.Rows(recs).Item(22)) = False Then
                    fieldtext = seldt1.Rows(recs).Item(22)
                    fieldtext = StrConv(fieldtext, VbStrConv.Uppercase)
                    If fieldtext.IndexOf(pattern) >= 0 Then
                        matched = True
                    End If
                End If
                If IsDBNull(seldt1.Rows(recs).Item(23)) = False Then
                    fieldtext = seldt1.Rows(recs).Item(23)
                    fieldtext = StrConv(fieldtext, VbStrConv.Uppercase)
                    If fieldtext.IndexOf(pattern) >= 0 Then
                        matched = True
                    End If
                End If

                If matched Then
                    ser = ser + 1
                    dr = seltable1.NewRow()
                    ' row_seq is the position among matched rows, not among all products.
                    dr(0) = ser + 1 '行
                    dr(1) = seldt1.Rows(recs).Item(0) '產品編號
                    If IsDBNull(seldt1.Rows(recs).Item(3)) = False Then
                        dr(2) = seldt1.Rows(recs).Item(3) '產品中文名
                    End If
                    If IsDBNull(seldt1.Rows(recs).Item(6)) = False Then
                        dr(3) = seldt1.Rows(recs).Item(6) '產品品牌
                    End If
                    If IsDBNull(seldt1.Rows(recs).Item(4)) = False Then
                        ' The English name, the remark and the column 23 text are trimmed, while
                        ' the code, the Chinese name and the brand are copied as stored.
                        dr(4) = Trim(seldt1.Rows(recs).Item(4)) '產品英文名
                    End If
                    If IsDBNull(seldt1.Rows(recs).Item(22)) = False Then
                        dr(6) = Trim(seldt1.Rows(recs).Item(22)) '備註
                    End If
                    If IsDBNull(seldt1.Rows(recs).Item(23)) = False Then
                        ' When both are present, the remark and the column 23 text share one cell
                        ' joined by a space, e.g. "A1" and "SALES" become "A1 SALES".
                        dr(6) = dr(6) & " " & Trim(seldt1.Rows(recs).Item(23)) '部門
                    End If
                    seltable1.Rows.Add(dr)
                End If
            Next
        End If
        ' Binding through a DataView lets the grid sort by header click, as the style allows.
        Dim dataview1 As New DataView(seltable1)
        DataGrid1.DataSource = dataview1
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub exit_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles exit_butt.Click

        Me.Close()

    End Sub


    Private Sub search_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles search_butt.Click
        ' A blank or whitespace-only search text does nothing, so the previous results stay on
        ' screen.
        If Trim(TextBox0.Text) = "" Then
        Else
            Call read_rec()
        End If

    End Sub

    Private Sub copy_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles copy_butt.Click
        Dim text1 As String
        Dim row, colum As Integer

        ' The grid's current cell gives the row; the value copied is always column 1 (product
        ' code) of that row, whichever column is selected.
        row = DataGrid1.CurrentCell.RowNumber
        colum = DataGrid1.CurrentCell.ColumnNumber
        Dim view1 As DataView = TryCast(DataGrid1.DataSource, DataView)
        ' Nothing is copied when the grid is not bound to a view yet or the current row is outside
        ' the view, for example after a search with no matches.
        If view1 Is Nothing OrElse row < 0 OrElse row >= view1.Count Then
            Exit Sub
        End If
        text1 = DataGrid1.Item(DataGrid1.CurrentCell).ToString()
        text1 = Trim(DataGrid1.Item(row, 1).ToString())
        ' The code is trimmed before it is placed on the clipboard.
        Clipboard.SetDataObject(text1)
    End Sub

    Private Sub TextBox_DoubleClick()
        If testPgmLogicOn Then
            ' Each shared handler appends its event name and texti, ended by " | ", to
            ' testPgmLogic, which gives a trace of event order.
            testPgmLogic = testPgmLogic & "textbox_boubleclick-" & CStr(texti) & " | "
        End If
        Select Case texti
            Case 0
        End Select

    End Sub

    Private Sub TextBox_GotFocus()
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic & "textbox_gotfocus-" & CStr(texti) & " | "
        End If
        ' Entering the box clears textleave, so a later LostFocus does not run the change logic
        ' unless Enter or validation happens first.
        textleave = False
        status.Text = ""
    End Sub

    Private Sub TextBox_KeyDown(ByRef keypress2 As String)
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic & "textbox_keydown-" & CStr(texti) & " | "
        End If
        ' The key name (for example "Return" from KeyCode.ToString) is passed by reference to
        ' keypress1s.
        Call keypress1s(keypress2)

    End Sub

    Private Sub TextBox_KeyPress(ByRef keyascii As Short)
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic & "textbox_keypress-" & CStr(texti) & " | "
        End If
        ' Enter (code 13) marks the field as left, so the LostFocus that follows runs
        ' TextBox_TextChanged.
        If keyascii = 13 Then
            textleave = True
        End If

    End Sub

    Private Sub TextBox_Validating(ByRef texterr As Boolean)
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic & "textbox_validating-" & CStr(texti) & " | "
        End If
        ' The parameter shadows the texterr field, but the field itself is what the Validating
        ' handler passes by reference, so setting it here reaches the caller; with no cases,
        ' validation never fails.
        texterr = False
        textleave = True
        Select Case texti
        End Select

    End Sub

    Private Sub TextBox_LostFocus()
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic & "textbox_lostfocus-" & CStr(texti) & " | "
        End If
        ' The change logic runs on focus loss only after Enter or validation has set textleave.
        If textleave = True Then
            Call TextBox_TextChanged()
        End If

    End Sub

    Private Sub TextBox_TextChanged()
        If testPgmLogicOn Then
            testPgmLogic = testPgmLogic & "textbox_textchnged-" & CStr(texti) & " | "
        End If

    End Sub
    '----------------------------------------------------------


    Private Sub TExtBox0_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox0.DoubleClick
        texti = 0
        Call TextBox_DoubleClick()
    End Sub
    Private Sub TextBox0_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox0.GotFocus
        texti = 0
        Call TextBox_GotFocus()
    End Sub
    Private Sub TextBox0_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox0.KeyDown
        Dim keycode2 As String
        texti = 0
        keycode2 = e.KeyCode.ToString
        Call TextBox_KeyDown(keycode2)
    End Sub

    Private Sub TextBox0_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox0.KeyPress
        Dim keyascii As Short
        texti = 0
        ' The key character is turned into a Short code so the shared handler can test it, and
        ' change it by reference.
        keyascii = CShort(Asc(e.KeyChar))
        Call TextBox_KeyPress(keyascii)
        ' When the shared handler sets the code to 0, the keystroke is marked handled and never
        ' reaches the text box.
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox0_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox0.Validating
        texti = 0
        Call TextBox_Validating(texterr)
        ' When validation reports an error, focus is kept in the box and its whole text is
        ' selected so it can be typed over.
        If texterr Then
            e.Cancel = True
            textBoxes(texti).Select(0, textBoxes(texti).Text.Length)
        End If
    End Sub

    Private Sub TextBox0_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox0.LostFocus
        texti = 0
        Call TextBox_LostFocus()
    End Sub

    Private Sub TextBox0_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox0.TextChanged
        texti = 0
        ' TextBox_TextChanged runs on every edit as well as on leaving the field, so anything
        ' added to it must be cheap.
        Call TextBox_TextChanged()
    End Sub

End Class
