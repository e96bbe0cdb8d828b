Partial Class InvoiceEntryForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents ComboBox16 As System.Windows.Forms.ComboBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents TextBox18 As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ComboBox10 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox13 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox7 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
    Friend WithEvents Label10a As System.Windows.Forms.Label
    Friend WithEvents Label13a As System.Windows.Forms.Label
    Friend WithEvents Label7a As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label0 = New System.Windows.Forms.Label
        Me.TextBox0 = New System.Windows.Forms.TextBox
        Me.ComboBox0 = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.Label80 = New System.Windows.Forms.Label
        Me.Label81 = New System.Windows.Forms.Label
        Me.DataGrid1 = New System.Windows.Forms.DataGrid
        Me.Label3 = New System.Windows.Forms.Label
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.Label9a = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.TextBox7 = New System.Windows.Forms.TextBox
        Me.ComboBox7 = New System.Windows.Forms.ComboBox
        Me.Label7a = New System.Windows.Forms.Label
        Me.TextBox8 = New System.Windows.Forms.TextBox
        Me.TextBox9 = New System.Windows.Forms.TextBox
        Me.TextBox10 = New System.Windows.Forms.TextBox
        Me.ComboBox10 = New System.Windows.Forms.ComboBox
        Me.Label10a = New System.Windows.Forms.Label
        Me.TextBox11 = New System.Windows.Forms.TextBox
        Me.TextBox12 = New System.Windows.Forms.TextBox
        Me.TextBox13 = New System.Windows.Forms.TextBox
        Me.ComboBox13 = New System.Windows.Forms.ComboBox
        Me.Label13a = New System.Windows.Forms.Label
        Me.TextBox14 = New System.Windows.Forms.TextBox
        Me.TextBox15 = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.TextBox16 = New System.Windows.Forms.TextBox
        Me.ComboBox16 = New System.Windows.Forms.ComboBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.TextBox17 = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.TextBox18 = New System.Windows.Forms.TextBox
        Me.new_butt = New System.Windows.Forms.Button
        Me.save_butt = New System.Windows.Forms.Button
        Me.del_butt = New System.Windows.Forms.Button
        Me.print_butt = New System.Windows.Forms.Button
        Me.exit_butt = New System.Windows.Forms.Button
        Me.enq1_butt = New System.Windows.Forms.Button
        Me.enq2_butt = New System.Windows.Forms.Button
        Me.up_butt = New System.Windows.Forms.Button
        Me.down_butt = New System.Windows.Forms.Button
        Me.status = New System.Windows.Forms.Label
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument
        Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label0
        '
        Me.Label0.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label0.Location = New System.Drawing.Point(10, 12)
        Me.Label0.Name = "Label0"
        Me.Label0.Size = New System.Drawing.Size(100, 20)
        Me.Label0.TabIndex = 40
        Me.Label0.Text = "發票編號 : "
        '
        'TextBox0
        '
        Me.TextBox0.Font = New System.Drawing.Font("MingLiU", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox0.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TextBox0.Location = New System.Drawing.Point(110, 8)
        Me.TextBox0.MaxLength = 10
        Me.TextBox0.Name = "TextBox0"
        Me.TextBox0.Size = New System.Drawing.Size(110, 27)
        Me.TextBox0.TabIndex = 0
        '
        'ComboBox0
        '
        Me.ComboBox0.BackColor = System.Drawing.Color.Azure
        Me.ComboBox0.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ComboBox0.Location = New System.Drawing.Point(110, 8)
        Me.ComboBox0.Name = "ComboBox0"
        Me.ComboBox0.Size = New System.Drawing.Size(560, 23)
        Me.ComboBox0.TabIndex = 1
        Me.ComboBox0.Visible = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label1.Location = New System.Drawing.Point(240, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 20)
        Me.Label1.TabIndex = 41
        Me.Label1.Text = "日期 : "
        '
        'TextBox1
        '
        Me.TextBox1.Font = New System.Drawing.Font("MingLiU", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox1.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TextBox1.Location = New System.Drawing.Point(300, 8)
        Me.TextBox1.MaxLength = 10
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(110, 27)
        Me.TextBox1.TabIndex = 42
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label2.Location = New System.Drawing.Point(430, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 20)
        Me.Label2.TabIndex = 43
        Me.Label2.Text = "時間 : "
        '
        'TextBox2
        '
        Me.TextBox2.Font = New System.Drawing.Font("MingLiU", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox2.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TextBox2.Location = New System.Drawing.Point(490, 8)
        Me.TextBox2.MaxLength = 10
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(110, 27)
        Me.TextBox2.TabIndex = 44
        '
        'Label80
        '
        Me.Label80.Font = New System.Drawing.Font("MingLiU", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label80.Location = New System.Drawing.Point(750, 30)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(240, 20)
        Me.Label80.TabIndex = 45
        '
        'Label81
        '
        Me.Label81.Font = New System.Drawing.Font("MingLiU", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label81.Location = New System.Drawing.Point(750, 50)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(240, 20)
        Me.Label81.TabIndex = 46
        '
        'DataGrid1
        '
        Me.DataGrid1.AllowNavigation = False
        Me.DataGrid1.CaptionVisible = False
        Me.DataGrid1.DataMember = ""
        Me.DataGrid1.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGrid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGrid1.Location = New System.Drawing.Point(5, 72)
        Me.DataGrid1.Name = "DataGrid1"
        Me.DataGrid1.Size = New System.Drawing.Size(1085, 296)
        Me.DataGrid1.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label3.Location = New System.Drawing.Point(10, 388)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(160, 20)
        Me.Label3.TabIndex = 47
        Me.Label3.Text = "總金額 : "
        '
        'TextBox3
        '
        Me.TextBox3.Font = New System.Drawing.Font("MingLiU", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox3.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TextBox3.Location = New System.Drawing.Point(175, 384)
        Me.TextBox3.MaxLength = 12
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(120, 27)
        Me.TextBox3.TabIndex = 48
        Me.TextBox3.ReadOnly = True
        Me.TextBox3.TabStop = False
        Me.TextBox3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label4.Location = New System.Drawing.Point(10, 420)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(95, 20)
        Me.Label4.TabIndex = 49
        Me.Label4.Text = "折扣%:"
        '
        'TextBox4
        '
        Me.TextBox4.Font = New System.Drawing.Font("MingLiU", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox4.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TextBox4.Location = New System.Drawing.Point(110, 416)
        Me.TextBox4.MaxLength = 6
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(60, 27)
        Me.TextBox4.TabIndex = 16
        Me.TextBox4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TextBox5
        '
        Me.TextBox5.Font = New System.Drawing.Font("MingLiU", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox5.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TextBox5.Location = New System.Drawing.Point(175, 416)
        Me.TextBox5.MaxLength = 12
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(120, 27)
        Me.TextBox5.TabIndex = 50
        Me.TextBox5.ReadOnly = True
        Me.TextBox5.TabStop = False
        Me.TextBox5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label6.Location = New System.Drawing.Point(10, 452)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(160, 20)
        Me.Label6.TabIndex = 51
        Me.Label6.Text = "欠款   : "
        '
        'TextBox6
        '
        Me.TextBox6.Font = New System.Drawing.Font("MingLiU", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox6.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TextBox6.Location = New System.Drawing.Point(175, 448)
        Me.TextBox6.MaxLength = 12
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(120, 27)
        Me.TextBox6.TabIndex = 52
        Me.TextBox6.CausesValidation = False
        Me.TextBox6.Enabled = False
        Me.TextBox6.TabStop = False
        Me.TextBox6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label9a
        '
        Me.Label9a.Font = New System.Drawing.Font("MingLiU", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label9a.Location = New System.Drawing.Point(10, 490)
        Me.Label9a.Name = "Label9a"
        Me.Label9a.Size = New System.Drawing.Size(300, 28)
        Me.Label9a.TabIndex = 53
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label7.Location = New System.Drawing.Point(330, 376)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(90, 20)
        Me.Label7.TabIndex = 54
        Me.Label7.Text = "付款方式"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label8.Location = New System.Drawing.Point(560, 376)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(120, 20)
        Me.Label8.TabIndex = 55
        Me.Label8.Text = "金額"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label9.Location = New System.Drawing.Point(690, 376)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(120, 20)
        Me.Label9.TabIndex = 56
        Me.Label9.Text = "現金找續"
        '
        'TextBox7
        '
        Me.TextBox7.Font = New System.Drawing.Font("MingLiU", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox7.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TextBox7.Location = New System.Drawing.Point(330, 396)
        Me.TextBox7.MaxLength = 10
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(90, 27)
        Me.TextBox7.TabIndex = 3
        '
        'ComboBox7
        '
        Me.ComboBox7.BackColor = System.Drawing.Color.Azure
        Me.ComboBox7.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ComboBox7.Location = New System.Drawing.Point(330, 396)
        Me.ComboBox7.Name = "ComboBox7"
        Me.ComboBox7.Size = New System.Drawing.Size(330, 23)
        Me.ComboBox7.TabIndex = 4
        Me.ComboBox7.Visible = False
        '
        'Label7a
        '
        Me.Label7a.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label7a.Location = New System.Drawing.Point(425, 400)
        Me.Label7a.Name = "Label7a"
        Me.Label7a.Size = New System.Drawing.Size(130, 20)
        Me.Label7a.TabIndex = 64
        '
        'TextBox8
        '
        Me.TextBox8.Font = New System.Drawing.Font("MingLiU", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox8.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TextBox8.Location = New System.Drawing.Point(560, 396)
        Me.TextBox8.MaxLength = 12
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(120, 27)
        Me.TextBox8.TabIndex = 5
        Me.TextBox8.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TextBox9
        '
        Me.TextBox9.Font = New System.Drawing.Font("MingLiU", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox9.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TextBox9.Location = New System.Drawing.Point(690, 396)
        Me.TextBox9.MaxLength = 12
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(120, 27)
        Me.TextBox9.TabIndex = 67
        Me.TextBox9.ReadOnly = True
        Me.TextBox9.TabStop = False
        Me.TextBox9.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TextBox10
        '
        Me.TextBox10.Font = New System.Drawing.Font("MingLiU", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox10.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TextBox10.Location = New System.Drawing.Point(330, 428)
        Me.TextBox10.MaxLength = 10
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Size = New System.Drawing.Size(90, 27)
        Me.TextBox10.TabIndex = 6
        '
        'ComboBox10
        '
        Me.ComboBox10.BackColor = System.Drawing.Color.Azure
        Me.ComboBox10.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ComboBox10.Location = New System.Drawing.Point(330, 428)
        Me.ComboBox10.Name = "ComboBox10"
        Me.ComboBox10.Size = New System.Drawing.Size(330, 23)
        Me.ComboBox10.TabIndex = 7
        Me.ComboBox10.Visible = False
        '
        'Label10a
        '
        Me.Label10a.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label10a.Location = New System.Drawing.Point(425, 432)
        Me.Label10a.Name = "Label10a"
        Me.Label10a.Size = New System.Drawing.Size(130, 20)
        Me.Label10a.TabIndex = 67
        '
        'TextBox11
        '
        Me.TextBox11.Font = New System.Drawing.Font("MingLiU", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox11.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TextBox11.Location = New System.Drawing.Point(560, 428)
        Me.TextBox11.MaxLength = 12
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.Size = New System.Drawing.Size(120, 27)
        Me.TextBox11.TabIndex = 8
        Me.TextBox11.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TextBox12
        '
        Me.TextBox12.Font = New System.Drawing.Font("MingLiU", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox12.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TextBox12.Location = New System.Drawing.Point(690, 428)
        Me.TextBox12.MaxLength = 12
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox12.Size = New System.Drawing.Size(120, 27)
        Me.TextBox12.TabIndex = 70
        Me.TextBox12.ReadOnly = True
        Me.TextBox12.TabStop = False
        Me.TextBox12.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TextBox13
        '
        Me.TextBox13.Font = New System.Drawing.Font("MingLiU", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox13.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TextBox13.Location = New System.Drawing.Point(330, 460)
        Me.TextBox13.MaxLength = 10
        Me.TextBox13.Name = "TextBox13"
        Me.TextBox13.Size = New System.Drawing.Size(90, 27)
        Me.TextBox13.TabIndex = 9
        '
        'ComboBox13
        '
        Me.ComboBox13.BackColor = System.Drawing.Color.Azure
        Me.ComboBox13.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ComboBox13.Location = New System.Drawing.Point(330, 460)
        Me.ComboBox13.Name = "ComboBox13"
        Me.ComboBox13.Size = New System.Drawing.Size(330, 23)
        Me.ComboBox13.TabIndex = 10
        Me.ComboBox13.Visible = False
        '
        'Label13a
        '
        Me.Label13a.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label13a.Location = New System.Drawing.Point(425, 464)
        Me.Label13a.Name = "Label13a"
        Me.Label13a.Size = New System.Drawing.Size(130, 20)
        Me.Label13a.TabIndex = 70
        '
        'TextBox14
        '
        Me.TextBox14.Font = New System.Drawing.Font("MingLiU", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox14.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TextBox14.Location = New System.Drawing.Point(560, 460)
        Me.TextBox14.MaxLength = 12
        Me.TextBox14.Name = "TextBox14"
        Me.TextBox14.Size = New System.Drawing.Size(120, 27)
        Me.TextBox14.TabIndex = 11
        Me.TextBox14.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TextBox15
        '
        Me.TextBox15.Font = New System.Drawing.Font("MingLiU", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox15.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TextBox15.Location = New System.Drawing.Point(690, 460)
        Me.TextBox15.MaxLength = 12
        Me.TextBox15.Name = "TextBox15"
        Me.TextBox15.Size = New System.Drawing.Size(120, 27)
        Me.TextBox15.TabIndex = 73
        Me.TextBox15.ReadOnly = True
        Me.TextBox15.TabStop = False
        Me.TextBox15.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label16.Location = New System.Drawing.Point(330, 504)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(90, 20)
        Me.Label16.TabIndex = 74
        Me.Label16.Text = "備註     : "
        '
        'TextBox16
        '
        Me.TextBox16.Font = New System.Drawing.Font("MingLiU", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox16.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TextBox16.Location = New System.Drawing.Point(420, 500)
        Me.TextBox16.MaxLength = 40
        Me.TextBox16.Name = "TextBox16"
        Me.TextBox16.Size = New System.Drawing.Size(390, 27)
        Me.TextBox16.TabIndex = 12
        '
        'ComboBox16
        '
        Me.ComboBox16.BackColor = System.Drawing.Color.Azure
        Me.ComboBox16.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ComboBox16.Location = New System.Drawing.Point(420, 500)
        Me.ComboBox16.Name = "ComboBox16"
        Me.ComboBox16.Size = New System.Drawing.Size(390, 23)
        Me.ComboBox16.TabIndex = 13
        Me.ComboBox16.Visible = False
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label17.Location = New System.Drawing.Point(830, 400)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(70, 20)
        Me.Label17.TabIndex = 75
        Me.Label17.Text = "Hold : "
        '
        'TextBox17
        '
        Me.TextBox17.Font = New System.Drawing.Font("MingLiU", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox17.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TextBox17.Location = New System.Drawing.Point(900, 396)
        Me.TextBox17.MaxLength = 1
        Me.TextBox17.Name = "TextBox17"
        Me.TextBox17.Size = New System.Drawing.Size(30, 27)
        Me.TextBox17.TabIndex = 14
        Me.TextBox17.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label18.Location = New System.Drawing.Point(830, 432)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(70, 20)
        Me.Label18.TabIndex = 76
        Me.Label18.Text = "訂金 : "
        '
        'TextBox18
        '
        Me.TextBox18.Font = New System.Drawing.Font("MingLiU", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox18.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TextBox18.Location = New System.Drawing.Point(900, 428)
        Me.TextBox18.MaxLength = 1
        Me.TextBox18.Name = "TextBox18"
        Me.TextBox18.Size = New System.Drawing.Size(30, 27)
        Me.TextBox18.TabIndex = 15
        Me.TextBox18.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        '
        'new_butt
        '
        Me.new_butt.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.new_butt.Location = New System.Drawing.Point(50, 600)
        Me.new_butt.Name = "new_butt"
        Me.new_butt.Size = New System.Drawing.Size(100, 36)
        Me.new_butt.TabIndex = 23
        Me.new_butt.Text = "&n 新增"
        '
        'save_butt
        '
        Me.save_butt.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.save_butt.Location = New System.Drawing.Point(200, 600)
        Me.save_butt.Name = "save_butt"
        Me.save_butt.Size = New System.Drawing.Size(100, 36)
        Me.save_butt.TabIndex = 24
        Me.save_butt.Text = "&s 儲存"
        '
        'del_butt
        '
        Me.del_butt.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.del_butt.Location = New System.Drawing.Point(350, 600)
        Me.del_butt.Name = "del_butt"
        Me.del_butt.Size = New System.Drawing.Size(100, 36)
        Me.del_butt.TabIndex = 25
        Me.del_butt.Text = "&d 刪除"
        '
        'print_butt
        '
        Me.print_butt.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.print_butt.Location = New System.Drawing.Point(500, 600)
        Me.print_butt.Name = "print_butt"
        Me.print_butt.Size = New System.Drawing.Size(100, 36)
        Me.print_butt.TabIndex = 26
        Me.print_butt.Text = "&p 列印"
        '
        'exit_butt
        '
        Me.exit_butt.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.exit_butt.Location = New System.Drawing.Point(650, 600)
        Me.exit_butt.Name = "exit_butt"
        Me.exit_butt.Size = New System.Drawing.Size(100, 36)
        Me.exit_butt.TabIndex = 27
        Me.exit_butt.Text = "&x 離開"
        '
        'enq1_butt
        '
        Me.enq1_butt.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.enq1_butt.Location = New System.Drawing.Point(750, 550)
        Me.enq1_butt.Name = "enq1_butt"
        Me.enq1_butt.Size = New System.Drawing.Size(100, 36)
        Me.enq1_butt.TabIndex = 28
        Me.enq1_butt.Text = "查詢"
        Me.enq1_butt.Visible = False
        '
        'enq2_butt
        '
        Me.enq2_butt.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.enq2_butt.Location = New System.Drawing.Point(750, 600)
        Me.enq2_butt.Name = "enq2_butt"
        Me.enq2_butt.Size = New System.Drawing.Size(100, 36)
        Me.enq2_butt.TabIndex = 29
        Me.enq2_butt.Text = "&e 產品查詢"
        '
        'up_butt
        '
        Me.up_butt.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.up_butt.Location = New System.Drawing.Point(870, 550)
        Me.up_butt.Name = "up_butt"
        Me.up_butt.Size = New System.Drawing.Size(100, 36)
        Me.up_butt.TabIndex = 30
        Me.up_butt.Text = "&9 上一個"
        '
        'down_butt
        '
        Me.down_butt.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.down_butt.Location = New System.Drawing.Point(870, 600)
        Me.down_butt.Name = "down_butt"
        Me.down_butt.Size = New System.Drawing.Size(100, 36)
        Me.down_butt.TabIndex = 31
        Me.down_butt.Text = "&0 下一個"
        '
        'status
        '
        Me.status.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.status.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.status.Location = New System.Drawing.Point(0, 660)
        Me.status.Name = "status"
        Me.status.Size = New System.Drawing.Size(1100, 27)
        Me.status.TabIndex = 77
        Me.status.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PrintPreviewDialog1
        '
        Me.PrintPreviewDialog1.Name = "PrintPreviewDialog1"
        Me.PrintPreviewDialog1.Visible = False
        '
        'InvoiceEntryForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 13)
        Me.ClientSize = New System.Drawing.Size(1100, 690)
        Me.Controls.Add(Me.Label0)
        Me.Controls.Add(Me.TextBox0)
        Me.Controls.Add(Me.ComboBox0)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.Label80)
        Me.Controls.Add(Me.Label81)
        Me.Controls.Add(Me.DataGrid1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.TextBox5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.TextBox6)
        Me.Controls.Add(Me.Label9a)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.TextBox7)
        Me.Controls.Add(Me.ComboBox7)
        Me.Controls.Add(Me.Label7a)
        Me.Controls.Add(Me.TextBox8)
        Me.Controls.Add(Me.TextBox9)
        Me.Controls.Add(Me.TextBox10)
        Me.Controls.Add(Me.ComboBox10)
        Me.Controls.Add(Me.Label10a)
        Me.Controls.Add(Me.TextBox11)
        Me.Controls.Add(Me.TextBox12)
        Me.Controls.Add(Me.TextBox13)
        Me.Controls.Add(Me.ComboBox13)
        Me.Controls.Add(Me.Label13a)
        Me.Controls.Add(Me.TextBox14)
        Me.Controls.Add(Me.TextBox15)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.TextBox16)
        Me.Controls.Add(Me.ComboBox16)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.TextBox17)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.TextBox18)
        Me.Controls.Add(Me.new_butt)
        Me.Controls.Add(Me.save_butt)
        Me.Controls.Add(Me.del_butt)
        Me.Controls.Add(Me.print_butt)
        Me.Controls.Add(Me.exit_butt)
        Me.Controls.Add(Me.enq1_butt)
        Me.Controls.Add(Me.enq2_butt)
        Me.Controls.Add(Me.up_butt)
        Me.Controls.Add(Me.down_butt)
        Me.Controls.Add(Me.status)
        Me.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Location = New System.Drawing.Point(20, 20)
        Me.Name = "InvoiceEntryForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "零售發票"
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
