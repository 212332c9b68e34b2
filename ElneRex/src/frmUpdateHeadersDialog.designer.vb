<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUpdateHeadersDialog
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
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lstActiveWorksheets = New System.Windows.Forms.ListBox()
        Me.grpSelectWorksheets = New System.Windows.Forms.GroupBox()
        Me.lblWorksheets = New System.Windows.Forms.Label()
        Me.txtActiveWorkbook = New System.Windows.Forms.TextBox()
        Me.lblActiveWorkbook = New System.Windows.Forms.Label()
        Me.grpPageSetup = New System.Windows.Forms.GroupBox()
        Me.chkScaleHeaderFooter = New System.Windows.Forms.CheckBox()
        Me.chkUseCurrentMargins = New System.Windows.Forms.CheckBox()
        Me.grpSelectWorksheets.SuspendLayout()
        Me.grpPageSetup.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnUpdate
        '
        Me.btnUpdate.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnUpdate.Location = New System.Drawing.Point(78, 416)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(97, 26)
        Me.btnUpdate.TabIndex = 1
        Me.btnUpdate.Text = "Update"
        Me.btnUpdate.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(177, 416)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(97, 26)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lstActiveWorksheets
        '
        Me.lstActiveWorksheets.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstActiveWorksheets.FormattingEnabled = True
        Me.lstActiveWorksheets.Location = New System.Drawing.Point(24, 112)
        Me.lstActiveWorksheets.Name = "lstActiveWorksheets"
        Me.lstActiveWorksheets.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstActiveWorksheets.Size = New System.Drawing.Size(270, 160)
        Me.lstActiveWorksheets.TabIndex = 4
        '
        'grpSelectWorksheets
        '
        Me.grpSelectWorksheets.Controls.Add(Me.lblWorksheets)
        Me.grpSelectWorksheets.Controls.Add(Me.txtActiveWorkbook)
        Me.grpSelectWorksheets.Controls.Add(Me.lblActiveWorkbook)
        Me.grpSelectWorksheets.Controls.Add(Me.lstActiveWorksheets)
        Me.grpSelectWorksheets.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpSelectWorksheets.Location = New System.Drawing.Point(16, 22)
        Me.grpSelectWorksheets.Name = "grpSelectWorksheets"
        Me.grpSelectWorksheets.Size = New System.Drawing.Size(318, 289)
        Me.grpSelectWorksheets.TabIndex = 6
        Me.grpSelectWorksheets.TabStop = False
        Me.grpSelectWorksheets.Text = "Select Worksheet(s) for Header Update"
        '
        'lblWorksheets
        '
        Me.lblWorksheets.AutoSize = True
        Me.lblWorksheets.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWorksheets.Location = New System.Drawing.Point(123, 93)
        Me.lblWorksheets.Name = "lblWorksheets"
        Me.lblWorksheets.Size = New System.Drawing.Size(64, 13)
        Me.lblWorksheets.TabIndex = 7
        Me.lblWorksheets.Text = "Worksheets"
        '
        'txtActiveWorkbook
        '
        Me.txtActiveWorkbook.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtActiveWorkbook.Location = New System.Drawing.Point(27, 56)
        Me.txtActiveWorkbook.Name = "txtActiveWorkbook"
        Me.txtActiveWorkbook.ReadOnly = True
        Me.txtActiveWorkbook.Size = New System.Drawing.Size(265, 20)
        Me.txtActiveWorkbook.TabIndex = 6
        Me.txtActiveWorkbook.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblActiveWorkbook
        '
        Me.lblActiveWorkbook.AutoSize = True
        Me.lblActiveWorkbook.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblActiveWorkbook.Location = New System.Drawing.Point(114, 40)
        Me.lblActiveWorkbook.Name = "lblActiveWorkbook"
        Me.lblActiveWorkbook.Size = New System.Drawing.Size(90, 13)
        Me.lblActiveWorkbook.TabIndex = 5
        Me.lblActiveWorkbook.Text = "Active Workbook"
        '
        'grpPageSetup
        '
        Me.grpPageSetup.Controls.Add(Me.chkUseCurrentMargins)
        Me.grpPageSetup.Controls.Add(Me.chkScaleHeaderFooter)
        Me.grpPageSetup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpPageSetup.Location = New System.Drawing.Point(18, 326)
        Me.grpPageSetup.Name = "grpPageSetup"
        Me.grpPageSetup.Size = New System.Drawing.Size(317, 76)
        Me.grpPageSetup.TabIndex = 7
        Me.grpPageSetup.TabStop = False
        Me.grpPageSetup.Text = "Page Setup"
        '
        'chkScaleHeaderFooter
        '
        Me.chkScaleHeaderFooter.AutoSize = True
        Me.chkScaleHeaderFooter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkScaleHeaderFooter.Location = New System.Drawing.Point(55, 24)
        Me.chkScaleHeaderFooter.Name = "chkScaleHeaderFooter"
        Me.chkScaleHeaderFooter.Size = New System.Drawing.Size(207, 17)
        Me.chkScaleHeaderFooter.TabIndex = 0
        Me.chkScaleHeaderFooter.Text = "Scale Header && Footer with Document"
        Me.chkScaleHeaderFooter.UseVisualStyleBackColor = True
        '
        'chkUseCurrentMargins
        '
        Me.chkUseCurrentMargins.AutoSize = True
        Me.chkUseCurrentMargins.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUseCurrentMargins.Location = New System.Drawing.Point(55, 49)
        Me.chkUseCurrentMargins.Name = "chkUseCurrentMargins"
        Me.chkUseCurrentMargins.Size = New System.Drawing.Size(158, 17)
        Me.chkUseCurrentMargins.TabIndex = 1
        Me.chkUseCurrentMargins.Text = "Use Current Margin Settings"
        Me.chkUseCurrentMargins.UseVisualStyleBackColor = True
        '
        'UpdateHeadersDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(351, 457)
        Me.Controls.Add(Me.grpPageSetup)
        Me.Controls.Add(Me.grpSelectWorksheets)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnUpdate)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "UpdateHeadersDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Find and Update Excel Headers"
        Me.grpSelectWorksheets.ResumeLayout(False)
        Me.grpSelectWorksheets.PerformLayout()
        Me.grpPageSetup.ResumeLayout(False)
        Me.grpPageSetup.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnUpdate As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents lstActiveWorksheets As ListBox
    Friend WithEvents grpSelectWorksheets As GroupBox
    Friend WithEvents txtActiveWorkbook As TextBox
    Friend WithEvents lblActiveWorkbook As Label
    Friend WithEvents lblWorksheets As Label
    Friend WithEvents grpPageSetup As GroupBox
    Friend WithEvents chkScaleHeaderFooter As CheckBox
    Friend WithEvents chkUseCurrentMargins As CheckBox
End Class
