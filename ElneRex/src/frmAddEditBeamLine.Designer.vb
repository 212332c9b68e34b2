<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmAddEditBeamLine
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.lblBeamOffset = New System.Windows.Forms.Label()
        Me.lblBeamLineID = New System.Windows.Forms.Label()
        Me.txtBeamLineName = New System.Windows.Forms.TextBox()
        Me.txtBeamOffset = New System.Windows.Forms.TextBox()
        Me.txtCrossSlope = New System.Windows.Forms.TextBox()
        Me.pnlBeamLineType = New System.Windows.Forms.Panel()
        Me.txtElevAdjust = New System.Windows.Forms.TextBox()
        Me.lblElevAdjust = New System.Windows.Forms.Label()
        Me.lblCrossSlope = New System.Windows.Forms.Label()
        Me.lblElevType = New System.Windows.Forms.Label()
        Me.optRdwyPGL = New System.Windows.Forms.RadioButton()
        Me.optOffsetPGL = New System.Windows.Forms.RadioButton()
        Me.lblAuxOffset = New System.Windows.Forms.Label()
        Me.txtAuxOffset = New System.Windows.Forms.TextBox()
        Me.lblAuxElevDiff = New System.Windows.Forms.Label()
        Me.txtAuxElevDiff = New System.Windows.Forms.TextBox()
        Me.lblPGLOffset = New System.Windows.Forms.Label()
        Me.txtPGLOffset = New System.Windows.Forms.TextBox()
        Me.chkAuxPGL = New System.Windows.Forms.CheckBox()
        Me.pnlPGLLocation = New System.Windows.Forms.Panel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.optSlabAndBLHaunch = New System.Windows.Forms.RadioButton()
        Me.optSlabOnly = New System.Windows.Forms.RadioButton()
        Me.pnlElevsReportOpt = New System.Windows.Forms.Panel()
        Me.lblReportElevsOpt = New System.Windows.Forms.Label()
        Me.pnlBeamLineType.SuspendLayout()
        Me.pnlPGLLocation.SuspendLayout()
        Me.pnlElevsReportOpt.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblBeamOffset
        '
        Me.lblBeamOffset.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBeamOffset.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblBeamOffset.Location = New System.Drawing.Point(10, 24)
        Me.lblBeamOffset.Name = "lblBeamOffset"
        Me.lblBeamOffset.Size = New System.Drawing.Size(168, 15)
        Me.lblBeamOffset.TabIndex = 41
        Me.lblBeamOffset.Text = "CL Beam to PGL (ft)"
        Me.lblBeamOffset.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblBeamLineID
        '
        Me.lblBeamLineID.AutoSize = True
        Me.lblBeamLineID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBeamLineID.Location = New System.Drawing.Point(50, 28)
        Me.lblBeamLineID.Name = "lblBeamLineID"
        Me.lblBeamLineID.Size = New System.Drawing.Size(83, 13)
        Me.lblBeamLineID.TabIndex = 49
        Me.lblBeamLineID.Text = "Beam Line ID"
        '
        'txtBeamLineName
        '
        Me.txtBeamLineName.BackColor = System.Drawing.SystemColors.Control
        Me.txtBeamLineName.Location = New System.Drawing.Point(141, 20)
        Me.txtBeamLineName.Multiline = True
        Me.txtBeamLineName.Name = "txtBeamLineName"
        Me.txtBeamLineName.Size = New System.Drawing.Size(152, 25)
        Me.txtBeamLineName.TabIndex = 1
        '
        'txtBeamOffset
        '
        Me.txtBeamOffset.BackColor = System.Drawing.SystemColors.Control
        Me.txtBeamOffset.Location = New System.Drawing.Point(186, 19)
        Me.txtBeamOffset.Multiline = True
        Me.txtBeamOffset.Name = "txtBeamOffset"
        Me.txtBeamOffset.Size = New System.Drawing.Size(81, 25)
        Me.txtBeamOffset.TabIndex = 5
        '
        'txtCrossSlope
        '
        Me.txtCrossSlope.BackColor = System.Drawing.SystemColors.Control
        Me.txtCrossSlope.Location = New System.Drawing.Point(186, 52)
        Me.txtCrossSlope.Multiline = True
        Me.txtCrossSlope.Name = "txtCrossSlope"
        Me.txtCrossSlope.Size = New System.Drawing.Size(81, 25)
        Me.txtCrossSlope.TabIndex = 6
        '
        'pnlBeamLineType
        '
        Me.pnlBeamLineType.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlBeamLineType.Controls.Add(Me.txtElevAdjust)
        Me.pnlBeamLineType.Controls.Add(Me.lblElevAdjust)
        Me.pnlBeamLineType.Controls.Add(Me.txtCrossSlope)
        Me.pnlBeamLineType.Controls.Add(Me.lblBeamOffset)
        Me.pnlBeamLineType.Controls.Add(Me.lblCrossSlope)
        Me.pnlBeamLineType.Controls.Add(Me.txtBeamOffset)
        Me.pnlBeamLineType.Location = New System.Drawing.Point(23, 68)
        Me.pnlBeamLineType.Name = "pnlBeamLineType"
        Me.pnlBeamLineType.Size = New System.Drawing.Size(296, 140)
        Me.pnlBeamLineType.TabIndex = 2
        Me.pnlBeamLineType.TabStop = True
        '
        'txtElevAdjust
        '
        Me.txtElevAdjust.BackColor = System.Drawing.SystemColors.Control
        Me.txtElevAdjust.Location = New System.Drawing.Point(186, 87)
        Me.txtElevAdjust.Multiline = True
        Me.txtElevAdjust.Name = "txtElevAdjust"
        Me.txtElevAdjust.Size = New System.Drawing.Size(81, 25)
        Me.txtElevAdjust.TabIndex = 53
        '
        'lblElevAdjust
        '
        Me.lblElevAdjust.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblElevAdjust.Location = New System.Drawing.Point(3, 92)
        Me.lblElevAdjust.Name = "lblElevAdjust"
        Me.lblElevAdjust.Size = New System.Drawing.Size(175, 15)
        Me.lblElevAdjust.TabIndex = 54
        Me.lblElevAdjust.Text = "Top of Slab Elev. Adjust. (in)"
        Me.lblElevAdjust.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCrossSlope
        '
        Me.lblCrossSlope.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCrossSlope.Location = New System.Drawing.Point(106, 57)
        Me.lblCrossSlope.Name = "lblCrossSlope"
        Me.lblCrossSlope.Size = New System.Drawing.Size(72, 13)
        Me.lblCrossSlope.TabIndex = 52
        Me.lblCrossSlope.Text = "Cross Slope"
        Me.lblCrossSlope.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblElevType
        '
        Me.lblElevType.AutoSize = True
        Me.lblElevType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblElevType.Location = New System.Drawing.Point(31, 61)
        Me.lblElevType.Name = "lblElevType"
        Me.lblElevType.Size = New System.Drawing.Size(129, 13)
        Me.lblElevType.TabIndex = 55
        Me.lblElevType.Text = "Beam Line Elevations"
        '
        'optRdwyPGL
        '
        Me.optRdwyPGL.AutoSize = True
        Me.optRdwyPGL.Checked = True
        Me.optRdwyPGL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRdwyPGL.Location = New System.Drawing.Point(56, 19)
        Me.optRdwyPGL.Name = "optRdwyPGL"
        Me.optRdwyPGL.Size = New System.Drawing.Size(96, 17)
        Me.optRdwyPGL.TabIndex = 8
        Me.optRdwyPGL.TabStop = True
        Me.optRdwyPGL.Text = "CL App. Rdwy."
        Me.optRdwyPGL.UseVisualStyleBackColor = True
        '
        'optOffsetPGL
        '
        Me.optOffsetPGL.AutoSize = True
        Me.optOffsetPGL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOffsetPGL.Location = New System.Drawing.Point(161, 19)
        Me.optOffsetPGL.Name = "optOffsetPGL"
        Me.optOffsetPGL.Size = New System.Drawing.Size(77, 17)
        Me.optOffsetPGL.TabIndex = 9
        Me.optOffsetPGL.TabStop = True
        Me.optOffsetPGL.Text = "PGL Offset"
        Me.optOffsetPGL.UseVisualStyleBackColor = True
        '
        'lblAuxOffset
        '
        Me.lblAuxOffset.Enabled = False
        Me.lblAuxOffset.Location = New System.Drawing.Point(10, 136)
        Me.lblAuxOffset.Name = "lblAuxOffset"
        Me.lblAuxOffset.Size = New System.Drawing.Size(171, 17)
        Me.lblAuxOffset.TabIndex = 35
        Me.lblAuxOffset.Text = "Auxiliary PGL to PGL  (ft)"
        Me.lblAuxOffset.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtAuxOffset
        '
        Me.txtAuxOffset.BackColor = System.Drawing.SystemColors.Control
        Me.txtAuxOffset.Enabled = False
        Me.txtAuxOffset.Location = New System.Drawing.Point(188, 130)
        Me.txtAuxOffset.Multiline = True
        Me.txtAuxOffset.Name = "txtAuxOffset"
        Me.txtAuxOffset.Size = New System.Drawing.Size(81, 25)
        Me.txtAuxOffset.TabIndex = 11
        '
        'lblAuxElevDiff
        '
        Me.lblAuxElevDiff.Enabled = False
        Me.lblAuxElevDiff.Location = New System.Drawing.Point(23, 170)
        Me.lblAuxElevDiff.Name = "lblAuxElevDiff"
        Me.lblAuxElevDiff.Size = New System.Drawing.Size(158, 13)
        Me.lblAuxElevDiff.TabIndex = 40
        Me.lblAuxElevDiff.Text = "Auxiliary PGL Elev. Diff. (ft)"
        Me.lblAuxElevDiff.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtAuxElevDiff
        '
        Me.txtAuxElevDiff.BackColor = System.Drawing.SystemColors.Control
        Me.txtAuxElevDiff.Enabled = False
        Me.txtAuxElevDiff.Location = New System.Drawing.Point(188, 164)
        Me.txtAuxElevDiff.Multiline = True
        Me.txtAuxElevDiff.Name = "txtAuxElevDiff"
        Me.txtAuxElevDiff.Size = New System.Drawing.Size(81, 25)
        Me.txtAuxElevDiff.TabIndex = 12
        '
        'lblPGLOffset
        '
        Me.lblPGLOffset.Location = New System.Drawing.Point(2, 56)
        Me.lblPGLOffset.Name = "lblPGLOffset"
        Me.lblPGLOffset.Size = New System.Drawing.Size(179, 18)
        Me.lblPGLOffset.TabIndex = 42
        Me.lblPGLOffset.Text = "CL App. Rdwy. to PGL  (ft)"
        Me.lblPGLOffset.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtPGLOffset
        '
        Me.txtPGLOffset.AcceptsReturn = True
        Me.txtPGLOffset.BackColor = System.Drawing.SystemColors.Control
        Me.txtPGLOffset.Location = New System.Drawing.Point(188, 51)
        Me.txtPGLOffset.Multiline = True
        Me.txtPGLOffset.Name = "txtPGLOffset"
        Me.txtPGLOffset.Size = New System.Drawing.Size(81, 25)
        Me.txtPGLOffset.TabIndex = 10
        '
        'chkAuxPGL
        '
        Me.chkAuxPGL.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAuxPGL.Location = New System.Drawing.Point(33, 98)
        Me.chkAuxPGL.Name = "chkAuxPGL"
        Me.chkAuxPGL.Size = New System.Drawing.Size(167, 22)
        Me.chkAuxPGL.TabIndex = 43
        Me.chkAuxPGL.Text = "Include Auxiliary PGL"
        Me.chkAuxPGL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAuxPGL.UseVisualStyleBackColor = True
        '
        'pnlPGLLocation
        '
        Me.pnlPGLLocation.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlPGLLocation.Controls.Add(Me.chkAuxPGL)
        Me.pnlPGLLocation.Controls.Add(Me.txtPGLOffset)
        Me.pnlPGLLocation.Controls.Add(Me.lblPGLOffset)
        Me.pnlPGLLocation.Controls.Add(Me.txtAuxElevDiff)
        Me.pnlPGLLocation.Controls.Add(Me.lblAuxElevDiff)
        Me.pnlPGLLocation.Controls.Add(Me.txtAuxOffset)
        Me.pnlPGLLocation.Controls.Add(Me.lblAuxOffset)
        Me.pnlPGLLocation.Controls.Add(Me.optOffsetPGL)
        Me.pnlPGLLocation.Controls.Add(Me.optRdwyPGL)
        Me.pnlPGLLocation.Location = New System.Drawing.Point(23, 231)
        Me.pnlPGLLocation.Name = "pnlPGLLocation"
        Me.pnlPGLLocation.Size = New System.Drawing.Size(296, 209)
        Me.pnlPGLLocation.TabIndex = 7
        Me.pnlPGLLocation.TabStop = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(32, 224)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(84, 13)
        Me.Label9.TabIndex = 43
        Me.Label9.Text = "PGL Location"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOK.Location = New System.Drawing.Point(87, 544)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(83, 26)
        Me.btnOK.TabIndex = 13
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Location = New System.Drawing.Point(172, 544)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(83, 26)
        Me.btnCancel.TabIndex = 14
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'optSlabAndBLHaunch
        '
        Me.optSlabAndBLHaunch.AutoSize = True
        Me.optSlabAndBLHaunch.Checked = True
        Me.optSlabAndBLHaunch.Location = New System.Drawing.Point(16, 22)
        Me.optSlabAndBLHaunch.Name = "optSlabAndBLHaunch"
        Me.optSlabAndBLHaunch.Size = New System.Drawing.Size(144, 17)
        Me.optSlabAndBLHaunch.TabIndex = 0
        Me.optSlabAndBLHaunch.TabStop = True
        Me.optSlabAndBLHaunch.Text = "Slab && BL Haunch Elevs."
        Me.optSlabAndBLHaunch.UseVisualStyleBackColor = True
        '
        'optSlabOnly
        '
        Me.optSlabOnly.AutoSize = True
        Me.optSlabOnly.Location = New System.Drawing.Point(172, 23)
        Me.optSlabOnly.Name = "optSlabOnly"
        Me.optSlabOnly.Size = New System.Drawing.Size(102, 17)
        Me.optSlabOnly.TabIndex = 1
        Me.optSlabOnly.Text = "Slab Elevs. Only"
        Me.optSlabOnly.UseVisualStyleBackColor = True
        '
        'pnlElevsReportOpt
        '
        Me.pnlElevsReportOpt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlElevsReportOpt.Controls.Add(Me.optSlabOnly)
        Me.pnlElevsReportOpt.Controls.Add(Me.optSlabAndBLHaunch)
        Me.pnlElevsReportOpt.Location = New System.Drawing.Point(23, 465)
        Me.pnlElevsReportOpt.Name = "pnlElevsReportOpt"
        Me.pnlElevsReportOpt.Size = New System.Drawing.Size(296, 61)
        Me.pnlElevsReportOpt.TabIndex = 56
        '
        'lblReportElevsOpt
        '
        Me.lblReportElevsOpt.AutoSize = True
        Me.lblReportElevsOpt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReportElevsOpt.Location = New System.Drawing.Point(28, 457)
        Me.lblReportElevsOpt.Name = "lblReportElevsOpt"
        Me.lblReportElevsOpt.Size = New System.Drawing.Size(153, 13)
        Me.lblReportElevsOpt.TabIndex = 56
        Me.lblReportElevsOpt.Text = " Slab Elev. Tables Report"
        '
        'frmAddEditBeamLine
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(342, 587)
        Me.Controls.Add(Me.lblReportElevsOpt)
        Me.Controls.Add(Me.pnlElevsReportOpt)
        Me.Controls.Add(Me.lblElevType)
        Me.Controls.Add(Me.pnlBeamLineType)
        Me.Controls.Add(Me.txtBeamLineName)
        Me.Controls.Add(Me.lblBeamLineID)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.pnlPGLLocation)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmAddEditBeamLine"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Add Beam Line"
        Me.pnlBeamLineType.ResumeLayout(False)
        Me.pnlBeamLineType.PerformLayout()
        Me.pnlPGLLocation.ResumeLayout(False)
        Me.pnlPGLLocation.PerformLayout()
        Me.pnlElevsReportOpt.ResumeLayout(False)
        Me.pnlElevsReportOpt.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblBeamOffset As System.Windows.Forms.Label
    Friend WithEvents lblBeamLineID As System.Windows.Forms.Label
    Friend WithEvents txtBeamLineName As System.Windows.Forms.TextBox
    Friend WithEvents txtBeamOffset As System.Windows.Forms.TextBox
    Friend WithEvents txtCrossSlope As System.Windows.Forms.TextBox
    Friend WithEvents pnlBeamLineType As System.Windows.Forms.Panel
    Friend WithEvents txtElevAdjust As System.Windows.Forms.TextBox
    Friend WithEvents lblElevAdjust As System.Windows.Forms.Label
    Friend WithEvents lblCrossSlope As System.Windows.Forms.Label
    Friend WithEvents lblElevType As System.Windows.Forms.Label
    Friend WithEvents optRdwyPGL As System.Windows.Forms.RadioButton
    Friend WithEvents optOffsetPGL As System.Windows.Forms.RadioButton
    Friend WithEvents lblAuxOffset As System.Windows.Forms.Label
    Friend WithEvents txtAuxOffset As System.Windows.Forms.TextBox
    Friend WithEvents lblAuxElevDiff As System.Windows.Forms.Label
    Friend WithEvents txtAuxElevDiff As System.Windows.Forms.TextBox
    Friend WithEvents lblPGLOffset As System.Windows.Forms.Label
    Friend WithEvents txtPGLOffset As System.Windows.Forms.TextBox
    Friend WithEvents chkAuxPGL As System.Windows.Forms.CheckBox
    Friend WithEvents pnlPGLLocation As System.Windows.Forms.Panel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents optSlabAndBLHaunch As System.Windows.Forms.RadioButton
    Friend WithEvents optSlabOnly As System.Windows.Forms.RadioButton
    Friend WithEvents pnlElevsReportOpt As System.Windows.Forms.Panel
    Friend WithEvents lblReportElevsOpt As System.Windows.Forms.Label
End Class
