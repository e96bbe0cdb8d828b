Partial Class ProgramSettingsForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label0 As System.Windows.Forms.Label
    Friend WithEvents Label80 As System.Windows.Forms.Label
    Friend WithEvents Label81 As System.Windows.Forms.Label
    Friend WithEvents TextBox0 As System.Windows.Forms.TextBox
    Friend WithEvents status As System.Windows.Forms.Label
    Friend WithEvents new_butt As System.Windows.Forms.Button
    Friend WithEvents save_butt As System.Windows.Forms.Button
    Friend WithEvents del_butt As System.Windows.Forms.Button
    Friend WithEvents print_butt As System.Windows.Forms.Button
    Friend WithEvents exit_butt As System.Windows.Forms.Button
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGrid
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ProgramSettingsForm))
        Me.Label0 = New System.Windows.Forms.Label
        Me.Label80 = New System.Windows.Forms.Label
        Me.Label81 = New System.Windows.Forms.Label
        Me.TextBox0 = New System.Windows.Forms.TextBox
        Me.status = New System.Windows.Forms.Label
        Me.new_butt = New System.Windows.Forms.Button
        Me.save_butt = New System.Windows.Forms.Button
        Me.del_butt = New System.Windows.Forms.Button
        Me.print_butt = New System.Windows.Forms.Button
        Me.exit_butt = New System.Windows.Forms.Button
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.DataGrid1 = New System.Windows.Forms.DataGrid
        Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label0
        '
        Me.Label0.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label0.Location = New System.Drawing.Point(9, 27)
        Me.Label0.Name = "Label0"
        Me.Label0.Size = New System.Drawing.Size(90, 16)
        Me.Label0.TabIndex = 80
        Me.Label0.Text = "Label0"
        '
        'Label80
        '
        Me.Label80.Font = New System.Drawing.Font("MingLiU", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label80.Location = New System.Drawing.Point(816, 24)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(204, 16)
        Me.Label80.TabIndex = 133
        Me.Label80.Text = "更改日期:1234567890123456789012"
        '
        'Label81
        '
        Me.Label81.Font = New System.Drawing.Font("MingLiU", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label81.Location = New System.Drawing.Point(816, 46)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(204, 16)
        Me.Label81.TabIndex = 132
        Me.Label81.Text = "更改者:12345678901234567890"
        '
        'TextBox0
        '
        Me.TextBox0.BackColor = System.Drawing.Color.White
        Me.TextBox0.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox0.Font = New System.Drawing.Font("MingLiU", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox0.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TextBox0.Location = New System.Drawing.Point(109, 24)
        Me.TextBox0.MaxLength = 10
        Me.TextBox0.Name = "TextBox0"
        Me.TextBox0.Size = New System.Drawing.Size(97, 27)
        Me.TextBox0.TabIndex = 0
        Me.TextBox0.Text = "LABEL0"
        '
        'status
        '
        Me.status.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.status.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.status.Location = New System.Drawing.Point(17, 608)
        Me.status.Name = "status"
        Me.status.Size = New System.Drawing.Size(552, 26)
        Me.status.TabIndex = 31
        Me.status.Text = "status"
        Me.status.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'new_butt
        '
        Me.new_butt.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.new_butt.Location = New System.Drawing.Point(46, 572)
        Me.new_butt.Name = "new_butt"
        Me.new_butt.Size = New System.Drawing.Size(70, 30)
        Me.new_butt.TabIndex = 61
        Me.new_butt.Text = "&n 新增"
        '
        'save_butt
        '
        Me.save_butt.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.save_butt.Location = New System.Drawing.Point(175, 572)
        Me.save_butt.Name = "save_butt"
        Me.save_butt.Size = New System.Drawing.Size(70, 30)
        Me.save_butt.TabIndex = 62
        Me.save_butt.Text = "&s 儲存"
        '
        'del_butt
        '
        Me.del_butt.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.del_butt.Location = New System.Drawing.Point(304, 572)
        Me.del_butt.Name = "del_butt"
        Me.del_butt.Size = New System.Drawing.Size(70, 30)
        Me.del_butt.TabIndex = 63
        Me.del_butt.Text = "&d 刪除"
        '
        'print_butt
        '
        Me.print_butt.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.print_butt.Location = New System.Drawing.Point(433, 572)
        Me.print_butt.Name = "print_butt"
        Me.print_butt.Size = New System.Drawing.Size(70, 30)
        Me.print_butt.TabIndex = 64
        Me.print_butt.Text = "&p 列印"
        '
        'exit_butt
        '
        Me.exit_butt.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.exit_butt.Location = New System.Drawing.Point(562, 572)
        Me.exit_butt.Name = "exit_butt"
        Me.exit_butt.Size = New System.Drawing.Size(70, 30)
        Me.exit_butt.TabIndex = 66
        Me.exit_butt.Text = "&x 離開"
        '
        'ListBox1
        '
        Me.ListBox1.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ListBox1.ItemHeight = 15
        Me.ListBox1.Location = New System.Drawing.Point(8, 72)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(187, 94)
        Me.ListBox1.TabIndex = 10
        Me.ListBox1.Visible = False
        '
        'DataGrid1
        '
        Me.DataGrid1.AllowNavigation = False
        Me.DataGrid1.AllowSorting = False
        Me.DataGrid1.CaptionVisible = False
        Me.DataGrid1.DataMember = ""
        Me.DataGrid1.Font = New System.Drawing.Font("MingLiU", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGrid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGrid1.Location = New System.Drawing.Point(8, 72)
        Me.DataGrid1.Name = "DataGrid1"
        Me.DataGrid1.Size = New System.Drawing.Size(986, 471)
        Me.DataGrid1.TabIndex = 11
        '
        'PrintPreviewDialog1
        '
        Me.PrintPreviewDialog1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.ClientSize = New System.Drawing.Size(400, 300)
        Me.PrintPreviewDialog1.Enabled = True
        Me.PrintPreviewDialog1.Icon = CType(resources.GetObject("PrintPreviewDialog1.Icon"), System.Drawing.Icon)
        Me.PrintPreviewDialog1.Location = New System.Drawing.Point(110, 145)
        Me.PrintPreviewDialog1.MinimumSize = New System.Drawing.Size(375, 250)
        Me.PrintPreviewDialog1.Name = "PrintPreviewDialog1"
        Me.PrintPreviewDialog1.TransparencyKey = System.Drawing.Color.Empty
        Me.PrintPreviewDialog1.Visible = False
        '
        'ProgramSettingsForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 13)
        Me.ClientSize = New System.Drawing.Size(1028, 673)
        Me.Controls.Add(Me.TextBox0)
        Me.Controls.Add(Me.Label0)
        Me.Controls.Add(Me.Label80)
        Me.Controls.Add(Me.Label81)
        Me.Controls.Add(Me.status)
        Me.Controls.Add(Me.new_butt)
        Me.Controls.Add(Me.save_butt)
        Me.Controls.Add(Me.del_butt)
        Me.Controls.Add(Me.print_butt)
        Me.Controls.Add(Me.exit_butt)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.DataGrid1)
        Me.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "sm002"
        Me.Text = "程式資料設定"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog

End Class
