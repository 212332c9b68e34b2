<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class StakingCoordsTaskPane
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Me.pnlAligns = New System.Windows.Forms.Panel()
        Me.lblHorzAlign = New System.Windows.Forms.Label()
        Me.lblAlignmentName = New System.Windows.Forms.Label()
        Me.txtAlignmentName = New System.Windows.Forms.TextBox()
        Me.lblInitialSta = New System.Windows.Forms.Label()
        Me.txtInitialSta = New System.Windows.Forms.TextBox()
        Me.lblNumPIs = New System.Windows.Forms.Label()
        Me.btnNumPIs = New System.Windows.Forms.Button()
        Me.pnlParallelAlignOpt = New System.Windows.Forms.Panel()
        Me.chkParallelAlign = New System.Windows.Forms.CheckBox()
        Me.lblParallelAlignID = New System.Windows.Forms.Label()
        Me.txtParallelAlignID = New System.Windows.Forms.TextBox()
        Me.lblParallelAlignOffset = New System.Windows.Forms.Label()
        Me.txtParallelAlignOffset = New System.Windows.Forms.TextBox()
        Me.pnlStaOffsets = New System.Windows.Forms.Panel()
        Me.lblStationAndOffsets = New System.Windows.Forms.Label()
        Me.lblNumStas = New System.Windows.Forms.Label()
        Me.btnNumStas = New System.Windows.Forms.Button()
        Me.pnlOutput = New System.Windows.Forms.Panel()
        Me.lblOutput = New System.Windows.Forms.Label()
        Me.btnUpdateOutput = New System.Windows.Forms.Button()
        Me.btnAlignReport = New System.Windows.Forms.Button()
        Me.btnPrintOutput = New System.Windows.Forms.Button()
        Me.mnuStrip_UndoRedoEdit = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuItem_Undo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuItem_Redo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuItem_Copy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuItem_ClearContents = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlAligns.SuspendLayout()
        Me.pnlParallelAlignOpt.SuspendLayout()
        Me.pnlStaOffsets.SuspendLayout()
        Me.pnlOutput.SuspendLayout()
        Me.mnuStrip_UndoRedoEdit.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlAligns
        '
        Me.pnlAligns.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlAligns.Controls.Add(Me.lblHorzAlign)
        Me.pnlAligns.Controls.Add(Me.lblAlignmentName)
        Me.pnlAligns.Controls.Add(Me.txtAlignmentName)
        Me.pnlAligns.Controls.Add(Me.lblInitialSta)
        Me.pnlAligns.Controls.Add(Me.txtInitialSta)
        Me.pnlAligns.Controls.Add(Me.lblNumPIs)
        Me.pnlAligns.Controls.Add(Me.btnNumPIs)
        Me.pnlAligns.Controls.Add(Me.pnlParallelAlignOpt)
        Me.pnlAligns.Location = New System.Drawing.Point(8, 8)
        Me.pnlAligns.Name = "pnlAligns"
        Me.pnlAligns.Size = New System.Drawing.Size(264, 208)
        Me.pnlAligns.TabIndex = 0
        '
        'lblHorzAlign
        '
        Me.lblHorzAlign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblHorzAlign.Location = New System.Drawing.Point(4, 4)
        Me.lblHorzAlign.Name = "lblHorzAlign"
        Me.lblHorzAlign.Size = New System.Drawing.Size(250, 16)
        Me.lblHorzAlign.Text = "Horizontal Alignment"
        '
        'lblAlignmentName
        '
        Me.lblAlignmentName.Location = New System.Drawing.Point(4, 28)
        Me.lblAlignmentName.Name = "lblAlignmentName"
        Me.lblAlignmentName.Size = New System.Drawing.Size(110, 16)
        Me.lblAlignmentName.Text = "Alignment Name"
        '
        'txtAlignmentName
        '
        Me.txtAlignmentName.Location = New System.Drawing.Point(120, 25)
        Me.txtAlignmentName.Name = "txtAlignmentName"
        Me.txtAlignmentName.Size = New System.Drawing.Size(134, 20)
        Me.txtAlignmentName.TabIndex = 1
        '
        'lblInitialSta
        '
        Me.lblInitialSta.Location = New System.Drawing.Point(4, 54)
        Me.lblInitialSta.Name = "lblInitialSta"
        Me.lblInitialSta.Size = New System.Drawing.Size(110, 16)
        Me.lblInitialSta.Text = "Initial Station"
        '
        'txtInitialSta
        '
        Me.txtInitialSta.Location = New System.Drawing.Point(120, 51)
        Me.txtInitialSta.Name = "txtInitialSta"
        Me.txtInitialSta.Size = New System.Drawing.Size(134, 20)
        Me.txtInitialSta.TabIndex = 2
        '
        'lblNumPIs
        '
        Me.lblNumPIs.Location = New System.Drawing.Point(4, 81)
        Me.lblNumPIs.Name = "lblNumPIs"
        Me.lblNumPIs.Size = New System.Drawing.Size(110, 16)
        Me.lblNumPIs.Text = "Number of PIs"
        '
        'btnNumPIs
        '
        Me.btnNumPIs.Location = New System.Drawing.Point(120, 77)
        Me.btnNumPIs.Name = "btnNumPIs"
        Me.btnNumPIs.Size = New System.Drawing.Size(60, 23)
        Me.btnNumPIs.TabIndex = 3
        '
        'pnlParallelAlignOpt
        '
        Me.pnlParallelAlignOpt.Controls.Add(Me.chkParallelAlign)
        Me.pnlParallelAlignOpt.Controls.Add(Me.lblParallelAlignID)
        Me.pnlParallelAlignOpt.Controls.Add(Me.txtParallelAlignID)
        Me.pnlParallelAlignOpt.Controls.Add(Me.lblParallelAlignOffset)
        Me.pnlParallelAlignOpt.Controls.Add(Me.txtParallelAlignOffset)
        Me.pnlParallelAlignOpt.Location = New System.Drawing.Point(0, 108)
        Me.pnlParallelAlignOpt.Name = "pnlParallelAlignOpt"
        Me.pnlParallelAlignOpt.Size = New System.Drawing.Size(262, 96)
        Me.pnlParallelAlignOpt.TabIndex = 4
        '
        'chkParallelAlign
        '
        Me.chkParallelAlign.Location = New System.Drawing.Point(4, 4)
        Me.chkParallelAlign.Name = "chkParallelAlign"
        Me.chkParallelAlign.Size = New System.Drawing.Size(250, 20)
        Me.chkParallelAlign.TabIndex = 0
        Me.chkParallelAlign.Text = "Parallel Alignment"
        '
        'lblParallelAlignID
        '
        Me.lblParallelAlignID.Location = New System.Drawing.Point(4, 33)
        Me.lblParallelAlignID.Name = "lblParallelAlignID"
        Me.lblParallelAlignID.Size = New System.Drawing.Size(110, 16)
        Me.lblParallelAlignID.Text = "Parallel Align. ID"
        '
        'txtParallelAlignID
        '
        Me.txtParallelAlignID.Location = New System.Drawing.Point(120, 30)
        Me.txtParallelAlignID.Name = "txtParallelAlignID"
        Me.txtParallelAlignID.Size = New System.Drawing.Size(134, 20)
        Me.txtParallelAlignID.TabIndex = 1
        '
        'lblParallelAlignOffset
        '
        Me.lblParallelAlignOffset.Location = New System.Drawing.Point(4, 62)
        Me.lblParallelAlignOffset.Name = "lblParallelAlignOffset"
        Me.lblParallelAlignOffset.Size = New System.Drawing.Size(110, 16)
        Me.lblParallelAlignOffset.Text = "Offset Distance (ft)"
        '
        'txtParallelAlignOffset
        '
        Me.txtParallelAlignOffset.Location = New System.Drawing.Point(120, 59)
        Me.txtParallelAlignOffset.Name = "txtParallelAlignOffset"
        Me.txtParallelAlignOffset.Size = New System.Drawing.Size(134, 20)
        Me.txtParallelAlignOffset.TabIndex = 2
        '
        'pnlStaOffsets
        '
        Me.pnlStaOffsets.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlStaOffsets.Controls.Add(Me.lblStationAndOffsets)
        Me.pnlStaOffsets.Controls.Add(Me.lblNumStas)
        Me.pnlStaOffsets.Controls.Add(Me.btnNumStas)
        Me.pnlStaOffsets.Location = New System.Drawing.Point(8, 224)
        Me.pnlStaOffsets.Name = "pnlStaOffsets"
        Me.pnlStaOffsets.Size = New System.Drawing.Size(264, 60)
        Me.pnlStaOffsets.TabIndex = 1
        '
        'lblStationAndOffsets
        '
        Me.lblStationAndOffsets.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblStationAndOffsets.Location = New System.Drawing.Point(4, 4)
        Me.lblStationAndOffsets.Name = "lblStationAndOffsets"
        Me.lblStationAndOffsets.Size = New System.Drawing.Size(250, 16)
        Me.lblStationAndOffsets.Text = "Stations and Offsets"
        '
        'lblNumStas
        '
        Me.lblNumStas.Location = New System.Drawing.Point(4, 31)
        Me.lblNumStas.Name = "lblNumStas"
        Me.lblNumStas.Size = New System.Drawing.Size(110, 16)
        Me.lblNumStas.Text = "Number of Stations"
        '
        'btnNumStas
        '
        Me.btnNumStas.Location = New System.Drawing.Point(120, 27)
        Me.btnNumStas.Name = "btnNumStas"
        Me.btnNumStas.Size = New System.Drawing.Size(60, 23)
        Me.btnNumStas.TabIndex = 0
        '
        'pnlOutput
        '
        Me.pnlOutput.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlOutput.Controls.Add(Me.lblOutput)
        Me.pnlOutput.Controls.Add(Me.btnUpdateOutput)
        Me.pnlOutput.Controls.Add(Me.btnAlignReport)
        Me.pnlOutput.Controls.Add(Me.btnPrintOutput)
        Me.pnlOutput.Location = New System.Drawing.Point(8, 292)
        Me.pnlOutput.Name = "pnlOutput"
        Me.pnlOutput.Size = New System.Drawing.Size(264, 118)
        Me.pnlOutput.TabIndex = 2
        '
        'lblOutput
        '
        Me.lblOutput.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblOutput.Location = New System.Drawing.Point(4, 4)
        Me.lblOutput.Name = "lblOutput"
        Me.lblOutput.Size = New System.Drawing.Size(250, 16)
        Me.lblOutput.Text = "Output"
        '
        'btnUpdateOutput
        '
        Me.btnUpdateOutput.Location = New System.Drawing.Point(4, 26)
        Me.btnUpdateOutput.Name = "btnUpdateOutput"
        Me.btnUpdateOutput.Size = New System.Drawing.Size(250, 25)
        Me.btnUpdateOutput.TabIndex = 0
        Me.btnUpdateOutput.Text = "Update Output"
        '
        'btnAlignReport
        '
        Me.btnAlignReport.Location = New System.Drawing.Point(4, 56)
        Me.btnAlignReport.Name = "btnAlignReport"
        Me.btnAlignReport.Size = New System.Drawing.Size(250, 25)
        Me.btnAlignReport.TabIndex = 1
        Me.btnAlignReport.Text = "Alignment Report"
        '
        'btnPrintOutput
        '
        Me.btnPrintOutput.Enabled = False
        Me.btnPrintOutput.Location = New System.Drawing.Point(4, 86)
        Me.btnPrintOutput.Name = "btnPrintOutput"
        Me.btnPrintOutput.Size = New System.Drawing.Size(250, 25)
        Me.btnPrintOutput.TabIndex = 2
        Me.btnPrintOutput.Text = "Print Output"
        '
        'mnuStrip_UndoRedoEdit
        '
        Me.mnuStrip_UndoRedoEdit.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuItem_Undo, Me.mnuItem_Redo, Me.ToolStripSeparator1, Me.mnuItem_Copy, Me.mnuItem_ClearContents})
        Me.mnuStrip_UndoRedoEdit.Name = "mnuStrip_UndoRedoEdit"
        '
        'mnuItem_Undo
        '
        Me.mnuItem_Undo.Enabled = False
        Me.mnuItem_Undo.Name = "mnuItem_Undo"
        Me.mnuItem_Undo.Text = "Undo"
        '
        'mnuItem_Redo
        '
        Me.mnuItem_Redo.Enabled = False
        Me.mnuItem_Redo.Name = "mnuItem_Redo"
        Me.mnuItem_Redo.Text = "Redo"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'mnuItem_Copy
        '
        Me.mnuItem_Copy.Name = "mnuItem_Copy"
        Me.mnuItem_Copy.Text = "Copy"
        '
        'mnuItem_ClearContents
        '
        Me.mnuItem_ClearContents.Name = "mnuItem_ClearContents"
        Me.mnuItem_ClearContents.Text = "Clear Contents"
        '
        'StakingCoordsTaskPane
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlAligns)
        Me.Controls.Add(Me.pnlStaOffsets)
        Me.Controls.Add(Me.pnlOutput)
        Me.Name = "StakingCoordsTaskPane"
        Me.Size = New System.Drawing.Size(280, 420)
        Me.pnlAligns.ResumeLayout(False)
        Me.pnlAligns.PerformLayout()
        Me.pnlParallelAlignOpt.ResumeLayout(False)
        Me.pnlParallelAlignOpt.PerformLayout()
        Me.pnlStaOffsets.ResumeLayout(False)
        Me.pnlOutput.ResumeLayout(False)
        Me.mnuStrip_UndoRedoEdit.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
