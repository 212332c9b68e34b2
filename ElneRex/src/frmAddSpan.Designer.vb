<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddSpan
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
        Me.lblBeamType = New System.Windows.Forms.Label()
        Me.lblBeamSize = New System.Windows.Forms.Label()
        Me.lblBeginSta = New System.Windows.Forms.Label()
        Me.lblNumDivs = New System.Windows.Forms.Label()
        Me.lblSlabDepth = New System.Windows.Forms.Label()
        Me.lblSkew = New System.Windows.Forms.Label()
        Me.lblBeamSpcg = New System.Windows.Forms.Label()
        Me.lblSpanType = New System.Windows.Forms.Label()
        Me.lblDiaphType = New System.Windows.Forms.Label()
        Me.cboBeamType = New System.Windows.Forms.ComboBox()
        Me.cboBeamSize = New System.Windows.Forms.ComboBox()
        Me.txtBeginSta = New System.Windows.Forms.TextBox()
        Me.txtNumDivisions = New System.Windows.Forms.TextBox()
        Me.txtSlabDepth = New System.Windows.Forms.TextBox()
        Me.txtSkew = New System.Windows.Forms.TextBox()
        Me.txtBeamSpcg = New System.Windows.Forms.TextBox()
        Me.cboSpanType = New System.Windows.Forms.ComboBox()
        Me.cboDiaphType = New System.Windows.Forms.ComboBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblBeamType
        '
        Me.lblBeamType.AutoSize = True
        Me.lblBeamType.Location = New System.Drawing.Point(62, 25)
        Me.lblBeamType.Name = "lblBeamType"
        Me.lblBeamType.Size = New System.Drawing.Size(61, 13)
        Me.lblBeamType.TabIndex = 0
        Me.lblBeamType.Text = "Beam Type"
        '
        'lblBeamSize
        '
        Me.lblBeamSize.AutoSize = True
        Me.lblBeamSize.Location = New System.Drawing.Point(66, 57)
        Me.lblBeamSize.Name = "lblBeamSize"
        Me.lblBeamSize.Size = New System.Drawing.Size(57, 13)
        Me.lblBeamSize.TabIndex = 1
        Me.lblBeamSize.Text = "Beam Size"
        '
        'lblBeginSta
        '
        Me.lblBeginSta.AutoSize = True
        Me.lblBeginSta.Location = New System.Drawing.Point(67, 89)
        Me.lblBeginSta.Name = "lblBeginSta"
        Me.lblBeginSta.Size = New System.Drawing.Size(56, 13)
        Me.lblBeginSta.TabIndex = 2
        Me.lblBeginSta.Text = "Begin Sta."
        '
        'lblNumDivs
        '
        Me.lblNumDivs.AutoSize = True
        Me.lblNumDivs.Location = New System.Drawing.Point(13, 121)
        Me.lblNumDivs.Name = "lblNumDivs"
        Me.lblNumDivs.Size = New System.Drawing.Size(110, 13)
        Me.lblNumDivs.TabIndex = 3
        Me.lblNumDivs.Text = "Num. Divisions/ Span"
        '
        'lblSlabDepth
        '
        Me.lblSlabDepth.AutoSize = True
        Me.lblSlabDepth.Location = New System.Drawing.Point(46, 153)
        Me.lblSlabDepth.Name = "lblSlabDepth"
        Me.lblSlabDepth.Size = New System.Drawing.Size(77, 13)
        Me.lblSlabDepth.TabIndex = 4
        Me.lblSlabDepth.Text = "Slab Depth (in)"
        '
        'lblSkew
        '
        Me.lblSkew.AutoSize = True
        Me.lblSkew.Location = New System.Drawing.Point(283, 26)
        Me.lblSkew.Name = "lblSkew"
        Me.lblSkew.Size = New System.Drawing.Size(61, 13)
        Me.lblSkew.TabIndex = 5
        Me.lblSkew.Text = "Skew (deg)"
        '
        'lblBeamSpcg
        '
        Me.lblBeamSpcg.AutoSize = True
        Me.lblBeamSpcg.Location = New System.Drawing.Point(253, 59)
        Me.lblBeamSpcg.Name = "lblBeamSpcg"
        Me.lblBeamSpcg.Size = New System.Drawing.Size(91, 13)
        Me.lblBeamSpcg.TabIndex = 6
        Me.lblBeamSpcg.Text = "Beam Spacing (ft)"
        '
        'lblSpanType
        '
        Me.lblSpanType.AutoSize = True
        Me.lblSpanType.Location = New System.Drawing.Point(285, 92)
        Me.lblSpanType.Name = "lblSpanType"
        Me.lblSpanType.Size = New System.Drawing.Size(59, 13)
        Me.lblSpanType.TabIndex = 7
        Me.lblSpanType.Text = "Span Type"
        '
        'lblDiaphType
        '
        Me.lblDiaphType.AutoSize = True
        Me.lblDiaphType.Location = New System.Drawing.Point(259, 125)
        Me.lblDiaphType.Name = "lblDiaphType"
        Me.lblDiaphType.Size = New System.Drawing.Size(85, 13)
        Me.lblDiaphType.TabIndex = 8
        Me.lblDiaphType.Text = "Diaphragm Type"
        '
        'cboBeamType
        '
        Me.cboBeamType.FormattingEnabled = True
        Me.cboBeamType.Location = New System.Drawing.Point(130, 19)
        Me.cboBeamType.Name = "cboBeamType"
        Me.cboBeamType.Size = New System.Drawing.Size(90, 21)
        Me.cboBeamType.TabIndex = 9
        Me.cboBeamType.Text = "A"
        '
        'cboBeamSize
        '
        Me.cboBeamSize.FormattingEnabled = True
        Me.cboBeamSize.Location = New System.Drawing.Point(130, 52)
        Me.cboBeamSize.Name = "cboBeamSize"
        Me.cboBeamSize.Size = New System.Drawing.Size(90, 21)
        Me.cboBeamSize.TabIndex = 10
        Me.cboBeamSize.Text = "A30"
        '
        'txtBeginSta
        '
        Me.txtBeginSta.Location = New System.Drawing.Point(130, 85)
        Me.txtBeginSta.Name = "txtBeginSta"
        Me.txtBeginSta.Size = New System.Drawing.Size(90, 20)
        Me.txtBeginSta.TabIndex = 11
        '
        'txtNumDivisions
        '
        Me.txtNumDivisions.Location = New System.Drawing.Point(130, 117)
        Me.txtNumDivisions.Name = "txtNumDivisions"
        Me.txtNumDivisions.Size = New System.Drawing.Size(90, 20)
        Me.txtNumDivisions.TabIndex = 12
        '
        'txtSlabDepth
        '
        Me.txtSlabDepth.Location = New System.Drawing.Point(130, 149)
        Me.txtSlabDepth.Name = "txtSlabDepth"
        Me.txtSlabDepth.Size = New System.Drawing.Size(90, 20)
        Me.txtSlabDepth.TabIndex = 13
        '
        'txtSkew
        '
        Me.txtSkew.Location = New System.Drawing.Point(351, 23)
        Me.txtSkew.Name = "txtSkew"
        Me.txtSkew.Size = New System.Drawing.Size(90, 20)
        Me.txtSkew.TabIndex = 14
        '
        'txtBeamSpcg
        '
        Me.txtBeamSpcg.Location = New System.Drawing.Point(351, 55)
        Me.txtBeamSpcg.Name = "txtBeamSpcg"
        Me.txtBeamSpcg.Size = New System.Drawing.Size(90, 20)
        Me.txtBeamSpcg.TabIndex = 15
        '
        'cboSpanType
        '
        Me.cboSpanType.FormattingEnabled = True
        Me.cboSpanType.Location = New System.Drawing.Point(351, 87)
        Me.cboSpanType.Name = "cboSpanType"
        Me.cboSpanType.Size = New System.Drawing.Size(90, 21)
        Me.cboSpanType.TabIndex = 16
        '
        'cboDiaphType
        '
        Me.cboDiaphType.FormattingEnabled = True
        Me.cboDiaphType.Location = New System.Drawing.Point(351, 120)
        Me.cboDiaphType.Name = "cboDiaphType"
        Me.cboDiaphType.Size = New System.Drawing.Size(90, 21)
        Me.cboDiaphType.TabIndex = 17
        Me.cboDiaphType.Text = "Concrete"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOK.Location = New System.Drawing.Point(149, 202)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(83, 26)
        Me.btnOK.TabIndex = 18
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Location = New System.Drawing.Point(234, 202)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(83, 26)
        Me.btnCancel.TabIndex = 19
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmAddSpan
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(466, 248)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.cboDiaphType)
        Me.Controls.Add(Me.cboSpanType)
        Me.Controls.Add(Me.txtBeamSpcg)
        Me.Controls.Add(Me.txtSkew)
        Me.Controls.Add(Me.txtSlabDepth)
        Me.Controls.Add(Me.txtNumDivisions)
        Me.Controls.Add(Me.txtBeginSta)
        Me.Controls.Add(Me.cboBeamSize)
        Me.Controls.Add(Me.cboBeamType)
        Me.Controls.Add(Me.lblDiaphType)
        Me.Controls.Add(Me.lblSpanType)
        Me.Controls.Add(Me.lblBeamSpcg)
        Me.Controls.Add(Me.lblSkew)
        Me.Controls.Add(Me.lblSlabDepth)
        Me.Controls.Add(Me.lblNumDivs)
        Me.Controls.Add(Me.lblBeginSta)
        Me.Controls.Add(Me.lblBeamSize)
        Me.Controls.Add(Me.lblBeamType)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmAddSpan"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Zallerel DOT Bridge Tools"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblBeamType As Label
    Friend WithEvents lblBeamSize As Label
    Friend WithEvents lblBeginSta As Label
    Friend WithEvents lblNumDivs As Label
    Friend WithEvents lblSlabDepth As Label
    Friend WithEvents lblSkew As Label
    Friend WithEvents lblBeamSpcg As Label
    Friend WithEvents lblSpanType As Label
    Friend WithEvents lblDiaphType As Label
    Friend WithEvents cboBeamType As ComboBox
    Friend WithEvents cboBeamSize As ComboBox
    Friend WithEvents txtBeginSta As TextBox
    Friend WithEvents txtNumDivisions As TextBox
    Friend WithEvents txtSlabDepth As TextBox
    Friend WithEvents txtSkew As TextBox
    Friend WithEvents txtBeamSpcg As TextBox
    Friend WithEvents cboSpanType As ComboBox
    Friend WithEvents cboDiaphType As ComboBox
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
End Class
