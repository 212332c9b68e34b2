<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddAltWrkSht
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
        Me.chkImportAltSheet = New System.Windows.Forms.CheckBox()
        Me.btnContinue = New System.Windows.Forms.Button()
        Me.grpAltBidItemsOption = New System.Windows.Forms.GroupBox()
        Me.cboExistingAltQntsSheets = New System.Windows.Forms.ComboBox()
        Me.optReplaceExisiting = New System.Windows.Forms.RadioButton()
        Me.optAddNewSheet = New System.Windows.Forms.RadioButton()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.grpAltBidItemsOption.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkImportAltSheet
        '
        Me.chkImportAltSheet.AutoSize = True
        Me.chkImportAltSheet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImportAltSheet.Location = New System.Drawing.Point(9, 35)
        Me.chkImportAltSheet.Name = "chkImportAltSheet"
        Me.chkImportAltSheet.Size = New System.Drawing.Size(244, 17)
        Me.chkImportAltSheet.TabIndex = 0
        Me.chkImportAltSheet.Text = "Import Masterworks Alternate Quantities Sheet"
        Me.chkImportAltSheet.UseVisualStyleBackColor = True
        '
        'btnContinue
        '
        Me.btnContinue.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnContinue.Location = New System.Drawing.Point(145, 192)
        Me.btnContinue.Name = "btnContinue"
        Me.btnContinue.Size = New System.Drawing.Size(77, 27)
        Me.btnContinue.TabIndex = 1
        Me.btnContinue.Text = "Continue"
        Me.btnContinue.UseVisualStyleBackColor = True
        '
        'grpAltBidItemsOption
        '
        Me.grpAltBidItemsOption.Controls.Add(Me.cboExistingAltQntsSheets)
        Me.grpAltBidItemsOption.Controls.Add(Me.optReplaceExisiting)
        Me.grpAltBidItemsOption.Controls.Add(Me.optAddNewSheet)
        Me.grpAltBidItemsOption.Controls.Add(Me.chkImportAltSheet)
        Me.grpAltBidItemsOption.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpAltBidItemsOption.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpAltBidItemsOption.Location = New System.Drawing.Point(17, 22)
        Me.grpAltBidItemsOption.Name = "grpAltBidItemsOption"
        Me.grpAltBidItemsOption.Size = New System.Drawing.Size(410, 155)
        Me.grpAltBidItemsOption.TabIndex = 2
        Me.grpAltBidItemsOption.TabStop = False
        Me.grpAltBidItemsOption.Text = "Alternate Bid Items Option"
        '
        'cboExistingAltQntsSheets
        '
        Me.cboExistingAltQntsSheets.Enabled = False
        Me.cboExistingAltQntsSheets.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboExistingAltQntsSheets.FormattingEnabled = True
        Me.cboExistingAltQntsSheets.Location = New System.Drawing.Point(39, 113)
        Me.cboExistingAltQntsSheets.Name = "cboExistingAltQntsSheets"
        Me.cboExistingAltQntsSheets.Size = New System.Drawing.Size(354, 21)
        Me.cboExistingAltQntsSheets.TabIndex = 3
        '
        'optReplaceExisiting
        '
        Me.optReplaceExisiting.AutoSize = True
        Me.optReplaceExisiting.Enabled = False
        Me.optReplaceExisiting.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optReplaceExisiting.Location = New System.Drawing.Point(23, 89)
        Me.optReplaceExisiting.Name = "optReplaceExisiting"
        Me.optReplaceExisiting.Size = New System.Drawing.Size(137, 17)
        Me.optReplaceExisiting.TabIndex = 2
        Me.optReplaceExisiting.Text = "Replace Exisiting Sheet"
        Me.optReplaceExisiting.UseVisualStyleBackColor = True
        '
        'optAddNewSheet
        '
        Me.optAddNewSheet.AutoSize = True
        Me.optAddNewSheet.Checked = True
        Me.optAddNewSheet.Enabled = False
        Me.optAddNewSheet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAddNewSheet.Location = New System.Drawing.Point(23, 62)
        Me.optAddNewSheet.Name = "optAddNewSheet"
        Me.optAddNewSheet.Size = New System.Drawing.Size(114, 17)
        Me.optAddNewSheet.TabIndex = 1
        Me.optAddNewSheet.TabStop = True
        Me.optAddNewSheet.Text = "Add as New Sheet"
        Me.optAddNewSheet.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(223, 192)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(77, 27)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmAddAltWrkSht
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(445, 233)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.grpAltBidItemsOption)
        Me.Controls.Add(Me.btnContinue)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmAddAltWrkSht"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "EVTAZO Bridge Tools"
        Me.grpAltBidItemsOption.ResumeLayout(False)
        Me.grpAltBidItemsOption.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents chkImportAltSheet As System.Windows.Forms.CheckBox
    Friend WithEvents btnContinue As System.Windows.Forms.Button
    Friend WithEvents grpAltBidItemsOption As System.Windows.Forms.GroupBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents optReplaceExisiting As System.Windows.Forms.RadioButton
    Friend WithEvents optAddNewSheet As System.Windows.Forms.RadioButton
    Friend WithEvents cboExistingAltQntsSheets As System.Windows.Forms.ComboBox

End Class
