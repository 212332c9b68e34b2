<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddOffsetAlign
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
        Me.lblAlignName = New System.Windows.Forms.Label()
        Me.lblOffsetDist = New System.Windows.Forms.Label()
        Me.txtAlignName = New System.Windows.Forms.TextBox()
        Me.txtOffsetDist = New System.Windows.Forms.TextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'lblAlignName
        '
        Me.lblAlignName.AutoSize = True
        Me.lblAlignName.Location = New System.Drawing.Point(28, 58)
        Me.lblAlignName.Name = "lblAlignName"
        Me.lblAlignName.Size = New System.Drawing.Size(84, 13)
        Me.lblAlignName.TabIndex = 0
        Me.lblAlignName.Text = "Parallel Align. ID"
        '
        'lblOffsetDist
        '
        Me.lblOffsetDist.AutoSize = True
        Me.lblOffsetDist.Location = New System.Drawing.Point(18, 89)
        Me.lblOffsetDist.Name = "lblOffsetDist"
        Me.lblOffsetDist.Size = New System.Drawing.Size(95, 13)
        Me.lblOffsetDist.TabIndex = 1
        Me.lblOffsetDist.Text = "Offset Distance (ft)"
        '
        'txtAlignName
        '
        Me.txtAlignName.Location = New System.Drawing.Point(116, 55)
        Me.txtAlignName.Name = "txtAlignName"
        Me.txtAlignName.Size = New System.Drawing.Size(166, 20)
        Me.txtAlignName.TabIndex = 1
        '
        'txtOffsetDist
        '
        Me.txtOffsetDist.Location = New System.Drawing.Point(115, 86)
        Me.txtOffsetDist.Name = "txtOffsetDist"
        Me.txtOffsetDist.Size = New System.Drawing.Size(79, 20)
        Me.txtOffsetDist.TabIndex = 2
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(78, 133)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(74, 30)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(154, 133)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(74, 30)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox1.Location = New System.Drawing.Point(21, 29)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(109, 17)
        Me.CheckBox1.TabIndex = 5
        Me.CheckBox1.Text = "Parallel Alignment"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'frmAddOffsetAlign
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(306, 181)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtOffsetDist)
        Me.Controls.Add(Me.txtAlignName)
        Me.Controls.Add(Me.lblOffsetDist)
        Me.Controls.Add(Me.lblAlignName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmAddOffsetAlign"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Zallerel DOT Bridge Tools"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblAlignName As System.Windows.Forms.Label
    Friend WithEvents lblOffsetDist As System.Windows.Forms.Label
    Friend WithEvents txtAlignName As System.Windows.Forms.TextBox
    Friend WithEvents txtOffsetDist As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
End Class
