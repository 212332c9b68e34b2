<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddCopyStaOffset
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
        Me.lblStaOffsetName = New System.Windows.Forms.Label()
        Me.lblNumStas = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.txtStaOffsetName = New System.Windows.Forms.TextBox()
        Me.txtNumStas = New System.Windows.Forms.TextBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.txtSkew = New System.Windows.Forms.TextBox()
        Me.lblSkew = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblStaOffsetName
        '
        Me.lblStaOffsetName.AutoSize = True
        Me.lblStaOffsetName.Location = New System.Drawing.Point(16, 28)
        Me.lblStaOffsetName.Name = "lblStaOffsetName"
        Me.lblStaOffsetName.Size = New System.Drawing.Size(102, 13)
        Me.lblStaOffsetName.TabIndex = 0
        Me.lblStaOffsetName.Text = "Station Offset Name"
        '
        'lblNumStas
        '
        Me.lblNumStas.AutoSize = True
        Me.lblNumStas.Location = New System.Drawing.Point(19, 64)
        Me.lblNumStas.Name = "lblNumStas"
        Me.lblNumStas.Size = New System.Drawing.Size(97, 13)
        Me.lblNumStas.TabIndex = 1
        Me.lblNumStas.Text = "Number of Stations"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(71, 140)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(74, 30)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'txtStaOffsetName
        '
        Me.txtStaOffsetName.Location = New System.Drawing.Point(123, 26)
        Me.txtStaOffsetName.Name = "txtStaOffsetName"
        Me.txtStaOffsetName.Size = New System.Drawing.Size(148, 20)
        Me.txtStaOffsetName.TabIndex = 2
        '
        'txtNumStas
        '
        Me.txtNumStas.Location = New System.Drawing.Point(122, 61)
        Me.txtNumStas.Name = "txtNumStas"
        Me.txtNumStas.Size = New System.Drawing.Size(72, 20)
        Me.txtNumStas.TabIndex = 3
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(145, 140)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(74, 30)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'txtSkew
        '
        Me.txtSkew.Location = New System.Drawing.Point(122, 98)
        Me.txtSkew.Name = "txtSkew"
        Me.txtSkew.Size = New System.Drawing.Size(72, 20)
        Me.txtSkew.TabIndex = 4
        '
        'lblSkew
        '
        Me.lblSkew.AutoSize = True
        Me.lblSkew.Location = New System.Drawing.Point(51, 101)
        Me.lblSkew.Name = "lblSkew"
        Me.lblSkew.Size = New System.Drawing.Size(64, 13)
        Me.lblSkew.TabIndex = 6
        Me.lblSkew.Text = "Skew (deg.)"
        '
        'frmAddCopyStaOffset
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(290, 185)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtSkew)
        Me.Controls.Add(Me.lblSkew)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.txtNumStas)
        Me.Controls.Add(Me.txtStaOffsetName)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblNumStas)
        Me.Controls.Add(Me.lblStaOffsetName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmAddCopyStaOffset"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add Station Offset"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblStaOffsetName As Label
    Friend WithEvents lblNumStas As Label
    Friend WithEvents btnOK As Button
    Friend WithEvents txtStaOffsetName As TextBox
    Friend WithEvents txtNumStas As TextBox
    Friend WithEvents btnCancel As Button
    Friend WithEvents txtSkew As TextBox
    Friend WithEvents lblSkew As Label
End Class
