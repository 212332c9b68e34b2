<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFormatHeadersDialog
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
        Me.lblJobName = New System.Windows.Forms.Label()
        Me.txtJobName1 = New System.Windows.Forms.TextBox()
        Me.txtJobName2 = New System.Windows.Forms.TextBox()
        Me.lblJobNumber = New System.Windows.Forms.Label()
        Me.txtJobNumber = New System.Windows.Forms.TextBox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.lblDate = New System.Windows.Forms.Label()
        Me.lblColor = New System.Windows.Forms.Label()
        Me.lblMaker = New System.Windows.Forms.Label()
        Me.txtMaker = New System.Windows.Forms.TextBox()
        Me.dtpDateMade = New System.Windows.Forms.DateTimePicker()
        Me.picColorMaker = New System.Windows.Forms.PictureBox()
        Me.lblChecker = New System.Windows.Forms.Label()
        Me.txtChecker = New System.Windows.Forms.TextBox()
        Me.dtpDateChecked = New System.Windows.Forms.DateTimePicker()
        Me.picColorChecker = New System.Windows.Forms.PictureBox()
        Me.lblBackchecker = New System.Windows.Forms.Label()
        Me.txtBackchecker = New System.Windows.Forms.TextBox()
        Me.dtpDateBackchecked = New System.Windows.Forms.DateTimePicker()
        Me.picColorBackchecker = New System.Windows.Forms.PictureBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        CType(Me.picColorMaker, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picColorChecker, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picColorBackchecker, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblJobName
        '
        Me.lblJobName.AutoSize = True
        Me.lblJobName.Location = New System.Drawing.Point(12, 15)
        Me.lblJobName.Name = "lblJobName"
        Me.lblJobName.Size = New System.Drawing.Size(52, 13)
        Me.lblJobName.Text = "Job Name"
        '
        'txtJobName1
        '
        Me.txtJobName1.Location = New System.Drawing.Point(110, 12)
        Me.txtJobName1.Name = "txtJobName1"
        Me.txtJobName1.Size = New System.Drawing.Size(340, 20)
        Me.txtJobName1.TabIndex = 1
        '
        'txtJobName2
        '
        Me.txtJobName2.Location = New System.Drawing.Point(110, 38)
        Me.txtJobName2.Name = "txtJobName2"
        Me.txtJobName2.Size = New System.Drawing.Size(340, 20)
        Me.txtJobName2.TabIndex = 2
        '
        'lblJobNumber
        '
        Me.lblJobNumber.AutoSize = True
        Me.lblJobNumber.Location = New System.Drawing.Point(12, 67)
        Me.lblJobNumber.Name = "lblJobNumber"
        Me.lblJobNumber.Size = New System.Drawing.Size(64, 13)
        Me.lblJobNumber.Text = "Job Number"
        '
        'txtJobNumber
        '
        Me.txtJobNumber.Location = New System.Drawing.Point(110, 64)
        Me.txtJobNumber.Name = "txtJobNumber"
        Me.txtJobNumber.Size = New System.Drawing.Size(150, 20)
        Me.txtJobNumber.TabIndex = 4
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(110, 96)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(28, 13)
        Me.lblName.Text = "Name"
        '
        'lblDate
        '
        Me.lblDate.AutoSize = True
        Me.lblDate.Location = New System.Drawing.Point(280, 96)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(28, 13)
        Me.lblDate.Text = "Date"
        '
        'lblColor
        '
        Me.lblColor.AutoSize = True
        Me.lblColor.Location = New System.Drawing.Point(404, 96)
        Me.lblColor.Name = "lblColor"
        Me.lblColor.Size = New System.Drawing.Size(34, 13)
        Me.lblColor.Text = "Color"
        '
        'lblMaker
        '
        Me.lblMaker.AutoSize = True
        Me.lblMaker.Location = New System.Drawing.Point(12, 118)
        Me.lblMaker.Name = "lblMaker"
        Me.lblMaker.Size = New System.Drawing.Size(34, 13)
        Me.lblMaker.Text = "Maker"
        '
        'txtMaker
        '
        Me.txtMaker.Location = New System.Drawing.Point(110, 115)
        Me.txtMaker.Name = "txtMaker"
        Me.txtMaker.Size = New System.Drawing.Size(160, 20)
        Me.txtMaker.TabIndex = 9
        '
        'dtpDateMade
        '
        Me.dtpDateMade.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpDateMade.Location = New System.Drawing.Point(280, 115)
        Me.dtpDateMade.Name = "dtpDateMade"
        Me.dtpDateMade.Size = New System.Drawing.Size(110, 20)
        Me.dtpDateMade.TabIndex = 10
        '
        'picColorMaker
        '
        Me.picColorMaker.BackColor = System.Drawing.Color.Black
        Me.picColorMaker.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picColorMaker.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picColorMaker.Location = New System.Drawing.Point(404, 115)
        Me.picColorMaker.Name = "picColorMaker"
        Me.picColorMaker.Size = New System.Drawing.Size(40, 20)
        Me.picColorMaker.TabStop = False
        '
        'lblChecker
        '
        Me.lblChecker.AutoSize = True
        Me.lblChecker.Location = New System.Drawing.Point(12, 146)
        Me.lblChecker.Name = "lblChecker"
        Me.lblChecker.Size = New System.Drawing.Size(46, 13)
        Me.lblChecker.Text = "Checker"
        '
        'txtChecker
        '
        Me.txtChecker.Location = New System.Drawing.Point(110, 143)
        Me.txtChecker.Name = "txtChecker"
        Me.txtChecker.Size = New System.Drawing.Size(160, 20)
        Me.txtChecker.TabIndex = 13
        '
        'dtpDateChecked
        '
        Me.dtpDateChecked.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpDateChecked.Location = New System.Drawing.Point(280, 143)
        Me.dtpDateChecked.Name = "dtpDateChecked"
        Me.dtpDateChecked.Size = New System.Drawing.Size(110, 20)
        Me.dtpDateChecked.TabIndex = 14
        '
        'picColorChecker
        '
        Me.picColorChecker.BackColor = System.Drawing.Color.Black
        Me.picColorChecker.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picColorChecker.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picColorChecker.Location = New System.Drawing.Point(404, 143)
        Me.picColorChecker.Name = "picColorChecker"
        Me.picColorChecker.Size = New System.Drawing.Size(40, 20)
        Me.picColorChecker.TabStop = False
        '
        'lblBackchecker
        '
        Me.lblBackchecker.AutoSize = True
        Me.lblBackchecker.Location = New System.Drawing.Point(12, 174)
        Me.lblBackchecker.Name = "lblBackchecker"
        Me.lblBackchecker.Size = New System.Drawing.Size(70, 13)
        Me.lblBackchecker.Text = "Backchecker"
        '
        'txtBackchecker
        '
        Me.txtBackchecker.Location = New System.Drawing.Point(110, 171)
        Me.txtBackchecker.Name = "txtBackchecker"
        Me.txtBackchecker.Size = New System.Drawing.Size(160, 20)
        Me.txtBackchecker.TabIndex = 17
        '
        'dtpDateBackchecked
        '
        Me.dtpDateBackchecked.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpDateBackchecked.Location = New System.Drawing.Point(280, 171)
        Me.dtpDateBackchecked.Name = "dtpDateBackchecked"
        Me.dtpDateBackchecked.Size = New System.Drawing.Size(110, 20)
        Me.dtpDateBackchecked.TabIndex = 18
        '
        'picColorBackchecker
        '
        Me.picColorBackchecker.BackColor = System.Drawing.Color.Black
        Me.picColorBackchecker.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picColorBackchecker.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picColorBackchecker.Location = New System.Drawing.Point(404, 171)
        Me.picColorBackchecker.Name = "picColorBackchecker"
        Me.picColorBackchecker.Size = New System.Drawing.Size(40, 20)
        Me.picColorBackchecker.TabStop = False
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(270, 208)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(88, 26)
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.TabIndex = 20
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(364, 208)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(88, 26)
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        Me.btnCancel.TabIndex = 21
        '
        'frmFormatHeadersDialog
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(464, 246)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.picColorBackchecker)
        Me.Controls.Add(Me.dtpDateBackchecked)
        Me.Controls.Add(Me.txtBackchecker)
        Me.Controls.Add(Me.lblBackchecker)
        Me.Controls.Add(Me.picColorChecker)
        Me.Controls.Add(Me.dtpDateChecked)
        Me.Controls.Add(Me.txtChecker)
        Me.Controls.Add(Me.lblChecker)
        Me.Controls.Add(Me.picColorMaker)
        Me.Controls.Add(Me.dtpDateMade)
        Me.Controls.Add(Me.txtMaker)
        Me.Controls.Add(Me.lblMaker)
        Me.Controls.Add(Me.lblColor)
        Me.Controls.Add(Me.lblDate)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.txtJobNumber)
        Me.Controls.Add(Me.lblJobNumber)
        Me.Controls.Add(Me.txtJobName2)
        Me.Controls.Add(Me.txtJobName1)
        Me.Controls.Add(Me.lblJobName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmFormatHeadersDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Excel Header and Footer"
        CType(Me.picColorMaker, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picColorChecker, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picColorBackchecker, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblJobName As Label
    Friend WithEvents txtJobName1 As TextBox
    Friend WithEvents txtJobName2 As TextBox
    Friend WithEvents lblJobNumber As Label
    Friend WithEvents txtJobNumber As TextBox
    Friend WithEvents lblName As Label
    Friend WithEvents lblDate As Label
    Friend WithEvents lblColor As Label
    Friend WithEvents lblMaker As Label
    Friend WithEvents txtMaker As TextBox
    Friend WithEvents dtpDateMade As DateTimePicker
    Friend WithEvents picColorMaker As PictureBox
    Friend WithEvents lblChecker As Label
    Friend WithEvents txtChecker As TextBox
    Friend WithEvents dtpDateChecked As DateTimePicker
    Friend WithEvents picColorChecker As PictureBox
    Friend WithEvents lblBackchecker As Label
    Friend WithEvents txtBackchecker As TextBox
    Friend WithEvents dtpDateBackchecked As DateTimePicker
    Friend WithEvents picColorBackchecker As PictureBox
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
End Class
