<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PurchaseForm
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    Friend WithEvents exit_butt As System.Windows.Forms.Button
    Friend WithEvents up_butt As System.Windows.Forms.Button
    Friend WithEvents down_butt As System.Windows.Forms.Button
    Friend WithEvents enq2_butt As System.Windows.Forms.Button
    Friend WithEvents TextBox0 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox0 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox4 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox5 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox6 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox7 As System.Windows.Forms.ComboBox
    Friend WithEvents Label0 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請勿使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label0 = New System.Windows.Forms.Label
        Me.TextBox0 = New System.Windows.Forms.TextBox
        Me.ComboBox0 = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker
        Me.Label2 = New System.Windows.Forms.Label
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.DataGrid1 = New System.Windows.Forms.DataGrid
        Me.Label7 = New System.Windows.Forms.Label
        Me.TextBox7 = New System.Windows.Forms.TextBox
        Me.ComboBox7 = New System.Windows.Forms.ComboBox
        Me.Label7a = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.ComboBox4 = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.ComboBox5 = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.ComboBox6 = New System.Windows.Forms.ComboBox
        Me.new_butt = New System.Windows.Forms.Button
        Me.save_butt = New System.Windows.Forms.Button
        Me.posting_butt = New System.Windows.Forms.Button
        Me.del_butt = New System.Windows.Forms.Button
        Me.print_butt = New System.Windows.Forms.Button
        Me.exit_butt = New System.Windows.Forms.Button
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
        Me.Label0.Font = New System.Drawing.Font("MingLiU", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label0.Location = New System.Drawing.Point(10, 13)
        Me.Label0.Name = "Label0"
        Me.Label0.Size = New System.Drawing.Size(100, 20)
        Me.Label0.Text = "購貨編號 : "
        '
        'TextBox0
        '
        Me.TextBox0.BackColor = System.Drawing.Color.Azure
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
        Me.ComboBox0.Size = New System.Drawing.Size(480, 23)
        Me.ComboBox0.TabIndex = 1
        Me.ComboBox0.Visible = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MingLiU", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label1.Location = New System.Drawing.Point(240, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 20)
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
        Me.TextBox1.TabIndex = 2
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Location = New System.Drawing.Point(412, 8)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(21, 27)
        Me.DateTimePicker1.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("MingLiU", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label2.Location = New System.Drawing.Point(460, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 20)
        Me.Label2.Text = "時間 : "
        '
        'TextBox2
        '
        Me.TextBox2.Font = New System.Drawing.Font("MingLiU", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox2.Location = New System.Drawing.Point(520, 8)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.Size = New System.Drawing.Size(100, 27)
        Me.TextBox2.TabIndex = 20
        Me.TextBox2.TabStop = False
        '
        'DataGrid1
        '
        Me.DataGrid1.CaptionVisible = False
        Me.DataGrid1.DataMember = ""
        Me.DataGrid1.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGrid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGrid1.Location = New System.Drawing.Point(5, 42)
        Me.DataGrid1.Name = "DataGrid1"
        Me.DataGrid1.Size = New System.Drawing.Size(990, 330)
        Me.DataGrid1.TabIndex = 4
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("MingLiU", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label7.Location = New System.Drawing.Point(10, 385)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(100, 20)
        Me.Label7.Text = "供應商 : "
        '
        'TextBox7
        '
        Me.TextBox7.BackColor = System.Drawing.Color.Azure
        Me.TextBox7.Font = New System.Drawing.Font("MingLiU", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox7.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TextBox7.Location = New System.Drawing.Point(110, 380)
        Me.TextBox7.MaxLength = 10
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(110, 27)
        Me.TextBox7.TabIndex = 5
        '
        'ComboBox7
        '
        Me.ComboBox7.BackColor = System.Drawing.Color.Azure
        Me.ComboBox7.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ComboBox7.Location = New System.Drawing.Point(110, 380)
        Me.ComboBox7.Name = "ComboBox7"
        Me.ComboBox7.Size = New System.Drawing.Size(480, 23)
        Me.ComboBox7.TabIndex = 6
        Me.ComboBox7.Visible = False
        '
        'Label7a
        '
        Me.Label7a.Font = New System.Drawing.Font("MingLiU", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label7a.Location = New System.Drawing.Point(230, 385)
        Me.Label7a.Name = "Label7a"
        Me.Label7a.Size = New System.Drawing.Size(360, 20)
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("MingLiU", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label3.Location = New System.Drawing.Point(740, 385)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 20)
        Me.Label3.Text = "總金額 : "
        '
        'TextBox3
        '
        Me.TextBox3.Font = New System.Drawing.Font("MingLiU", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox3.Location = New System.Drawing.Point(840, 380)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.ReadOnly = True
        Me.TextBox3.Size = New System.Drawing.Size(150, 27)
        Me.TextBox3.TabIndex = 21
        Me.TextBox3.TabStop = False
        Me.TextBox3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("MingLiU", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label4.Location = New System.Drawing.Point(10, 417)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 20)
        Me.Label4.Text = "備註1 : "
        '
        'TextBox4
        '
        Me.TextBox4.BackColor = System.Drawing.Color.Azure
        Me.TextBox4.Font = New System.Drawing.Font("MingLiU", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox4.Location = New System.Drawing.Point(110, 412)
        Me.TextBox4.MaxLength = 40
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(480, 27)
        Me.TextBox4.TabIndex = 7
        '
        'ComboBox4
        '
        Me.ComboBox4.BackColor = System.Drawing.Color.Azure
        Me.ComboBox4.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ComboBox4.Location = New System.Drawing.Point(110, 412)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(480, 23)
        Me.ComboBox4.TabIndex = 8
        Me.ComboBox4.Visible = False
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("MingLiU", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label5.Location = New System.Drawing.Point(10, 449)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 20)
        Me.Label5.Text = "備註2 : "
        '
        'TextBox5
        '
        Me.TextBox5.BackColor = System.Drawing.Color.Azure
        Me.TextBox5.Font = New System.Drawing.Font("MingLiU", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox5.Location = New System.Drawing.Point(110, 444)
        Me.TextBox5.MaxLength = 40
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(480, 27)
        Me.TextBox5.TabIndex = 9
        '
        'ComboBox5
        '
        Me.ComboBox5.BackColor = System.Drawing.Color.Azure
        Me.ComboBox5.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ComboBox5.Location = New System.Drawing.Point(110, 444)
        Me.ComboBox5.Name = "ComboBox5"
        Me.ComboBox5.Size = New System.Drawing.Size(480, 23)
        Me.ComboBox5.TabIndex = 10
        Me.ComboBox5.Visible = False
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("MingLiU", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label6.Location = New System.Drawing.Point(10, 481)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(100, 20)
        Me.Label6.Text = "備註3 : "
        '
        'TextBox6
        '
        Me.TextBox6.BackColor = System.Drawing.Color.Azure
        Me.TextBox6.Font = New System.Drawing.Font("MingLiU", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox6.Location = New System.Drawing.Point(110, 476)
        Me.TextBox6.MaxLength = 40
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(480, 27)
        Me.TextBox6.TabIndex = 11
        '
        'ComboBox6
        '
        Me.ComboBox6.BackColor = System.Drawing.Color.Azure
        Me.ComboBox6.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ComboBox6.Location = New System.Drawing.Point(110, 476)
        Me.ComboBox6.Name = "ComboBox6"
        Me.ComboBox6.Size = New System.Drawing.Size(480, 23)
        Me.ComboBox6.TabIndex = 12
        Me.ComboBox6.Visible = False
        '
        'new_butt
        '
        Me.new_butt.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.new_butt.Location = New System.Drawing.Point(10, 530)
        Me.new_butt.Name = "new_butt"
        Me.new_butt.Size = New System.Drawing.Size(85, 36)
        Me.new_butt.TabIndex = 14
        Me.new_butt.Text = "&n 新增"
        '
        'save_butt
        '
        Me.save_butt.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.save_butt.Location = New System.Drawing.Point(105, 530)
        Me.save_butt.Name = "save_butt"
        Me.save_butt.Size = New System.Drawing.Size(85, 36)
        Me.save_butt.TabIndex = 13
        Me.save_butt.Text = "&s 儲存"
        '
        'posting_butt
        '
        Me.posting_butt.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.posting_butt.Location = New System.Drawing.Point(200, 530)
        Me.posting_butt.Name = "posting_butt"
        Me.posting_butt.Size = New System.Drawing.Size(85, 36)
        Me.posting_butt.TabIndex = 15
        Me.posting_butt.Text = "&t 過數"
        '
        'del_butt
        '
        Me.del_butt.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.del_butt.Location = New System.Drawing.Point(295, 530)
        Me.del_butt.Name = "del_butt"
        Me.del_butt.Size = New System.Drawing.Size(85, 36)
        Me.del_butt.TabIndex = 16
        Me.del_butt.Text = "&d 刪除"
        '
        'print_butt
        '
        Me.print_butt.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.print_butt.Location = New System.Drawing.Point(390, 530)
        Me.print_butt.Name = "print_butt"
        Me.print_butt.Size = New System.Drawing.Size(85, 36)
        Me.print_butt.TabIndex = 17
        Me.print_butt.Text = "&p 列印"
        '
        'exit_butt
        '
        Me.exit_butt.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.exit_butt.Location = New System.Drawing.Point(485, 530)
        Me.exit_butt.Name = "exit_butt"
        Me.exit_butt.Size = New System.Drawing.Size(85, 36)
        Me.exit_butt.TabIndex = 18
        Me.exit_butt.Text = "&x 離開"
        '
        'enq2_butt
        '
        Me.enq2_butt.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.enq2_butt.Location = New System.Drawing.Point(680, 530)
        Me.enq2_butt.Name = "enq2_butt"
        Me.enq2_butt.Size = New System.Drawing.Size(110, 36)
        Me.enq2_butt.TabIndex = 19
        Me.enq2_butt.Text = "產品查詢"
        '
        'up_butt
        '
        Me.up_butt.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.up_butt.Location = New System.Drawing.Point(800, 530)
        Me.up_butt.Name = "up_butt"
        Me.up_butt.Size = New System.Drawing.Size(96, 36)
        Me.up_butt.TabIndex = 22
        Me.up_butt.Text = "&9 上一個"
        '
        'down_butt
        '
        Me.down_butt.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.down_butt.Location = New System.Drawing.Point(900, 530)
        Me.down_butt.Name = "down_butt"
        Me.down_butt.Size = New System.Drawing.Size(96, 36)
        Me.down_butt.TabIndex = 23
        Me.down_butt.Text = "&0 下一個"
        '
        'status
        '
        Me.status.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.status.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.status.Location = New System.Drawing.Point(5, 580)
        Me.status.Name = "status"
        Me.status.Size = New System.Drawing.Size(990, 26)
        Me.status.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PrintPreviewDialog1
        '
        Me.PrintPreviewDialog1.Name = "PrintPreviewDialog1"
        Me.PrintPreviewDialog1.Visible = False
        '
        'PurchaseForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 13)
        Me.ClientSize = New System.Drawing.Size(1000, 612)
        Me.Controls.Add(Me.Label0)
        Me.Controls.Add(Me.TextBox0)
        Me.Controls.Add(Me.ComboBox0)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.DateTimePicker1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.DataGrid1)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.TextBox7)
        Me.Controls.Add(Me.ComboBox7)
        Me.Controls.Add(Me.Label7a)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.ComboBox4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TextBox5)
        Me.Controls.Add(Me.ComboBox5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.TextBox6)
        Me.Controls.Add(Me.ComboBox6)
        Me.Controls.Add(Me.new_butt)
        Me.Controls.Add(Me.save_butt)
        Me.Controls.Add(Me.posting_butt)
        Me.Controls.Add(Me.del_butt)
        Me.Controls.Add(Me.print_butt)
        Me.Controls.Add(Me.exit_butt)
        Me.Controls.Add(Me.enq2_butt)
        Me.Controls.Add(Me.up_butt)
        Me.Controls.Add(Me.down_butt)
        Me.Controls.Add(Me.status)
        Me.Font = New System.Drawing.Font("MingLiU", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Name = "PurchaseForm"
        Me.Text = "購貨"
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
