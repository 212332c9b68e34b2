<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddAlignment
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
        Me.lblAlignID = New System.Windows.Forms.Label()
        Me.lblNumPIs = New System.Windows.Forms.Label()
        Me.txtAlignID = New System.Windows.Forms.TextBox()
        Me.txtNumPIs = New System.Windows.Forms.TextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblInitialSta = New System.Windows.Forms.Label()
        Me.txtInitialSta = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'lblAlignID
        '
        Me.lblAlignID.AutoSize = True
        Me.lblAlignID.Location = New System.Drawing.Point(27, 39)
        Me.lblAlignID.Name = "lblAlignID"
        Me.lblAlignID.Size = New System.Drawing.Size(84, 13)
        Me.lblAlignID.TabIndex = 0
        Me.lblAlignID.Text = "Alignment Name"
        '
        'lblNumPIs
        '
        Me.lblNumPIs.AutoSize = True
        Me.lblNumPIs.Location = New System.Drawing.Point(37, 76)
        Me.lblNumPIs.Name = "lblNumPIs"
        Me.lblNumPIs.Size = New System.Drawing.Size(74, 13)
        Me.lblNumPIs.TabIndex = 1
        Me.lblNumPIs.Text = "Num PI Points"
        '
        'txtAlignID
        '
        Me.txtAlignID.Location = New System.Drawing.Point(119, 35)
        Me.txtAlignID.Name = "txtAlignID"
        Me.txtAlignID.Size = New System.Drawing.Size(166, 20)
        Me.txtAlignID.TabIndex = 3
        '
        'txtNumPIs
        '
        Me.txtNumPIs.Location = New System.Drawing.Point(119, 71)
        Me.txtNumPIs.Name = "txtNumPIs"
        Me.txtNumPIs.Size = New System.Drawing.Size(75, 20)
        Me.txtNumPIs.TabIndex = 4
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(94, 156)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(74, 30)
        Me.btnOK.TabIndex = 6
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(169, 156)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(74, 30)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lblInitialSta
        '
        Me.lblInitialSta.AutoSize = True
        Me.lblInitialSta.Location = New System.Drawing.Point(41, 113)
        Me.lblInitialSta.Name = "lblInitialSta"
        Me.lblInitialSta.Size = New System.Drawing.Size(67, 13)
        Me.lblInitialSta.TabIndex = 2
        Me.lblInitialSta.Text = "Initial Station"
        '
        'txtInitialSta
        '
        Me.txtInitialSta.Location = New System.Drawing.Point(118, 109)
        Me.txtInitialSta.Name = "txtInitialSta"
        Me.txtInitialSta.Size = New System.Drawing.Size(167, 20)
        Me.txtInitialSta.TabIndex = 5
        '
        'frmAddAlignment
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(337, 203)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtInitialSta)
        Me.Controls.Add(Me.txtNumPIs)
        Me.Controls.Add(Me.txtAlignID)
        Me.Controls.Add(Me.lblInitialSta)
        Me.Controls.Add(Me.lblNumPIs)
        Me.Controls.Add(Me.lblAlignID)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmAddAlignment"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Lakeside Transit Bridge Tools"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblAlignID As Label
    Friend WithEvents lblNumPIs As Label
    Friend WithEvents txtAlignID As TextBox
    Friend WithEvents txtNumPIs As TextBox
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents lblInitialSta As Label
    Friend WithEvents txtInitialSta As TextBox
End Class
