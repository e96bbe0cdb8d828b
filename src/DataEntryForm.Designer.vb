Partial Class DataEntryForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label0 = New System.Windows.Forms.Label
        Me.TextBox0 = New System.Windows.Forms.TextBox
        Me.ComboBox0 = New System.Windows.Forms.ComboBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.ComboBox2 = New System.Windows.Forms.ComboBox
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.ComboBox3 = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.DateTimePicker4 = New System.Windows.Forms.DateTimePicker
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.DateTimePicker5 = New System.Windows.Forms.DateTimePicker
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.RadioButton71 = New System.Windows.Forms.RadioButton
        Me.RadioButton72 = New System.Windows.Forms.RadioButton
        Me.Label8 = New System.Windows.Forms.Label
        Me.TextBox8 = New System.Windows.Forms.TextBox
        Me.ComboBox8 = New System.Windows.Forms.ComboBox
        Me.TextBox9 = New System.Windows.Forms.TextBox
        Me.ComboBox9 = New System.Windows.Forms.ComboBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Labelfma = New System.Windows.Forms.Label
        Me.Labelfmb = New System.Windows.Forms.Label
        Me.Group_print1 = New System.Windows.Forms.GroupBox
        Me.RadioBut_print1 = New System.Windows.Forms.RadioButton
        Me.RadioBut_print2 = New System.Windows.Forms.RadioButton
        Me.RadioBut_print3 = New System.Windows.Forms.RadioButton
        Me.RadioBut_print4 = New System.Windows.Forms.RadioButton
        Me.Printer_butt = New System.Windows.Forms.Button
        Me.Label_print1 = New System.Windows.Forms.Label
        Me.Group_print2 = New System.Windows.Forms.GroupBox
        Me.RadioBut_print11 = New System.Windows.Forms.RadioButton
        Me.RadioBut_print12 = New System.Windows.Forms.RadioButton
        Me.RadioBut_print13 = New System.Windows.Forms.RadioButton
        Me.ok_butt = New System.Windows.Forms.Button
        Me.exit_butt = New System.Windows.Forms.Button
        Me.status = New System.Windows.Forms.Label
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument
        Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
        Me.Group_print1.SuspendLayout()
        Me.Group_print2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label0
        '
        Me.Label0.Location = New System.Drawing.Point(20, 63)
        Me.Label0.Name = "Label0"
        Me.Label0.Size = New System.Drawing.Size(110, 20)
        '
        'TextBox0
        '
        Me.TextBox0.Location = New System.Drawing.Point(140, 60)
        Me.TextBox0.Name = "TextBox0"
        Me.TextBox0.Size = New System.Drawing.Size(150, 27)
        Me.TextBox0.TabIndex = 0
        '
        'ComboBox0
        '
        Me.ComboBox0.Location = New System.Drawing.Point(140, 60)
        Me.ComboBox0.Name = "ComboBox0"
        Me.ComboBox0.Size = New System.Drawing.Size(150, 27)
        Me.ComboBox0.TabIndex = 1
        Me.ComboBox0.Visible = False
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(330, 60)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(150, 27)
        Me.TextBox1.TabIndex = 2
        '
        'ComboBox1
        '
        Me.ComboBox1.Location = New System.Drawing.Point(330, 60)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(150, 27)
        Me.ComboBox1.TabIndex = 3
        Me.ComboBox1.Visible = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(510, 63)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(300, 20)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(20, 103)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(110, 20)
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(140, 100)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(150, 27)
        Me.TextBox2.TabIndex = 4
        '
        'ComboBox2
        '
        Me.ComboBox2.Location = New System.Drawing.Point(140, 100)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(150, 27)
        Me.ComboBox2.TabIndex = 5
        Me.ComboBox2.Visible = False
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(330, 100)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(150, 27)
        Me.TextBox3.TabIndex = 6
        '
        'ComboBox3
        '
        Me.ComboBox3.Location = New System.Drawing.Point(330, 100)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(150, 27)
        Me.ComboBox3.TabIndex = 7
        Me.ComboBox3.Visible = False
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(510, 103)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(300, 20)
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(20, 143)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(110, 20)
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(140, 140)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(150, 27)
        Me.TextBox4.TabIndex = 8
        '
        'DateTimePicker4
        '
        Me.DateTimePicker4.Location = New System.Drawing.Point(292, 140)
        Me.DateTimePicker4.Name = "DateTimePicker4"
        Me.DateTimePicker4.Size = New System.Drawing.Size(21, 27)
        Me.DateTimePicker4.TabIndex = 9
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(330, 140)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(150, 27)
        Me.TextBox5.TabIndex = 10
        '
        'DateTimePicker5
        '
        Me.DateTimePicker5.Location = New System.Drawing.Point(482, 140)
        Me.DateTimePicker5.Name = "DateTimePicker5"
        Me.DateTimePicker5.Size = New System.Drawing.Size(21, 27)
        Me.DateTimePicker5.TabIndex = 11
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(510, 143)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(300, 20)
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(20, 183)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(110, 20)
        '
        'TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(140, 180)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(60, 27)
        Me.TextBox6.TabIndex = 12
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(210, 183)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(30, 20)
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RadioButton71)
        Me.GroupBox2.Controls.Add(Me.RadioButton72)
        Me.GroupBox2.Location = New System.Drawing.Point(250, 168)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(230, 45)
        Me.GroupBox2.TabIndex = 13
        '
        'RadioButton71
        '
        Me.RadioButton71.Location = New System.Drawing.Point(15, 15)
        Me.RadioButton71.Name = "RadioButton71"
        Me.RadioButton71.Size = New System.Drawing.Size(90, 24)
        Me.RadioButton71.TabIndex = 0
        Me.RadioButton71.Text = "數量"
        '
        'RadioButton72
        '
        Me.RadioButton72.Location = New System.Drawing.Point(120, 15)
        Me.RadioButton72.Name = "RadioButton72"
        Me.RadioButton72.Size = New System.Drawing.Size(90, 24)
        Me.RadioButton72.TabIndex = 1
        Me.RadioButton72.Text = "金額"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(20, 223)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(110, 20)
        '
        'TextBox8
        '
        Me.TextBox8.Location = New System.Drawing.Point(140, 220)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(150, 27)
        Me.TextBox8.TabIndex = 14
        '
        'ComboBox8
        '
        Me.ComboBox8.Location = New System.Drawing.Point(140, 220)
        Me.ComboBox8.Name = "ComboBox8"
        Me.ComboBox8.Size = New System.Drawing.Size(150, 27)
        Me.ComboBox8.TabIndex = 15
        Me.ComboBox8.Visible = False
        '
        'TextBox9
        '
        Me.TextBox9.Location = New System.Drawing.Point(330, 220)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(150, 27)
        Me.TextBox9.TabIndex = 16
        '
        'ComboBox9
        '
        Me.ComboBox9.Location = New System.Drawing.Point(330, 220)
        Me.ComboBox9.Name = "ComboBox9"
        Me.ComboBox9.Size = New System.Drawing.Size(150, 27)
        Me.ComboBox9.TabIndex = 17
        Me.ComboBox9.Visible = False
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(510, 223)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(300, 20)
        '
        'Labelfma
        '
        Me.Labelfma.Location = New System.Drawing.Point(140, 20)
        Me.Labelfma.Name = "Labelfma"
        Me.Labelfma.Size = New System.Drawing.Size(150, 20)
        Me.Labelfma.Text = "從"
        '
        'Labelfmb
        '
        Me.Labelfmb.Location = New System.Drawing.Point(330, 20)
        Me.Labelfmb.Name = "Labelfmb"
        Me.Labelfmb.Size = New System.Drawing.Size(150, 20)
        Me.Labelfmb.Text = "至"
        '
        'Group_print1
        '
        Me.Group_print1.Controls.Add(Me.RadioBut_print1)
        Me.Group_print1.Controls.Add(Me.RadioBut_print2)
        Me.Group_print1.Controls.Add(Me.RadioBut_print3)
        Me.Group_print1.Controls.Add(Me.RadioBut_print4)
        Me.Group_print1.Name = "Group_print1"
        Me.Group_print1.Size = New System.Drawing.Size(200, 135)
        Me.Group_print1.TabIndex = 18
        Me.Group_print1.Text = "輸出"
        '
        'RadioBut_print1
        '
        Me.RadioBut_print1.Location = New System.Drawing.Point(15, 22)
        Me.RadioBut_print1.Name = "RadioBut_print1"
        Me.RadioBut_print1.Size = New System.Drawing.Size(170, 24)
        Me.RadioBut_print1.TabIndex = 0
        Me.RadioBut_print1.Text = "預覽"
        '
        'RadioBut_print2
        '
        Me.RadioBut_print2.Location = New System.Drawing.Point(15, 49)
        Me.RadioBut_print2.Name = "RadioBut_print2"
        Me.RadioBut_print2.Size = New System.Drawing.Size(170, 24)
        Me.RadioBut_print2.TabIndex = 1
        Me.RadioBut_print2.Text = "印表機"
        '
        'RadioBut_print3
        '
        Me.RadioBut_print3.Location = New System.Drawing.Point(15, 76)
        Me.RadioBut_print3.Name = "RadioBut_print3"
        Me.RadioBut_print3.Size = New System.Drawing.Size(170, 24)
        Me.RadioBut_print3.TabIndex = 2
        Me.RadioBut_print3.Text = "文字檔"
        '
        'RadioBut_print4
        '
        Me.RadioBut_print4.Location = New System.Drawing.Point(15, 103)
        Me.RadioBut_print4.Name = "RadioBut_print4"
        Me.RadioBut_print4.Size = New System.Drawing.Size(170, 24)
        Me.RadioBut_print4.TabIndex = 3
        Me.RadioBut_print4.Text = "Excel"
        '
        'Printer_butt
        '
        Me.Printer_butt.Name = "Printer_butt"
        Me.Printer_butt.Size = New System.Drawing.Size(200, 36)
        Me.Printer_butt.TabIndex = 19
        Me.Printer_butt.Text = "印表機設定"
        '
        'Label_print1
        '
        Me.Label_print1.Name = "Label_print1"
        Me.Label_print1.Size = New System.Drawing.Size(200, 20)
        Me.Label_print1.Text = "列印頁數"
        '
        'Group_print2
        '
        Me.Group_print2.Controls.Add(Me.RadioBut_print11)
        Me.Group_print2.Controls.Add(Me.RadioBut_print12)
        Me.Group_print2.Controls.Add(Me.RadioBut_print13)
        Me.Group_print2.Name = "Group_print2"
        Me.Group_print2.Size = New System.Drawing.Size(200, 110)
        Me.Group_print2.TabIndex = 20
        '
        'RadioBut_print11
        '
        Me.RadioBut_print11.Location = New System.Drawing.Point(15, 20)
        Me.RadioBut_print11.Name = "RadioBut_print11"
        Me.RadioBut_print11.Size = New System.Drawing.Size(170, 24)
        Me.RadioBut_print11.TabIndex = 0
        Me.RadioBut_print11.Text = "單數頁"
        '
        'RadioBut_print12
        '
        Me.RadioBut_print12.Location = New System.Drawing.Point(15, 47)
        Me.RadioBut_print12.Name = "RadioBut_print12"
        Me.RadioBut_print12.Size = New System.Drawing.Size(170, 24)
        Me.RadioBut_print12.TabIndex = 1
        Me.RadioBut_print12.Text = "雙數頁"
        '
        'RadioBut_print13
        '
        Me.RadioBut_print13.Location = New System.Drawing.Point(15, 74)
        Me.RadioBut_print13.Name = "RadioBut_print13"
        Me.RadioBut_print13.Size = New System.Drawing.Size(170, 24)
        Me.RadioBut_print13.TabIndex = 2
        Me.RadioBut_print13.Text = "全部"
        '
        'ok_butt
        '
        Me.ok_butt.Name = "ok_butt"
        Me.ok_butt.Size = New System.Drawing.Size(100, 36)
        Me.ok_butt.TabIndex = 21
        Me.ok_butt.Text = "&s 確定"
        '
        'exit_butt
        '
        Me.exit_butt.Name = "exit_butt"
        Me.exit_butt.Size = New System.Drawing.Size(100, 36)
        Me.exit_butt.TabIndex = 22
        Me.exit_butt.Text = "&x 離開"
        '
        'status
        '
        Me.status.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.status.Name = "status"
        Me.status.Size = New System.Drawing.Size(800, 27)
        Me.status.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DataEntryForm
        '
        Me.ClientSize = New System.Drawing.Size(1000, 700)
        Me.Controls.Add(Me.Label0)
        Me.Controls.Add(Me.TextBox0)
        Me.Controls.Add(Me.ComboBox0)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.ComboBox2)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.ComboBox3)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.DateTimePicker4)
        Me.Controls.Add(Me.TextBox5)
        Me.Controls.Add(Me.DateTimePicker5)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.TextBox6)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.TextBox8)
        Me.Controls.Add(Me.ComboBox8)
        Me.Controls.Add(Me.TextBox9)
        Me.Controls.Add(Me.ComboBox9)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Labelfma)
        Me.Controls.Add(Me.Labelfmb)
        Me.Controls.Add(Me.Group_print1)
        Me.Controls.Add(Me.Printer_butt)
        Me.Controls.Add(Me.Label_print1)
        Me.Controls.Add(Me.Group_print2)
        Me.Controls.Add(Me.ok_butt)
        Me.Controls.Add(Me.exit_butt)
        Me.Controls.Add(Me.status)
        Me.Font = New System.Drawing.Font("MingLiU", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Name = "DataEntryForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "銷售排行"
        Me.Group_print1.ResumeLayout(False)
        Me.Group_print2.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
