<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVersionInfo
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblMajorVersion = New System.Windows.Forms.Label()
        Me.lblMinorVersion = New System.Windows.Forms.Label()
        Me.lblRevision = New System.Windows.Forms.Label()
        Me.lblRevisionDate = New System.Windows.Forms.Label()
        Me.txtMajorVersion = New System.Windows.Forms.TextBox()
        Me.txtMinorVersion = New System.Windows.Forms.TextBox()
        Me.txtRevision = New System.Windows.Forms.TextBox()
        Me.txtRevisionDate = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'lblMajorVersion
        '
        Me.lblMajorVersion.AutoSize = True
        Me.lblMajorVersion.Location = New System.Drawing.Point(32, 35)
        Me.lblMajorVersion.Name = "lblMajorVersion"
        Me.lblMajorVersion.Size = New System.Drawing.Size(71, 13)
        Me.lblMajorVersion.TabIndex = 0
        Me.lblMajorVersion.Text = "Major Version"
        '
        'lblMinorVersion
        '
        Me.lblMinorVersion.AutoSize = True
        Me.lblMinorVersion.Location = New System.Drawing.Point(32, 65)
        Me.lblMinorVersion.Name = "lblMinorVersion"
        Me.lblMinorVersion.Size = New System.Drawing.Size(71, 13)
        Me.lblMinorVersion.TabIndex = 1
        Me.lblMinorVersion.Text = "Minor Version"
        '
        'lblRevision
        '
        Me.lblRevision.AutoSize = True
        Me.lblRevision.Location = New System.Drawing.Point(55, 95)
        Me.lblRevision.Name = "lblRevision"
        Me.lblRevision.Size = New System.Drawing.Size(48, 13)
        Me.lblRevision.TabIndex = 2
        Me.lblRevision.Text = "Revision"
        '
        'lblRevisionDate
        '
        Me.lblRevisionDate.AutoSize = True
        Me.lblRevisionDate.Location = New System.Drawing.Point(29, 127)
        Me.lblRevisionDate.Name = "lblRevisionDate"
        Me.lblRevisionDate.Size = New System.Drawing.Size(74, 13)
        Me.lblRevisionDate.TabIndex = 3
        Me.lblRevisionDate.Text = "Revision Date"
        '
        'txtMajorVersion
        '
        Me.txtMajorVersion.BackColor = System.Drawing.Color.White
        Me.txtMajorVersion.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMajorVersion.Enabled = False
        Me.txtMajorVersion.Location = New System.Drawing.Point(108, 31)
        Me.txtMajorVersion.Name = "txtMajorVersion"
        Me.txtMajorVersion.ReadOnly = True
        Me.txtMajorVersion.Size = New System.Drawing.Size(90, 20)
        Me.txtMajorVersion.TabIndex = 4
        '
        'txtMinorVersion
        '
        Me.txtMinorVersion.BackColor = System.Drawing.Color.White
        Me.txtMinorVersion.Enabled = False
        Me.txtMinorVersion.Location = New System.Drawing.Point(108, 62)
        Me.txtMinorVersion.Name = "txtMinorVersion"
        Me.txtMinorVersion.ReadOnly = True
        Me.txtMinorVersion.Size = New System.Drawing.Size(90, 20)
        Me.txtMinorVersion.TabIndex = 5
        '
        'txtRevision
        '
        Me.txtRevision.BackColor = System.Drawing.Color.White
        Me.txtRevision.Enabled = False
        Me.txtRevision.Location = New System.Drawing.Point(108, 93)
        Me.txtRevision.Name = "txtRevision"
        Me.txtRevision.ReadOnly = True
        Me.txtRevision.Size = New System.Drawing.Size(90, 20)
        Me.txtRevision.TabIndex = 6
        '
        'txtRevisionDate
        '
        Me.txtRevisionDate.BackColor = System.Drawing.Color.White
        Me.txtRevisionDate.Enabled = False
        Me.txtRevisionDate.Location = New System.Drawing.Point(108, 124)
        Me.txtRevisionDate.Name = "txtRevisionDate"
        Me.txtRevisionDate.ReadOnly = True
        Me.txtRevisionDate.Size = New System.Drawing.Size(90, 20)
        Me.txtRevisionDate.TabIndex = 7
        '
        'frmVersionInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(239, 174)
        Me.Controls.Add(Me.txtRevisionDate)
        Me.Controls.Add(Me.txtRevision)
        Me.Controls.Add(Me.txtMinorVersion)
        Me.Controls.Add(Me.txtMajorVersion)
        Me.Controls.Add(Me.lblRevisionDate)
        Me.Controls.Add(Me.lblRevision)
        Me.Controls.Add(Me.lblMinorVersion)
        Me.Controls.Add(Me.lblMajorVersion)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmVersionInfo"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Staking Diagram Coordinates"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblMajorVersion As Label
    Friend WithEvents lblMinorVersion As Label
    Friend WithEvents lblRevision As Label
    Friend WithEvents lblRevisionDate As Label
    Friend WithEvents txtMajorVersion As TextBox
    Friend WithEvents txtMinorVersion As TextBox
    Friend WithEvents txtRevision As TextBox
    Friend WithEvents txtRevisionDate As TextBox
End Class
