Imports MySql.Data.MySqlClient
Partial Public Class PurchaseForm
    Inherits System.Windows.Forms.Form

    Dim DataGridInited As Boolean

    Private Sub PurchaseForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If testPgmLogicOn Then testPgmLogic &= "from_load | "
        tableno1 = 20       ' purchd1
        tableno2 = 21       ' purchd2
        hpurperiod = 3      ' months of purchases in the pick list
        _amountDecimalFactor = 100  ' amounts round to 2 decimals
        form_init()    ' initilize form without data

        ' The pick-list routines load the purchase list (seldt1) and the vendor list (seldt7)
        ' that validation and up/down read.
        texti = 0 : ComboBox_GotFocus()
        selsqlstr7 = "SELECT * FROM vendor order by vendor_code "
        texti = 7 : ComboBox_GotFocus()

        new_rec()   ' default new record
        rowIndex = -1
        newflag = False

        new_butt.Enabled = True
        save_butt.Enabled = False
        posting_butt.Enabled = False
        del_butt.Enabled = False
        print_butt.Enabled = True
        up_butt.Enabled = True
        down_butt.Enabled = True
        If selmaxrow1 < 0 Then
            print_butt.Enabled = False
            up_butt.Enabled = False
            down_butt.Enabled = False
        End If
        Sortkey = ""
        status.Text = ""
    End Sub

    Private Sub PurchaseForm_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        If testPgmLogicOn Then testPgmLogic &= "from_close | "
        If mainmenu = 2 Then
            Dim child As New mainfrm2()
            child.Show()
        End If
    End Sub

    Private Sub db_init()
        If testPgmLogicOn Then testPgmLogic &= "db_init | "
        tableno1FldNo(0) = 1        ' purchd1 purch_no
        tableno1FldNo(1) = 4        ' purchd1 purch_date
        tableno1FldNo(2) = 6        ' purchd1 purch_mtime
        tableno1FldNo(3) = 9        ' purchd1 total_amt1
        tableno1FldNo(4) = 11       ' purchd1 remark1
        tableno1FldNo(5) = 12       ' purchd1 remark2
        tableno1FldNo(6) = 13       ' purchd1 remark3
        tableno1FldNo(7) = 14       ' purchd1 vendor_code
        tableno1DispfldMax = 7

        ' Grid column x holds purchd2 field tableno2FldNo(x).
        tableno2FldNo(0) = 3        ' purchd2 row_seq
        tableno2FldNo(1) = 4        ' purchd2 prd_code
        tableno2FldNo(2) = 5        ' purchd2 prd_desc
        tableno2FldNo(3) = 11       ' purchd2 prd_brand
        tableno2FldNo(4) = 6        ' purchd2 prd_qty
        tableno2FldNo(5) = 7        ' purchd2 u_price2
        tableno2FldNo(6) = 8        ' purchd2 u_discount1
        tableno2FldNo(7) = 9        ' purchd2 u_amt
        tableno2FldNo(8) = 10       ' purchd2 expire_date
        tableno2DispfldMax = 8

        textbox(0) = TextBox0
        textbox(1) = TextBox1
        textbox(2) = TextBox2
        textbox(3) = TextBox3
        textbox(4) = TextBox4
        textbox(5) = TextBox5
        textbox(6) = TextBox6
        textbox(7) = TextBox7

        ComboBox(0) = ComboBox0
        ComboBox(4) = ComboBox4
        ComboBox(5) = ComboBox5
        ComboBox(6) = ComboBox6
        ComboBox(7) = ComboBox7
    End Sub

    Private Sub datagrid_init()
        If DataGridInited = True Then
            Exit Sub
        End If
        DataGridInited = True

        ' Columns 0 to 10 are shown and read through DataGrid1.Item; 11 and 12 only carry data.
        Dim names() As String = {"row_seq", "prd_code", "prd_desc", "prd_brand", "prd_qty", "u_price2", "u_discount1", "u_amt", "expire_date", "prd_ohqty", "average_cost", "bar_code", "bar_qty"}
        Dim types() As String = {"System.Int32", "System.String", "System.String", "System.String", "System.Int32", "System.Double", "System.Double", "System.Double", "System.String", "System.Int32", "System.Double", "System.String", "System.Int32"}
        Dim headers() As String = {"行", "產品編號", "產品內容", "品牌", "數量", "單價", "折扣%", "金額", "到期日", "存量", "平均成本"}
        Dim widths() As Integer = {40, 130, 250, 80, 70, 90, 60, 100, 90, 70, 90}
        Dim formats() As String = {"####", "", "", "", "###,##0", "###,##0.00", "##0.00", "#,###,##0.00", "", "###,##0", "###,##0.00"}
        Dim i As Integer
        Dim aColumn As DataColumn
        For i = 0 To names.Length - 1
            aColumn = New DataColumn()
            aColumn.DataType = System.Type.GetType(types(i))
            aColumn.ColumnName = names(i)
            myGridTable.Columns.Add(aColumn)
        Next

        Dim TableStyle1 As New DataGridTableStyle
        TableStyle1.MappingName = myGridTable.TableName
        TableStyle1.AlternatingBackColor = Color.LightGoldenrodYellow
        Dim TextCol As DataGridTextBoxColumn
        For i = 0 To headers.Length - 1
            TextCol = New DataGridTextBoxColumn
            TextCol.MappingName = names(i)
            TextCol.HeaderText = headers(i)
            TextCol.Width = widths(i)
            TextCol.NullText = ""
            TextCol.Format = formats(i)
            If formats(i) <> "" Then TextCol.Alignment = HorizontalAlignment.Right
            ' Columns filled by lookups or calculation are not typed into.
            TextCol.ReadOnly = (i = 0 Or i = 2 Or i = 3 Or i = 7 Or i = 9 Or i = 10)
            TableStyle1.GridColumnStyles.Add(TextCol)
        Next
        TableStyle1.AllowSorting = False
        DataGrid1.TableStyles.Add(TableStyle1)
        myGridTable.Clear()
        DataGrid1.DataSource = New DataView(myGridTable)

        AddHandler myGridTable.ColumnChanging, AddressOf myGridTable_Column_Changing
        AddHandler myGridTable.ColumnChanged, AddressOf myGridTable_Column_Changed
        AddHandler myGridTable.RowChanging, AddressOf myGridTable_Row_Changing
        AddHandler myGridTable.RowChanged, AddressOf myGridTable_Row_Changed
        AddHandler myGridTable.RowDeleting, AddressOf myGridTable_Row_deleting
        AddHandler myGridTable.RowDeleted, AddressOf myGridTable_Row_deleted
    End Sub

    Private Sub form_init()
        If testPgmLogicOn Then testPgmLogic &= "from_init | "
        printpgmname = Me.Text      ' save the original text to printpgmname
        Me.Text = coname1 + " , " + DbaseName + " - " + Me.Text + "  - " + shoptext
        db_init()
        DataGridInited = False
        datagrid_init()
    End Sub

    ''' <summary>
    ''' Fills every header box with its purchd1 dictionary default and blanks the vendor name.
    ''' </summary>
    Private Sub new_rec()
        If testPgmLogicOn Then testPgmLogic &= "new_rec | "
        For x As Integer = 0 To tableno1DispfldMax
            textleave = False
            textbox(x).Text = DictItem(tableno1).DfldDefVal(tableno1FldNo(x)) & ""
        Next
        Label7a.Text = ""
    End Sub

    Private Sub new_butt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles new_butt.Click
        If testPgmLogicOn Then testPgmLogic &= "new_butt_click | "
        status.Text = ""
        new_butt.Enabled = False
        save_butt.Enabled = True
        posting_butt.Enabled = False
        print_butt.Enabled = False
        newflag = True
        new_rec()
        rowIndex = -1
        textbox(1).Text = Formatdate2(todate1)
        textbox(2).Text = FormatTime2(Now)
        ' "NEW" marks a purchase that has no number yet; save gives it one.
        textbox(0).Text = "NEW"
        myGridTable.Clear()
        myGridTable.AcceptChanges()
        DataGrid1.Refresh()
        ' Mono's DataGrid starts no new row when typing begins in an empty grid, so the first line
        ' is opened here as the grid opens every later one; its editing box takes the focus before
        ' DataGrid1_Enter can put the cursor on the product code, so that is done here too.
        BindingContext(DataGrid1.DataSource).AddNew()
        DataGrid1.Focus()
        DataGrid1.CurrentCell = New DataGridCell(0, 1)
    End Sub

    ''' <summary>
    ''' Shows purchase textbox(0): the header from purchd1 and its lines from purchd2. A posted
    ''' purchase (status "p,") can be printed but neither saved nor posted again.
    ''' </summary>
    Private Sub read_rec()
        If testPgmLogicOn Then testPgmLogic &= "read_rec | "
        Dim mydatatable As New DataTable
        Dim mydatagridTable As New DataTable
        Dim da As New MySqlDataAdapter("SELECT * FROM purchd1 where shop = ?shop and purch_no = ?purch_no order by shop, purch_no ", mysqlconnstring)
        da.SelectCommand.Parameters.AddWithValue("?shop", shopno)
        da.SelectCommand.Parameters.AddWithValue("?purch_no", textbox(0).Text)
        da.Fill(mydatatable)
        If mydatatable.Rows.Count = 0 Then ' no record
            Exit Sub
        End If

        textleave = False
        new_rec()
        Sortkey = mydatatable.Rows(0).Item(1)
        Dim i, i1 As Integer
        Dim myfldtype As String
        Dim myvalue As Object
        For i = 0 To tableno1DispfldMax
            ' The vendor box is validated again on the change, which fills Label7a.
            textleave = (i = 7)
            myfldtype = DictItem(tableno1).DfldType1(tableno1FldNo(i))
            myvalue = mydatatable.Rows(0).Item(tableno1FldNo(i))
            If IsDBNull(myvalue) Then
                If myfldtype = "n" OrElse myfldtype = "i" Then textbox(i).Text = 0 Else textbox(i).Text = ""
            ElseIf myfldtype = "n" OrElse myfldtype = "i" Then
                textbox(i).Text = Format(myvalue, DictItem(tableno1).DfldMask(tableno1FldNo(i)))
            ElseIf myfldtype = "d" Then
                textbox(i).Text = Formatdate2(myvalue)
            Else
                textbox(i).Text = myvalue
            End If
        Next
        textleave = False
        If Not IsDBNull(mydatatable.Rows(0).Item(tableno1FldNo(2))) Then
            textbox(2).Text = FormatTime2(mydatatable.Rows(0).Item(tableno1FldNo(2)))
        End If

        da = New MySqlDataAdapter("SELECT * FROM purchd2 where shop = ?shop and purch_no = ?purch_no order by shop, purch_no, row_seq ", mysqlconnstring)
        da.SelectCommand.Parameters.AddWithValue("?shop", shopno)
        da.SelectCommand.Parameters.AddWithValue("?purch_no", textbox(0).Text)
        da.Fill(mydatagridTable)
        EnterCellTxt = False
        myGridTable.Clear()
        For i1 = 0 To mydatagridTable.Rows.Count - 1
            myGridTable.Rows.Add(myGridTable.NewRow)
            For i = 0 To tableno2DispfldMax
                myvalue = mydatagridTable.Rows(i1).Item(tableno2FldNo(i))
                If Not IsDBNull(myvalue) And DictItem(tableno2).DfldType1(tableno2FldNo(i)) = "d" Then
                    myvalue = Formatdate2(myvalue)
                End If
                myGridTable.Rows(i1).Item(i) = myvalue
            Next
        Next
        myGridTable.AcceptChanges()
        DataGrid1.Refresh()

        save_butt.Enabled = True
        print_butt.Enabled = True
        posting_butt.Enabled = True
        If (mydatatable.Rows(0).Item(3) & "").StartsWith("p,") Then
            save_butt.Enabled = False
            posting_butt.Enabled = False
        End If
    End Sub

End Class
