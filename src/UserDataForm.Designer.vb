<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserDataForm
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

    Friend WithEvents status As System.Windows.Forms.Label
    Friend WithEvents down_butt As System.Windows.Forms.Button
    Friend WithEvents up_butt As System.Windows.Forms.Button
    Friend WithEvents exit_butt As System.Windows.Forms.Button
    Friend WithEvents del_butt As System.Windows.Forms.Button
    Friend WithEvents save_butt As System.Windows.Forms.Button
    Friend WithEvents new_butt As System.Windows.Forms.Button
    Friend WithEvents Label80 As System.Windows.Forms.Label
    Friend WithEvents Label81 As System.Windows.Forms.Label
    Friend WithEvents TextBox0 As System.Windows.Forms.TextBox
    Friend WithEvents Label0 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents ComboBox0 As System.Windows.Forms.ComboBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.TextBox0 = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label0 = New System.Windows.Forms.Label
        Me.status = New System.Windows.Forms.Label
        Me.down_butt = New System.Windows.Forms.Button
        Me.up_butt = New System.Windows.Forms.Button
        Me.exit_butt = New System.Windows.Forms.Button
        Me.del_butt = New System.Windows.Forms.Button
        Me.save_butt = New System.Windows.Forms.Button
        Me.new_butt = New System.Windows.Forms.Button
        Me.Label80 = New System.Windows.Forms.Label
        Me.Label81 = New System.Windows.Forms.Label
        Me.ComboBox0 = New System.Windows.Forms.ComboBox
        Me.SuspendLayout()
        '
        'TextBox1
        '
        Me.TextBox1.Font = New System.Drawing.Font("MingLiU", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.TextBox1.Location = New System.Drawing.Point(118, 82)
        Me.TextBox1.MaxLength = 40
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(331, 27)
        Me.TextBox1.TabIndex = 3
        Me.TextBox1.Tag = ""
        Me.TextBox1.Text = "12345678901234567890123456789012345678901234567890"
        '
        'TextBox0
        '
        Me.TextBox0.BackColor = System.Drawing.Color.White
        Me.TextBox0.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox0.Font = New System.Drawing.Font("MingLiU", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox0.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TextBox0.Location = New System.Drawing.Point(118, 35)
        Me.TextBox0.MaxLength = 20
        Me.TextBox0.Name = "TextBox0"
        Me.TextBox0.Size = New System.Drawing.Size(171, 27)
        Me.TextBox0.TabIndex = 1
        Me.TextBox0.Tag = ""
        Me.TextBox0.Text = "12345678901234567890"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MingLiU", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label1.Location = New System.Drawing.Point(0, 84)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 16)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "使用者編號 :"
        '
        'Label0
        '
        Me.Label0.Font = New System.Drawing.Font("MingLiU", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label0.Location = New System.Drawing.Point(0, 37)
        Me.Label0.Name = "Label0"
        Me.Label0.Size = New System.Drawing.Size(112, 16)
        Me.Label0.TabIndex = 4
        Me.Label0.Text = "使用者編號 : "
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
        'down_butt
        '
        Me.down_butt.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.down_butt.Location = New System.Drawing.Point(715, 573)
        Me.down_butt.Name = "down_butt"
        Me.down_butt.Size = New System.Drawing.Size(96, 36)
        Me.down_butt.TabIndex = 56
        Me.down_butt.Text = "&0 下一個"
        '
        'up_butt
        '
        Me.up_butt.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.up_butt.Location = New System.Drawing.Point(715, 531)
        Me.up_butt.Name = "up_butt"
        Me.up_butt.Size = New System.Drawing.Size(96, 36)
        Me.up_butt.TabIndex = 55
        Me.up_butt.Text = "&9 上一個"
        '
        'exit_butt
        '
        Me.exit_butt.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.exit_butt.Location = New System.Drawing.Point(376, 551)
        Me.exit_butt.Name = "exit_butt"
        Me.exit_butt.Size = New System.Drawing.Size(85, 36)
        Me.exit_butt.TabIndex = 53
        Me.exit_butt.Text = "&x 離開"
        '
        'del_butt
        '
        Me.del_butt.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.del_butt.Location = New System.Drawing.Point(277, 551)
        Me.del_butt.Name = "del_butt"
        Me.del_butt.Size = New System.Drawing.Size(85, 36)
        Me.del_butt.TabIndex = 52
        Me.del_butt.Text = "&d 刪除"
        '
        'save_butt
        '
        Me.save_butt.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.save_butt.Location = New System.Drawing.Point(178, 551)
        Me.save_butt.Name = "save_butt"
        Me.save_butt.Size = New System.Drawing.Size(85, 36)
        Me.save_butt.TabIndex = 51
        Me.save_butt.Text = "&s 儲存"
        '
        'new_butt
        '
        Me.new_butt.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.new_butt.Location = New System.Drawing.Point(64, 551)
        Me.new_butt.Name = "new_butt"
        Me.new_butt.Size = New System.Drawing.Size(85, 36)
        Me.new_butt.TabIndex = 54
        Me.new_butt.Text = "&n 新增"
        '
        'Label80
        '
        Me.Label80.Font = New System.Drawing.Font("MingLiU", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label80.Location = New System.Drawing.Point(442, 17)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(204, 16)
        Me.Label80.TabIndex = 74
        Me.Label80.Text = "更改日期:1234567890123456789012"
        '
        'Label81
        '
        Me.Label81.Font = New System.Drawing.Font("MingLiU", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label81.Location = New System.Drawing.Point(442, 39)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(204, 16)
        Me.Label81.TabIndex = 73
        Me.Label81.Text = "更改者:12345678901234567890"
        '
        'ComboBox0
        '
        Me.ComboBox0.BackColor = System.Drawing.Color.Azure
        Me.ComboBox0.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.ComboBox0.Location = New System.Drawing.Point(118, 35)
        Me.ComboBox0.Name = "ComboBox0"
        Me.ComboBox0.Size = New System.Drawing.Size(454, 23)
        Me.ComboBox0.TabIndex = 2
        Me.ComboBox0.Text = "ComboBox0"
        Me.ComboBox0.Visible = False
        '
        'UserDataForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 13)
        Me.ClientSize = New System.Drawing.Size(827, 642)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.TextBox0)
        Me.Controls.Add(Me.Label80)
        Me.Controls.Add(Me.Label81)
        Me.Controls.Add(Me.down_butt)
        Me.Controls.Add(Me.up_butt)
        Me.Controls.Add(Me.exit_butt)
        Me.Controls.Add(Me.del_butt)
        Me.Controls.Add(Me.save_butt)
        Me.Controls.Add(Me.new_butt)
        Me.Controls.Add(Me.status)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label0)
        Me.Controls.Add(Me.ComboBox0)
        Me.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "UserDataForm"
        Me.Text = "使用者資料設定"
        Me.ResumeLayout(False)

    End Sub

End Class
