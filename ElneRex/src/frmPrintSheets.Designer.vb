<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrintSheets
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
        Me.grpPrintTabs = New System.Windows.Forms.GroupBox()
        Me.chkFatigue = New System.Windows.Forms.CheckBox()
        Me.chkSummary = New System.Windows.Forms.CheckBox()
        Me.grpCapacityPlots = New System.Windows.Forms.GroupBox()
        Me.chkTop_MainSpan = New System.Windows.Forms.CheckBox()
        Me.chkTop_EndSpan = New System.Windows.Forms.CheckBox()
        Me.chkBot_MainSpan = New System.Windows.Forms.CheckBox()
        Me.chkBot_EndSpan = New System.Windows.Forms.CheckBox()
        Me.grpPlots = New System.Windows.Forms.GroupBox()
        Me.chkSTR_EndSpan = New System.Windows.Forms.CheckBox()
        Me.chkSRV_EndSpan = New System.Windows.Forms.CheckBox()
        Me.chkSTR_MainSpan = New System.Windows.Forms.CheckBox()
        Me.chkSRV_MainSpan = New System.Windows.Forms.CheckBox()
        Me.chkCapacities = New System.Windows.Forms.CheckBox()
        Me.chkResults = New System.Windows.Forms.CheckBox()
        Me.chkBarSizes = New System.Windows.Forms.CheckBox()
        Me.chkStripName = New System.Windows.Forms.CheckBox()
        Me.btnContinue = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.grpPrintTabs.SuspendLayout()
        Me.grpCapacityPlots.SuspendLayout()
        Me.grpPlots.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpPrintTabs
        '
        Me.grpPrintTabs.Controls.Add(Me.chkFatigue)
        Me.grpPrintTabs.Controls.Add(Me.chkSummary)
        Me.grpPrintTabs.Controls.Add(Me.grpCapacityPlots)
        Me.grpPrintTabs.Controls.Add(Me.grpPlots)
        Me.grpPrintTabs.Controls.Add(Me.chkCapacities)
        Me.grpPrintTabs.Controls.Add(Me.chkResults)
        Me.grpPrintTabs.Controls.Add(Me.chkBarSizes)
        Me.grpPrintTabs.Controls.Add(Me.chkStripName)
        Me.grpPrintTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpPrintTabs.Location = New System.Drawing.Point(19, 21)
        Me.grpPrintTabs.Name = "grpPrintTabs"
        Me.grpPrintTabs.Size = New System.Drawing.Size(190, 487)
        Me.grpPrintTabs.TabIndex = 0
        Me.grpPrintTabs.TabStop = False
        Me.grpPrintTabs.Text = "Print Tabs"
        '
        'chkFatigue
        '
        Me.chkFatigue.AutoSize = True
        Me.chkFatigue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFatigue.Location = New System.Drawing.Point(10, 456)
        Me.chkFatigue.Name = "chkFatigue"
        Me.chkFatigue.Size = New System.Drawing.Size(99, 17)
        Me.chkFatigue.TabIndex = 7
        Me.chkFatigue.Text = "Fatigue Results"
        Me.chkFatigue.UseVisualStyleBackColor = True
        '
        'chkSummary
        '
        Me.chkSummary.AutoSize = True
        Me.chkSummary.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSummary.Location = New System.Drawing.Point(10, 431)
        Me.chkSummary.Name = "chkSummary"
        Me.chkSummary.Size = New System.Drawing.Size(165, 17)
        Me.chkSummary.TabIndex = 6
        Me.chkSummary.Text = "Summary - Bar && Lap Lengths"
        Me.chkSummary.UseVisualStyleBackColor = True
        '
        'grpCapacityPlots
        '
        Me.grpCapacityPlots.Controls.Add(Me.chkTop_MainSpan)
        Me.grpCapacityPlots.Controls.Add(Me.chkTop_EndSpan)
        Me.grpCapacityPlots.Controls.Add(Me.chkBot_MainSpan)
        Me.grpCapacityPlots.Controls.Add(Me.chkBot_EndSpan)
        Me.grpCapacityPlots.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpCapacityPlots.Location = New System.Drawing.Point(12, 276)
        Me.grpCapacityPlots.Name = "grpCapacityPlots"
        Me.grpCapacityPlots.Size = New System.Drawing.Size(163, 141)
        Me.grpCapacityPlots.TabIndex = 5
        Me.grpCapacityPlots.TabStop = False
        Me.grpCapacityPlots.Text = "Moment Capacity Plots"
        '
        'chkTop_MainSpan
        '
        Me.chkTop_MainSpan.AutoSize = True
        Me.chkTop_MainSpan.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTop_MainSpan.Location = New System.Drawing.Point(14, 109)
        Me.chkTop_MainSpan.Name = "chkTop_MainSpan"
        Me.chkTop_MainSpan.Size = New System.Drawing.Size(129, 17)
        Me.chkTop_MainSpan.TabIndex = 3
        Me.chkTop_MainSpan.Text = "Top Bars - Main Span"
        Me.chkTop_MainSpan.UseVisualStyleBackColor = True
        '
        'chkTop_EndSpan
        '
        Me.chkTop_EndSpan.AutoSize = True
        Me.chkTop_EndSpan.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTop_EndSpan.Location = New System.Drawing.Point(14, 81)
        Me.chkTop_EndSpan.Name = "chkTop_EndSpan"
        Me.chkTop_EndSpan.Size = New System.Drawing.Size(125, 17)
        Me.chkTop_EndSpan.TabIndex = 2
        Me.chkTop_EndSpan.Text = "Top Bars - End Span"
        Me.chkTop_EndSpan.UseVisualStyleBackColor = True
        '
        'chkBot_MainSpan
        '
        Me.chkBot_MainSpan.AutoSize = True
        Me.chkBot_MainSpan.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBot_MainSpan.Location = New System.Drawing.Point(14, 53)
        Me.chkBot_MainSpan.Name = "chkBot_MainSpan"
        Me.chkBot_MainSpan.Size = New System.Drawing.Size(143, 17)
        Me.chkBot_MainSpan.TabIndex = 1
        Me.chkBot_MainSpan.Text = "Bottom Bars - Main Span"
        Me.chkBot_MainSpan.UseVisualStyleBackColor = True
        '
        'chkBot_EndSpan
        '
        Me.chkBot_EndSpan.AutoSize = True
        Me.chkBot_EndSpan.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBot_EndSpan.Location = New System.Drawing.Point(14, 25)
        Me.chkBot_EndSpan.Name = "chkBot_EndSpan"
        Me.chkBot_EndSpan.Size = New System.Drawing.Size(139, 17)
        Me.chkBot_EndSpan.TabIndex = 0
        Me.chkBot_EndSpan.Text = "Bottom Bars - End Span"
        Me.chkBot_EndSpan.UseVisualStyleBackColor = True
        '
        'grpPlots
        '
        Me.grpPlots.Controls.Add(Me.chkSTR_EndSpan)
        Me.grpPlots.Controls.Add(Me.chkSRV_EndSpan)
        Me.grpPlots.Controls.Add(Me.chkSTR_MainSpan)
        Me.grpPlots.Controls.Add(Me.chkSRV_MainSpan)
        Me.grpPlots.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpPlots.Location = New System.Drawing.Point(12, 130)
        Me.grpPlots.Name = "grpPlots"
        Me.grpPlots.Size = New System.Drawing.Size(163, 127)
        Me.grpPlots.TabIndex = 4
        Me.grpPlots.TabStop = False
        Me.grpPlots.Text = "Moment Envelope Plots"
        '
        'chkSTR_EndSpan
        '
        Me.chkSTR_EndSpan.AutoSize = True
        Me.chkSTR_EndSpan.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSTR_EndSpan.Location = New System.Drawing.Point(16, 25)
        Me.chkSTR_EndSpan.Name = "chkSTR_EndSpan"
        Me.chkSTR_EndSpan.Size = New System.Drawing.Size(110, 17)
        Me.chkSTR_EndSpan.TabIndex = 3
        Me.chkSTR_EndSpan.Text = "STR I - End Span"
        Me.chkSTR_EndSpan.UseVisualStyleBackColor = True
        '
        'chkSRV_EndSpan
        '
        Me.chkSRV_EndSpan.AutoSize = True
        Me.chkSRV_EndSpan.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSRV_EndSpan.Location = New System.Drawing.Point(16, 73)
        Me.chkSRV_EndSpan.Name = "chkSRV_EndSpan"
        Me.chkSRV_EndSpan.Size = New System.Drawing.Size(110, 17)
        Me.chkSRV_EndSpan.TabIndex = 2
        Me.chkSRV_EndSpan.Text = "SRV I - End Span"
        Me.chkSRV_EndSpan.UseVisualStyleBackColor = True
        '
        'chkSTR_MainSpan
        '
        Me.chkSTR_MainSpan.AutoSize = True
        Me.chkSTR_MainSpan.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSTR_MainSpan.Location = New System.Drawing.Point(16, 49)
        Me.chkSTR_MainSpan.Name = "chkSTR_MainSpan"
        Me.chkSTR_MainSpan.Size = New System.Drawing.Size(114, 17)
        Me.chkSTR_MainSpan.TabIndex = 1
        Me.chkSTR_MainSpan.Text = "STR I - Main Span"
        Me.chkSTR_MainSpan.UseVisualStyleBackColor = True
        '
        'chkSRV_MainSpan
        '
        Me.chkSRV_MainSpan.AutoSize = True
        Me.chkSRV_MainSpan.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSRV_MainSpan.Location = New System.Drawing.Point(16, 97)
        Me.chkSRV_MainSpan.Name = "chkSRV_MainSpan"
        Me.chkSRV_MainSpan.Size = New System.Drawing.Size(114, 17)
        Me.chkSRV_MainSpan.TabIndex = 0
        Me.chkSRV_MainSpan.Text = "SRV I - Main Span"
        Me.chkSRV_MainSpan.UseVisualStyleBackColor = True
        '
        'chkCapacities
        '
        Me.chkCapacities.AutoSize = True
        Me.chkCapacities.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCapacities.Location = New System.Drawing.Point(13, 97)
        Me.chkCapacities.Name = "chkCapacities"
        Me.chkCapacities.Size = New System.Drawing.Size(122, 17)
        Me.chkCapacities.TabIndex = 3
        Me.chkCapacities.Text = "Intermediate Results"
        Me.chkCapacities.UseVisualStyleBackColor = True
        '
        'chkResults
        '
        Me.chkResults.AutoSize = True
        Me.chkResults.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkResults.Location = New System.Drawing.Point(13, 72)
        Me.chkResults.Name = "chkResults"
        Me.chkResults.Size = New System.Drawing.Size(130, 17)
        Me.chkResults.TabIndex = 2
        Me.chkResults.Text = "Cutoffs && Lap Lengths"
        Me.chkResults.UseVisualStyleBackColor = True
        '
        'chkBarSizes
        '
        Me.chkBarSizes.AutoSize = True
        Me.chkBarSizes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBarSizes.Location = New System.Drawing.Point(13, 47)
        Me.chkBarSizes.Name = "chkBarSizes"
        Me.chkBarSizes.Size = New System.Drawing.Size(70, 17)
        Me.chkBarSizes.TabIndex = 1
        Me.chkBarSizes.Text = "Bar Sizes"
        Me.chkBarSizes.UseVisualStyleBackColor = True
        '
        'chkStripName
        '
        Me.chkStripName.AutoSize = True
        Me.chkStripName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkStripName.Location = New System.Drawing.Point(13, 22)
        Me.chkStripName.Name = "chkStripName"
        Me.chkStripName.Size = New System.Drawing.Size(75, 17)
        Me.chkStripName.TabIndex = 0
        Me.chkStripName.Text = "Edge Strip"
        Me.chkStripName.UseVisualStyleBackColor = True
        '
        'btnContinue
        '
        Me.btnContinue.Enabled = False
        Me.btnContinue.Location = New System.Drawing.Point(31, 524)
        Me.btnContinue.Name = "btnContinue"
        Me.btnContinue.Size = New System.Drawing.Size(83, 31)
        Me.btnContinue.TabIndex = 1
        Me.btnContinue.Text = "Continue"
        Me.btnContinue.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(115, 524)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(83, 31)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmPrintSheets
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(228, 572)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnContinue)
        Me.Controls.Add(Me.grpPrintTabs)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmPrintSheets"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Print Tabs"
        Me.grpPrintTabs.ResumeLayout(False)
        Me.grpPrintTabs.PerformLayout()
        Me.grpCapacityPlots.ResumeLayout(False)
        Me.grpCapacityPlots.PerformLayout()
        Me.grpPlots.ResumeLayout(False)
        Me.grpPlots.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents grpPrintTabs As System.Windows.Forms.GroupBox
    Friend WithEvents chkCapacities As System.Windows.Forms.CheckBox
    Friend WithEvents chkResults As System.Windows.Forms.CheckBox
    Friend WithEvents chkBarSizes As System.Windows.Forms.CheckBox
    Friend WithEvents chkStripName As System.Windows.Forms.CheckBox
    Friend WithEvents grpPlots As System.Windows.Forms.GroupBox
    Friend WithEvents chkSTR_EndSpan As System.Windows.Forms.CheckBox
    Friend WithEvents chkSRV_EndSpan As System.Windows.Forms.CheckBox
    Friend WithEvents chkSTR_MainSpan As System.Windows.Forms.CheckBox
    Friend WithEvents chkSRV_MainSpan As System.Windows.Forms.CheckBox
    Friend WithEvents grpCapacityPlots As System.Windows.Forms.GroupBox
    Friend WithEvents chkTop_MainSpan As System.Windows.Forms.CheckBox
    Friend WithEvents chkTop_EndSpan As System.Windows.Forms.CheckBox
    Friend WithEvents chkBot_MainSpan As System.Windows.Forms.CheckBox
    Friend WithEvents chkBot_EndSpan As System.Windows.Forms.CheckBox
    Friend WithEvents chkSummary As System.Windows.Forms.CheckBox
    Friend WithEvents btnContinue As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents chkFatigue As System.Windows.Forms.CheckBox
End Class
