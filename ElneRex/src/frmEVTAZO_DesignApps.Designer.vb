<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEVTAZO_DesignApps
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
        Me.optStakingCoords = New System.Windows.Forms.RadioButton()
        Me.cboStakingCoords = New System.Windows.Forms.ComboBox()
        Me.btnOpenWorkbook = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.cboSuperstructure = New System.Windows.Forms.ComboBox()
        Me.optSuperstructure = New System.Windows.Forms.RadioButton()
        Me.cboSubstructure = New System.Windows.Forms.ComboBox()
        Me.optSubstructure = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.grpDesignApps = New System.Windows.Forms.GroupBox()
        Me.GroupBox1.SuspendLayout()
        Me.grpDesignApps.SuspendLayout()
        Me.SuspendLayout()
        '
        'optStakingCoords
        '
        Me.optStakingCoords.AutoSize = True
        Me.optStakingCoords.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optStakingCoords.Location = New System.Drawing.Point(14, 148)
        Me.optStakingCoords.Name = "optStakingCoords"
        Me.optStakingCoords.Size = New System.Drawing.Size(162, 17)
        Me.optStakingCoords.TabIndex = 5
        Me.optStakingCoords.Text = "Staking Diagram Coordinates"
        Me.optStakingCoords.UseVisualStyleBackColor = True
        '
        'cboStakingCoords
        '
        Me.cboStakingCoords.Enabled = False
        Me.cboStakingCoords.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboStakingCoords.FormattingEnabled = True
        Me.cboStakingCoords.Location = New System.Drawing.Point(14, 168)
        Me.cboStakingCoords.Name = "cboStakingCoords"
        Me.cboStakingCoords.Size = New System.Drawing.Size(312, 21)
        Me.cboStakingCoords.TabIndex = 7
        '
        'btnOpenWorkbook
        '
        Me.btnOpenWorkbook.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOpenWorkbook.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOpenWorkbook.Location = New System.Drawing.Point(70, 213)
        Me.btnOpenWorkbook.Name = "btnOpenWorkbook"
        Me.btnOpenWorkbook.Size = New System.Drawing.Size(102, 27)
        Me.btnOpenWorkbook.TabIndex = 12
        Me.btnOpenWorkbook.Text = "Open Workbook"
        Me.btnOpenWorkbook.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(172, 213)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(102, 27)
        Me.btnCancel.TabIndex = 13
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'cboSuperstructure
        '
        Me.cboSuperstructure.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSuperstructure.FormattingEnabled = True
        Me.cboSuperstructure.Location = New System.Drawing.Point(14, 49)
        Me.cboSuperstructure.Name = "cboSuperstructure"
        Me.cboSuperstructure.Size = New System.Drawing.Size(312, 21)
        Me.cboSuperstructure.TabIndex = 15
        '
        'optSuperstructure
        '
        Me.optSuperstructure.AutoSize = True
        Me.optSuperstructure.Checked = True
        Me.optSuperstructure.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSuperstructure.Location = New System.Drawing.Point(14, 30)
        Me.optSuperstructure.Name = "optSuperstructure"
        Me.optSuperstructure.Size = New System.Drawing.Size(154, 17)
        Me.optSuperstructure.TabIndex = 14
        Me.optSuperstructure.TabStop = True
        Me.optSuperstructure.Text = "Superstructure Applications"
        Me.optSuperstructure.UseVisualStyleBackColor = True
        '
        'cboSubstructure
        '
        Me.cboSubstructure.Enabled = False
        Me.cboSubstructure.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSubstructure.FormattingEnabled = True
        Me.cboSubstructure.Location = New System.Drawing.Point(14, 108)
        Me.cboSubstructure.Name = "cboSubstructure"
        Me.cboSubstructure.Size = New System.Drawing.Size(312, 21)
        Me.cboSubstructure.TabIndex = 17
        '
        'optSubstructure
        '
        Me.optSubstructure.AutoSize = True
        Me.optSubstructure.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSubstructure.Location = New System.Drawing.Point(14, 89)
        Me.optSubstructure.Name = "optSubstructure"
        Me.optSubstructure.Size = New System.Drawing.Size(145, 17)
        Me.optSubstructure.TabIndex = 16
        Me.optSubstructure.Text = "Substructure Applications"
        Me.optSubstructure.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(319, 45)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "Additional information on the listed design applications can be found on the Zallerel" &
    " DOT Bridges && Structures webpage." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(20, 287)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(342, 73)
        Me.GroupBox1.TabIndex = 19
        Me.GroupBox1.TabStop = False
        '
        'grpDesignApps
        '
        Me.grpDesignApps.Controls.Add(Me.cboSubstructure)
        Me.grpDesignApps.Controls.Add(Me.optSubstructure)
        Me.grpDesignApps.Controls.Add(Me.cboSuperstructure)
        Me.grpDesignApps.Controls.Add(Me.optSuperstructure)
        Me.grpDesignApps.Controls.Add(Me.btnCancel)
        Me.grpDesignApps.Controls.Add(Me.btnOpenWorkbook)
        Me.grpDesignApps.Controls.Add(Me.cboStakingCoords)
        Me.grpDesignApps.Controls.Add(Me.optStakingCoords)
        Me.grpDesignApps.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpDesignApps.Location = New System.Drawing.Point(20, 19)
        Me.grpDesignApps.Name = "grpDesignApps"
        Me.grpDesignApps.Size = New System.Drawing.Size(344, 261)
        Me.grpDesignApps.TabIndex = 20
        Me.grpDesignApps.TabStop = False
        Me.grpDesignApps.Text = "Zallerel DOT Bridge Design Apps"
        '
        'frmEVTAZO_DesignApps
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(384, 382)
        Me.Controls.Add(Me.grpDesignApps)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmEVTAZO_DesignApps"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Zallerel DOT Bridge Tools"
        Me.GroupBox1.ResumeLayout(False)
        Me.grpDesignApps.ResumeLayout(False)
        Me.grpDesignApps.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents optStakingCoords As RadioButton
    Friend WithEvents cboStakingCoords As ComboBox
    Friend WithEvents btnOpenWorkbook As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents cboSuperstructure As ComboBox
    Friend WithEvents optSuperstructure As RadioButton
    Friend WithEvents cboSubstructure As ComboBox
    Friend WithEvents optSubstructure As RadioButton
    Friend WithEvents Label1 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents grpDesignApps As GroupBox
End Class
