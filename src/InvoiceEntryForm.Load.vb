' Prepares an invoice entry form when it opens: it loads one shop's invoice rows plus the
' payment-method and remark lookup tables, builds the field maps and control arrays, creates the
' line-item grid, and then sets which fields and buttons are usable from global mode flags.
' Control runs Load → three queries → form_init (title, layout, db_init, datagrid_init, captions,
' colours) → visibility and read-only rules → default settings → new_rec → button states. The
' members share the tableno1FldNo/tableno2FldNo maps, the textbox and ComboBox arrays, myGridTable
' and the selmaxrow counters. db_init must run before anything indexes textbox or ComboBox, and
' form_init is where that happens.
Imports MySql.Data.MySqlClient

Partial Public Class InvoiceEntryForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs once as the form opens. The queries come first so that selmaxrow1 is known when the
    ''' buttons are set at the end. Every textbox(...) access below depends on form_init having
    ''' filled the arrays.
    ''' </summary>
    Private Sub dp001_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Init1.testPgmLogicOn = True Then
            Init1.testPgmLogic = Init1.testPgmLogic + "from_load | "
        End If

        ' tableno1 picks the Init1.DictItem entry that new_rec reads default values from. tableno2
        ' is set alongside it for the detail table.
        tableno1 = 8        ' invh1
        tableno2 = 11       ' invd1

        ' The non-hinv branch reads detail rows from invd1 in ascending inv_no order. The hinv
        ' branch reads header rows from invh1 in descending order. In both, the shop number is
        ' passed through MySqlHelper.EscapeString before it is concatenated into the SQL.
        ' selmaxrow1 is the last row index, so an empty result gives -1.
        If Init1.hinv = False Then
            seldt1.Clear()
            selsqlstr1 = "SELECT * FROM invd1 where shop = '" + MySqlHelper.EscapeString(Init1.shopno) + "' order by shop, inv_no "
            Init1.opensqldbase(selsqlstr1, seldt1, seldbopenrst1)
            selmaxrow1 = seldt1.Rows.Count - 1
        Else
            seldt1.Clear()
            selsqlstr1 = "SELECT * FROM invh1 where shop = '" + MySqlHelper.EscapeString(Init1.shopno) + "' order by shop, inv_no desc "
            Init1.opensqldbase(selsqlstr1, seldt1, seldbopenrst1)
            selmaxrow1 = seldt1.Rows.Count - 1
        End If

        ' The paymeth and remark1 lookups are not filtered by shop. Their last-row indexes are
        ' kept in selmaxrow7 and selmaxrow16.
        seldt7.Clear()
        selsqlstr7 = "SELECT * FROM paymeth order by paymeth_code "
        Init1.opensqldbase(selsqlstr7, seldt7, seldbopenrst7)
        selmaxrow7 = seldt7.Rows.Count - 1

        seldt16.Clear()
        selsqlstr16 = "SELECT * FROM remark1 order by remark1_code "
        Init1.opensqldbase(selsqlstr16, seldt16, seldbopenrst16)
        selmaxrow16 = seldt16.Rows.Count - 1

        ' Must come before the lines below: form_init calls db_init, which assigns the textbox and
        ' ComboBox arrays. Until then those array entries are not set.
        form_init()    ' initilize form without data

        ' Slots 1 and 2 carry the date and time captions set in form_init. They stay disabled in
        ' every mode. Slots 9, 12 and 15 are hidden in every mode.
        textbox(1).Enabled = False
        textbox(2).Enabled = False
        textbox(9).Visible = False
        textbox(12).Visible = False
        textbox(15).Visible = False
        ' The Hold field (slot 17) and the deposit field (slot 18) are shown only when their
        ' ProgramRoutines flags are on. isPassedDeposit ends up False in both branches.
        If ProgramRoutines.isHoldInv = False Then
            Label17.Visible = False
            textbox(17).Visible = False
        Else
            Label17.Visible = True
            textbox(17).Visible = True
        End If
        If ProgramRoutines.isDeposit = True Then
            Label18.Visible = True
            textbox(18).Visible = True
            isPassedDeposit = False
        Else
            Label18.Visible = False
            textbox(18).Visible = False
            isPassedDeposit = False
        End If
        ' The loop starts at 1, so textbox(0) is not made read-only here. Slots 1 through
        ' tableno1DispfldMax (18) are.
        If Init1.enquiry Then
            For x As Integer = 1 To tableno1DispfldMax
                textbox(x).ReadOnly = True
            Next
            DataGrid1.ReadOnly = True
        End If

        ' These settings are applied on every load, whatever the mode.
        hinvperiod = 24         ' default 24 (hour)
        defaultpaycash = "CASH" ' default paymeth = CASH
        _amountDecimalFactor = 10              ' default (10 or 20) times of paid_amount for parking
        disp_cashexchange = True ' default display exchange cash
        checknegativestock = True  ' default always check stock must not be negative
        allownegativestock = False  ' default do not allow stock to be negative

        ' Fills the header textboxes with dictionary defaults. rowIndex is then reset to -1 and
        ' newflag to False.
        new_rec()   ' default new record
        rowIndex = -1
        newflag = False   ' delete new rec flag = false , disable save button

        ' Buttons start from this baseline, and each later block may override it. Order matters:
        ' the invnew block runs last, so with invnew and enquiry both on, new_butt still ends up
        ' enabled.
        new_butt.Enabled = False
        save_butt.Enabled = False
        del_butt.Enabled = False

        print_butt.Enabled = True
        up_butt.Enabled = True
        down_butt.Enabled = True

        ' selmaxrow1 is -1 when the shop query returned no rows. In that case save, print and row
        ' navigation are all turned off.
        If selmaxrow1 < 0 Then
            save_butt.Enabled = False
            print_butt.Enabled = False
            up_butt.Enabled = False
            down_butt.Enabled = False
        End If


        If Init1.enquiry Then
            new_butt.Enabled = False
            save_butt.Enabled = False
            del_butt.Enabled = False
        End If

        ' In hinv mode both enquiry buttons are hidden. Otherwise only enq2_butt is made visible,
        ' and enq1_butt keeps its designer setting.
        If Init1.hinv Then
            enq1_butt.Visible = False
            enq2_butt.Visible = False
        Else
            enq2_butt.Visible = True
        End If

        ' The leading & makes "s" the access key. The caption reads "finish" for a new invoice and
        ' "save" otherwise. Print is off for a new invoice.
        If Init1.invnew = True Then
            new_butt.Enabled = True
            print_butt.Enabled = False
            save_butt.Text = "&s 完成"
        Else
            new_butt.Enabled = False
            save_butt.Text = "&s 儲存"

        End If

        Sortkey = ""
        status.Text = ""

    End Sub


    ''' <summary>
    ''' When Init1.mainmenu is 2, closing this form opens a new mainfrm2 instance. For any other
    ''' value, nothing is shown.
    ''' </summary>
    Private Sub dp001_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        If Init1.testPgmLogicOn = True Then
            Init1.testPgmLogic = Init1.testPgmLogic + "from_close | "
        End If

        If Init1.mainmenu = 2 Then
            Dim child As New mainfrm2()
            child.Show()
        End If

    End Sub


    ''' <summary>
    ''' tableno1FldNo maps each header display slot (0–18) to a field number in the tableno1
    ''' dictionary entry, and -1 marks a slot with no field. Example: slot 3 maps to 22, so new_rec
    ''' sets textbox(3) from DictItem(8).DfldDefVal(22). tableno1DispfldMax must equal the highest
    ''' slot index, because loops run from 0 or 1 up to it.
    ''' </summary>
    Private Sub db_init()
        If Init1.testPgmLogicOn = True Then
            Init1.testPgmLogic = Init1.testPgmLogic + "db_init | "
        End If

        tableno1FldNo(0) = 1        ' invh1   
        tableno1FldNo(1) = 4        ' invh1   
        tableno1FldNo(2) = 6        ' invh1   
        tableno1FldNo(3) = 22        ' invh1   
        tableno1FldNo(4) = 21        ' invh1   
        tableno1FldNo(5) = 23        ' invh1   
        tableno1FldNo(6) = -1        ' invh1   sort
        tableno1FldNo(7) = 8        ' invh1   
        tableno1FldNo(8) = 9        ' invh1   
        tableno1FldNo(9) = 10        ' invh1   
        tableno1FldNo(10) = 12        ' invh1   
        tableno1FldNo(11) = 13        ' invh1   
        tableno1FldNo(12) = 14        ' invh1   
        tableno1FldNo(13) = 16        ' invh1   
        tableno1FldNo(14) = 17        ' invh1   
        tableno1FldNo(15) = 18        ' invh1   
        tableno1FldNo(16) = 24        ' invh1   
        tableno1FldNo(17) = 25        ' invh1   
        tableno1FldNo(18) = 26        ' invh1   
        tableno1DispfldMax = 18

        ' Same mapping for the detail table, slots 0–7, with tableno2DispfldMax as the last index.
        tableno2FldNo(0) = 2        ' invd1   
        tableno2FldNo(1) = 3        ' invd1   
        tableno2FldNo(2) = 5        ' invd1   
        tableno2FldNo(3) = 12        ' invd1 May contain autocal   
        tableno2FldNo(4) = 6        ' invd1 May contain autopromotion   
        tableno2FldNo(5) = 7        ' invd1   
        tableno2FldNo(6) = 10        ' invd1   
        tableno2FldNo(7) = 11        ' invd1   
        tableno2DispfldMax = 7

        ' Slot index equals the number in the control name. Other methods work only through this
        ' array, never the named controls.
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
        textbox(10) = TextBox10
        textbox(11) = TextBox11
        textbox(12) = TextBox12
        textbox(13) = TextBox13
        textbox(14) = TextBox14
        textbox(15) = TextBox15
        textbox(16) = TextBox16
        textbox(17) = TextBox17
        textbox(18) = TextBox18

        ' combo box array, must set by tableno1FldNo(y)
        ComboBox(0) = ComboBox0        ' must set by tableno1FldNo(y)
        ' Only slots 0, 7, 10, 13 and 16 get a combo box. They are the same slots form_init
        ' colours Azure; other ComboBox indexes are not assigned here.
        ComboBox(7) = ComboBox7        ' must set by tableno1FldNo(y)
        ComboBox(10) = ComboBox10        ' must set by tableno1FldNo(y)
        ComboBox(13) = ComboBox13        ' must set by tableno1FldNo(y)
        ComboBox(16) = ComboBox16        ' must set by tableno1FldNo(y)

    End Sub


    ''' <summary>
    ''' DataGridInited prevents a second run from adding the columns, style and event handlers
    ''' again. form_init sets the flag to False just before calling this.
    ''' </summary>
    Private Sub datagrid_init()
        If DataGridInited = True Then
            Exit Sub
        End If
        DataGridInited = True

        Dim mydv As DataView

        'create the column of the datatable to display 

        Dim aColumn As DataColumn
        ' The table gets 11 columns. autocal and autopromotion receive no column style below, so
        ' they hold row data without being shown. The grid therefore displays 9 columns.
        aColumn = New DataColumn()
        aColumn.DataType = System.Type.GetType("System.Int32")
        aColumn.ColumnName = "row_seq"
        myGridTable.Columns.Add(aColumn)

        aColumn = New DataColumn()
        aColumn.DataType = System.Type.GetType("System.String")
        aColumn.ColumnName = "prd_code"
        myGridTable.Columns.Add(aColumn)

        aColumn = New DataColumn()
        aColumn.DataType = System.Type.GetType("System.String")
        aColumn.ColumnName = "prd_desc"
        myGridTable.Columns.Add(aColumn)

        aColumn = New DataColumn()
        aColumn.DataType = System.Type.GetType("System.String")
        aColumn.ColumnName = "prd_brand"
        myGridTable.Columns.Add(aColumn)

        aColumn = New DataColumn()
        aColumn.DataType = System.Type.GetType("System.Int32")
        aColumn.ColumnName = "prd_qty"
        myGridTable.Columns.Add(aColumn)

        aColumn = New DataColumn()
        aColumn.DataType = System.Type.GetType("System.Double")
        aColumn.ColumnName = "u_sell_price1"
        myGridTable.Columns.Add(aColumn)

        aColumn = New DataColumn()
        aColumn.DataType = System.Type.GetType("System.Double")
        aColumn.ColumnName = "u_discount1"
        myGridTable.Columns.Add(aColumn)

        aColumn = New DataColumn()
        aColumn.DataType = System.Type.GetType("System.Double")
        aColumn.ColumnName = "u_amt"
        myGridTable.Columns.Add(aColumn)

        aColumn = New DataColumn()
        aColumn.DataType = System.Type.GetType("System.Int32")
        aColumn.ColumnName = "prd_ohqty"
        myGridTable.Columns.Add(aColumn)

        aColumn = New DataColumn()
        aColumn.DataType = System.Type.GetType("System.String")
        aColumn.ColumnName = "autocal"
        myGridTable.Columns.Add(aColumn)

        aColumn = New DataColumn()
        aColumn.DataType = System.Type.GetType("System.String")
        aColumn.ColumnName = "autopromotion"
        myGridTable.Columns.Add(aColumn)

        Dim TextCol0 As DataGridTextBoxColumn
        Dim TextCol As DataGridTextBoxColumn
        Dim TextCol2 As DataGridTextBoxColumn
        Dim TextCol3 As DataGridTextBoxColumn
        Dim TextCol4 As DataGridTextBoxColumn
        Dim TextCol5 As DataGridTextBoxColumn
        Dim TextCol6 As DataGridTextBoxColumn
        Dim TextCol7 As DataGridTextBoxColumn
        Dim TextCol8 As DataGridTextBoxColumn

        'Table Style
        Dim TableStyle1 As DataGridTableStyle
        TableStyle1 = New DataGridTableStyle
        ' The style applies only because its MappingName matches the name of the table behind the
        ' DataView bound below.
        TableStyle1.MappingName = myGridTable.TableName
        TableStyle1.AlternatingBackColor = Color.LightGoldenrodYellow
        'Format Columns
        'Col0 
        TextCol0 = New DataGridTextBoxColumn
        With TextCol0
            .MappingName = "row_seq"
            .HeaderText = "行"
            .Width = 40
            .NullText = ""
            .Format = "####"
            .Alignment = HorizontalAlignment.Right
            .ReadOnly = True
        End With
        TableStyle1.GridColumnStyles.Add(TextCol0)

        'Col1 
        TextCol = New DataGridTextBoxColumn
        With TextCol
            .MappingName = "prd_code"
            .HeaderText = "產品編號"
            .Width = 130
            .NullText = ""
            ' Product codes typed in the grid are limited to 20 characters.
            .TextBox.MaxLength = 20
        End With
        TableStyle1.GridColumnStyles.Add(TextCol)

        'Col2 prd_desc
        TextCol2 = New DataGridTextBoxColumn
        With TextCol2
            .MappingName = "prd_desc"
            .HeaderText = "產品內容"
            .Width = 280
            .NullText = ""
            .ReadOnly = True
        End With
        TableStyle1.GridColumnStyles.Add(TextCol2)

        'Col3
        TextCol3 = New DataGridTextBoxColumn
        With TextCol3
            .MappingName = "prd_brand"
            .HeaderText = "品牌"
            .Width = 90
            .NullText = ""
            .ReadOnly = True
        End With
        TableStyle1.GridColumnStyles.Add(TextCol3)

        'Col4 
        TextCol4 = New DataGridTextBoxColumn
        With TextCol4
            .MappingName = "prd_qty"
            .HeaderText = "數量"
            .Width = 70
            .NullText = ""
            .Format = "###,##0"
            .Alignment = HorizontalAlignment.Right
        End With
        TableStyle1.GridColumnStyles.Add(TextCol4)

        'Col5 
        TextCol5 = New DataGridTextBoxColumn
        With TextCol5
            .MappingName = "u_sell_price1"
            .HeaderText = "單價"
            .Width = 90
            .NullText = ""
            .Format = "###,##0.00"
            .Alignment = HorizontalAlignment.Right
        End With
        TableStyle1.GridColumnStyles.Add(TextCol5)

        'Col5a 
        TextCol6 = New DataGridTextBoxColumn
        With TextCol6
            .MappingName = "u_discount1"
            .HeaderText = "折扣%"
            .Width = 60
            .NullText = ""
            .Format = "##0.00"
            .Alignment = HorizontalAlignment.Right
        End With
        TableStyle1.GridColumnStyles.Add(TextCol6)

        'Col6
        TextCol7 = New DataGridTextBoxColumn
        With TextCol7
            .MappingName = "u_amt"
            .HeaderText = "金額"
            .Width = 100
            .NullText = ""
            .Format = "#,###,##0.00"
            ' Amount is read-only in the grid, like row number, description and brand. Quantity,
            ' price, discount and stock stay editable.
            .ReadOnly = True
            .Alignment = HorizontalAlignment.Right
        End With
        TableStyle1.GridColumnStyles.Add(TextCol7)

        'Col7
        TextCol8 = New DataGridTextBoxColumn
        With TextCol8
            .MappingName = "prd_ohqty"
            .HeaderText = "存量"
            .Width = 70
            .NullText = ""
            .Format = "###,##0"
            .Alignment = HorizontalAlignment.Right
        End With
        TableStyle1.GridColumnStyles.Add(TextCol8)

        ' Sorting is switched off, so grid rows keep their insertion order.
        TableStyle1.AllowSorting = False

        DataGrid1.TableStyles.Add(TableStyle1)
        ' make sure no data at start
        myGridTable.Clear()
        ' The grid is bound to a DataView over myGridTable rather than to the table itself. Row
        ' edits still land in myGridTable and raise its events.
        mydv = New DataView(myGridTable)

        DataGrid1.DataSource = mydv

        ' The handlers are attached after the table is built and cleared, so the setup above runs
        ' without triggering them.
        AddHandler myGridTable.ColumnChanging, AddressOf myGridTable_Column_Changing
        AddHandler myGridTable.ColumnChanged, AddressOf myGridTable_Column_Changed
        AddHandler myGridTable.RowChanging, AddressOf myGridTable_Row_Changing
        AddHandler myGridTable.RowChanged, AddressOf myGridTable_Row_Changed
        AddHandler myGridTable.RowDeleting, AddressOf myGridTable_Row_deleting
        AddHandler myGridTable.RowDeleted, AddressOf myGridTable_Row_deleted

    End Sub

    ''' <summary>
    ''' Builds the title, lays out the controls, then calls db_init and datagrid_init before any
    ''' code that touches the arrays.
    ''' </summary>
    Private Sub form_init()
        If Init1.testPgmLogicOn = True Then
            Init1.testPgmLogic = Init1.testPgmLogic + "from_init | "
        End If

        ' Keeps the designer caption before the title is rewritten below.
        printpgmname = Me.Text      ' save the original text to printpgmname

        Me.Text = Init1.coname1 + " , " + Init1.DbaseName + " - " + Me.Text

        If Init1.invnew = True Then
            Me.Text = Me.Text + "-新增"
        End If
        If Init1.invnew = False And Init1.enquiry = False Then
            Me.Text = Me.Text + "-更改"
        End If
        ' In hinv mode the title is rebuilt from scratch, which drops the new/change suffixes. The
        ' enquiry suffix and shop text are still appended after it. Example: hinv plus enquiry
        ' gives company, database, old-invoice text, then "-查詢" and the shop text.
        If Init1.hinv = True Then
            Me.Text = Init1.coname1 + " , " + Init1.DbaseName + " - " + "舊發票"
        End If
        If Init1.enquiry Then
            Me.Text = Me.Text + "-查詢"
        End If
        Me.Text = Me.Text + "  - " + Init1.shoptext

        ' Bottom controls are placed relative to the form size. At Height 700, the status bar sits
        ' at 640, the main button row at 580, and enq1/up at 530. dp001_SizeChanged repeats these
        ' figures, so a change here must be made there too.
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
        print_butt.Top = Me.Height - 120
        print_butt.Left = 500
        exit_butt.Top = Me.Height - 120
        exit_butt.Left = 650
        enq1_butt.Top = Me.Height - 170
        enq1_butt.Left = Me.Width - 250
        enq2_butt.Top = Me.Height - 120
        enq2_butt.Left = Me.Width - 250

        up_butt.Top = Me.Height - 170
        up_butt.Left = Me.Width - 130
        down_butt.Top = Me.Height - 120
        down_butt.Left = Me.Width - 130

        Label80.Top = 30
        Label80.Left = Me.Width - 250

        Label81.Top = 50
        Label81.Left = Me.Width - 250

        ' db_init must precede the caption and colour code below, which index the textbox and
        ' ComboBox arrays.
        db_init()

        DataGridInited = False
        datagrid_init()

        Label0.Text = "發票編號 : "
        Label1.Text = "日期 : "
        Label2.Text = "時間 : "
        Label3.Text = "總金額 : "
        Label4.Text = "折扣%:"
        Label6.Text = "欠款   : "
        Label7.Text = "付款方式"
        Label8.Text = "金額"
        Label9.Text = "現金找續"
        Label16.Text = "備註     : "
        Label17.Text = "Hold : "
        Label18.Text = "訂金 : "

        ' Azure marks the five slots that have a combo box.
        textbox(0).BackColor = Color.Azure
        ComboBox(0).BackColor = Color.Azure
        textbox(7).BackColor = Color.Azure
        ComboBox(7).BackColor = Color.Azure
        textbox(10).BackColor = Color.Azure
        ComboBox(10).BackColor = Color.Azure
        textbox(13).BackColor = Color.Azure
        ComboBox(13).BackColor = Color.Azure
        textbox(16).BackColor = Color.Azure
        ComboBox(16).BackColor = Color.Azure

        ' In enquiry mode the textboxes of slots 7, 10, 13 and 16 go back to the control colour.
        ' Slot 0 and all five combo boxes keep Azure.
        If Init1.enquiry Then
            textbox(7).BackColor = SystemColors.Control
            textbox(10).BackColor = SystemColors.Control
            textbox(13).BackColor = SystemColors.Control
            textbox(16).BackColor = SystemColors.Control
        End If

    End Sub

    ''' <summary>
    ''' Re-applies the same offsets as form_init on every resize, so the buttons and status bar
    ''' follow the form's bottom and right edges.
    ''' </summary>
    Private Sub dp001_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        If Init1.testPgmLogicOn = True Then
            Init1.testPgmLogic = Init1.testPgmLogic + "from_sizechanged | "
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
        print_butt.Top = Me.Height - 120
        print_butt.Left = 500
        exit_butt.Top = Me.Height - 120
        exit_butt.Left = 650
        enq1_butt.Top = Me.Height - 170
        enq1_butt.Left = Me.Width - 250
        enq2_butt.Top = Me.Height - 120
        enq2_butt.Left = Me.Width - 250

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
    ''' For each header slot 0–18, a -1 map entry blanks the textbox. Any other entry loads that
    ''' field's dictionary default, and an empty default also gives a blank box. textleave is reset
    ''' on each pass. Afterwards the summary labels, including Label80 and Label81, are cleared.
    ''' </summary>
    Private Sub new_rec()
        If Init1.testPgmLogicOn = True Then
            Init1.testPgmLogic = Init1.testPgmLogic + "new_rec | "
        End If

        For x As Integer = 0 To tableno1DispfldMax
            textleave = False
            If tableno1FldNo(x) = -1 Then
                textbox(x).Text = ""
            Else
                If Init1.DictItem(tableno1).DfldDefVal(tableno1FldNo(x)) = "" Then
                    textbox(x).Text = ""
                Else
                    textbox(x).Text = Init1.DictItem(tableno1).DfldDefVal(tableno1FldNo(x))
                End If
            End If

        Next

        Label7a.Text = ""
        Label9a.Text = ""
        Label10a.Text = ""
        Label13a.Text = ""
        Label80.Text = ""
        Label81.Text = ""

    End Sub

#Region "Declaration"

#End Region

End Class
