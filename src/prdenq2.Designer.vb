Partial Class prdenq2
    Inherits System.Windows.Forms.Form

    '覆寫 Dispose 以清除元件清單。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)

    End Sub

    'Windows 窗體設計工具所需
    Private components As System.ComponentModel.IContainer
    Friend WithEvents TextBox0 As System.Windows.Forms.TextBox
    Friend WithEvents exit_butt As System.Windows.Forms.Button
    Friend WithEvents status As System.Windows.Forms.Label
    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGrid
    Friend WithEvents search_butt As System.Windows.Forms.Button
    Friend WithEvents Label0 As System.Windows.Forms.Label
    Friend WithEvents copy_butt As System.Windows.Forms.Button
    '注意 : 以下為 Windows 窗體設計工具所需的程序
    '可以使用 Windows 窗體設計工具來修改。
    '請不要使用程式碼編輯器修改它。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label0 = New System.Windows.Forms.Label
        Me.TextBox0 = New System.Windows.Forms.TextBox
        Me.exit_butt = New System.Windows.Forms.Button
        Me.status = New System.Windows.Forms.Label
        Me.DataGrid1 = New System.Windows.Forms.DataGrid
        Me.search_butt = New System.Windows.Forms.Button
        Me.copy_butt = New System.Windows.Forms.Button
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label0
        '
        Me.Label0.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label0.Location = New System.Drawing.Point(11, 17)
        Me.Label0.Name = "Label0"
        Me.Label0.Size = New System.Drawing.Size(85, 16)
        Me.Label0.TabIndex = 1
        Me.Label0.Text = "產品內容 : "
        '
        'TextBox0
        '
        Me.TextBox0.Font = New System.Drawing.Font("MingLiU", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TextBox0.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.TextBox0.Location = New System.Drawing.Point(102, 13)
        Me.TextBox0.MaxLength = 40
        Me.TextBox0.Name = "TextBox0"
        Me.TextBox0.Size = New System.Drawing.Size(408, 27)
        Me.TextBox0.TabIndex = 1
        Me.TextBox0.Text = "1234567890123456789012345678901234567890"
        '
        'exit_butt
        '
        Me.exit_butt.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.exit_butt.Location = New System.Drawing.Point(655, 465)
        Me.exit_butt.Name = "exit_butt"
        Me.exit_butt.Size = New System.Drawing.Size(70, 30)
        Me.exit_butt.TabIndex = 7
        Me.exit_butt.Text = "&x 離開"
        '
        'status
        '
        Me.status.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.status.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.status.Location = New System.Drawing.Point(0, 514)
        Me.status.Name = "status"
        Me.status.Size = New System.Drawing.Size(817, 27)
        Me.status.TabIndex = 24
        Me.status.Text = "status"
        Me.status.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DataGrid1
        '
        Me.DataGrid1.AllowNavigation = False
        Me.DataGrid1.CaptionVisible = False
        Me.DataGrid1.DataMember = ""
        Me.DataGrid1.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.DataGrid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGrid1.Location = New System.Drawing.Point(5, 62)
        Me.DataGrid1.Name = "DataGrid1"
        Me.DataGrid1.ReadOnly = True
        Me.DataGrid1.Size = New System.Drawing.Size(794, 383)
        Me.DataGrid1.TabIndex = 3
        '
        'search_butt
        '
        Me.search_butt.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.search_butt.Location = New System.Drawing.Point(550, 13)
        Me.search_butt.Name = "search_butt"
        Me.search_butt.Size = New System.Drawing.Size(70, 30)
        Me.search_butt.TabIndex = 2
        Me.search_butt.Text = "&s 搜尋"
        '
        'copy_butt
        '
        Me.copy_butt.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.copy_butt.Location = New System.Drawing.Point(650, 13)
        Me.copy_butt.Name = "copy_butt"
        Me.copy_butt.Size = New System.Drawing.Size(70, 30)
        Me.copy_butt.TabIndex = 5
        Me.copy_butt.Text = "&c 複製"
        '
        'prdenq2
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 13)
        Me.ClientSize = New System.Drawing.Size(807, 541)
        Me.Controls.Add(Me.copy_butt)
        Me.Controls.Add(Me.search_butt)
        Me.Controls.Add(Me.DataGrid1)
        Me.Controls.Add(Me.TextBox0)
        Me.Controls.Add(Me.status)
        Me.Controls.Add(Me.exit_butt)
        Me.Controls.Add(Me.Label0)
        Me.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Location = New System.Drawing.Point(100, 100)
        Me.Name = "prdenq2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "產品查詢2"
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
