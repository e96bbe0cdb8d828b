Option Strict Off
Option Explicit On 

Partial Class BackupRestoreForm
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
	Friend WithEvents status As System.Windows.Forms.Label
	Friend WithEvents exit_butt As System.Windows.Forms.Button
	Friend WithEvents restore_butt As System.Windows.Forms.Button
	Friend WithEvents backup_butt As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.status = New System.Windows.Forms.Label
		Me.restore_butt = New System.Windows.Forms.Button
		Me.backup_butt = New System.Windows.Forms.Button
		Me.exit_butt = New System.Windows.Forms.Button
		Me.SuspendLayout()
		Me.status.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.status.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
		Me.status.Location = New System.Drawing.Point(-1, 609)
		Me.status.Name = "status"
		Me.status.Size = New System.Drawing.Size(552, 26)
		Me.status.TabIndex = 31
		Me.status.Text = "status"
		Me.status.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.restore_butt.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
		Me.restore_butt.Location = New System.Drawing.Point(120, 275)
		Me.restore_butt.Name = "restore_butt"
		Me.restore_butt.Size = New System.Drawing.Size(221, 62)
		Me.restore_butt.TabIndex = 1
		Me.restore_butt.Text = "&Restore"
		Me.backup_butt.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
		Me.backup_butt.Location = New System.Drawing.Point(120, 127)
		Me.backup_butt.Name = "backup_butt"
		Me.backup_butt.Size = New System.Drawing.Size(221, 62)
		Me.backup_butt.TabIndex = 0
		Me.backup_butt.Text = "&Backup"
		Me.exit_butt.Font = New System.Drawing.Font("MingLiU", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
		Me.exit_butt.Location = New System.Drawing.Point(120, 423)
		Me.exit_butt.Name = "exit_butt"
		Me.exit_butt.Size = New System.Drawing.Size(221, 62)
		Me.exit_butt.TabIndex = 11
		Me.exit_butt.Text = "&x 離開"
		Me.AutoScaleBaseSize = New System.Drawing.Size(7, 13)
		Me.ClientSize = New System.Drawing.Size(827, 642)
		Me.Controls.Add(exit_butt)
		Me.Controls.Add(restore_butt)
		Me.Controls.Add(backup_butt)
		Me.Controls.Add(status)
		Me.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Name = "BackupRestoreForm"
		Me.Text = "Backup & Restore"
		Me.ResumeLayout(False)

	End Sub
#End Region
End Class
