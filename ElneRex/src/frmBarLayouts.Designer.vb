<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBarLayouts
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
        Panel1 = New Panel()
        picBarLayouts = New PictureBox()
        Panel2 = New Panel()
        pnlEdge_BarLths = New Panel()
        optEdge_110_150 = New RadioButton()
        optEdge_90_100 = New RadioButton()
        lblEdge_BridgeLths = New Label()
        optEdge_80 = New RadioButton()
        optEdge_70 = New RadioButton()
        pnlInterior_BarLths = New Panel()
        lblInterior_BridgeLths = New Label()
        optInterior_120_150 = New RadioButton()
        optInterior_70_110 = New RadioButton()
        Panel1.SuspendLayout()
        CType(picBarLayouts, ComponentModel.ISupportInitialize).BeginInit()
        Panel2.SuspendLayout()
        pnlEdge_BarLths.SuspendLayout()
        pnlInterior_BarLths.SuspendLayout()
        SuspendLayout()
        ' 
        ' Panel1
        ' 
        Panel1.BackColor = Color.White
        Panel1.BorderStyle = BorderStyle.FixedSingle
        Panel1.Controls.Add(picBarLayouts)
        Panel1.Location = New Point(0, 72)
        Panel1.Name = "Panel1"
        Panel1.Size = New Size(845, 577)
        Panel1.TabIndex = 1
        ' 
        ' picBarLayouts
        ' 
        picBarLayouts.BackColor = Color.White
        picBarLayouts.Image = My.Resources.Resources.BarLayouts_Interior_120_150
        picBarLayouts.InitialImage = My.Resources.Resources.BarLayouts_Interior_120_150
        picBarLayouts.Location = New Point(18, 16)
        picBarLayouts.Name = "picBarLayouts"
        picBarLayouts.Size = New Size(803, 546)
        picBarLayouts.SizeMode = PictureBoxSizeMode.StretchImage
        picBarLayouts.TabIndex = 0
        picBarLayouts.TabStop = False
        ' 
        ' Panel2
        ' 
        Panel2.BorderStyle = BorderStyle.FixedSingle
        Panel2.Controls.Add(pnlEdge_BarLths)
        Panel2.Controls.Add(pnlInterior_BarLths)
        Panel2.Location = New Point(0, 0)
        Panel2.Name = "Panel2"
        Panel2.Size = New Size(845, 73)
        Panel2.TabIndex = 2
        ' 
        ' pnlEdge_BarLths
        ' 
        pnlEdge_BarLths.Controls.Add(optEdge_110_150)
        pnlEdge_BarLths.Controls.Add(optEdge_90_100)
        pnlEdge_BarLths.Controls.Add(lblEdge_BridgeLths)
        pnlEdge_BarLths.Controls.Add(optEdge_80)
        pnlEdge_BarLths.Controls.Add(optEdge_70)
        pnlEdge_BarLths.Location = New Point(128, 5)
        pnlEdge_BarLths.Name = "pnlEdge_BarLths"
        pnlEdge_BarLths.Size = New Size(584, 59)
        pnlEdge_BarLths.TabIndex = 1
        ' 
        ' optEdge_110_150
        ' 
        optEdge_110_150.AutoSize = True
        optEdge_110_150.Location = New Point(417, 34)
        optEdge_110_150.Name = "optEdge_110_150"
        optEdge_110_150.Size = New Size(155, 17)
        optEdge_110_150.TabIndex = 4
        optEdge_110_150.Text = "Bridge Length 110' - to 150'"
        optEdge_110_150.UseVisualStyleBackColor = True
        ' 
        ' optEdge_90_100
        ' 
        optEdge_90_100.AutoSize = True
        optEdge_90_100.Location = New Point(259, 34)
        optEdge_90_100.Name = "optEdge_90_100"
        optEdge_90_100.Size = New Size(143, 17)
        optEdge_90_100.TabIndex = 3
        optEdge_90_100.Text = "Bridge Length 90' to 100'"
        optEdge_90_100.UseVisualStyleBackColor = True
        ' 
        ' lblEdge_BridgeLths
        ' 
        lblEdge_BridgeLths.AutoSize = True
        lblEdge_BridgeLths.Font = New Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold Or FontStyle.Underline, GraphicsUnit.Point, CByte(0))
        lblEdge_BridgeLths.Location = New Point(203, 7)
        lblEdge_BridgeLths.Name = "lblEdge_BridgeLths"
        lblEdge_BridgeLths.Size = New Size(167, 16)
        lblEdge_BridgeLths.TabIndex = 2
        lblEdge_BridgeLths.Text = "Edge Strip Bar Layouts"
        ' 
        ' optEdge_80
        ' 
        optEdge_80.AutoSize = True
        optEdge_80.Location = New Point(136, 34)
        optEdge_80.Name = "optEdge_80"
        optEdge_80.Size = New Size(108, 17)
        optEdge_80.TabIndex = 1
        optEdge_80.Text = "Bridge Length 80'"
        optEdge_80.UseVisualStyleBackColor = True
        ' 
        ' optEdge_70
        ' 
        optEdge_70.AutoSize = True
        optEdge_70.Checked = True
        optEdge_70.Location = New Point(13, 34)
        optEdge_70.Name = "optEdge_70"
        optEdge_70.Size = New Size(108, 17)
        optEdge_70.TabIndex = 0
        optEdge_70.TabStop = True
        optEdge_70.Text = "Bridge Length 70'"
        optEdge_70.UseVisualStyleBackColor = True
        ' 
        ' pnlInterior_BarLths
        ' 
        pnlInterior_BarLths.Controls.Add(lblInterior_BridgeLths)
        pnlInterior_BarLths.Controls.Add(optInterior_120_150)
        pnlInterior_BarLths.Controls.Add(optInterior_70_110)
        pnlInterior_BarLths.Location = New Point(169, 5)
        pnlInterior_BarLths.Name = "pnlInterior_BarLths"
        pnlInterior_BarLths.Size = New Size(439, 59)
        pnlInterior_BarLths.TabIndex = 0
        ' 
        ' lblInterior_BridgeLths
        ' 
        lblInterior_BridgeLths.AutoSize = True
        lblInterior_BridgeLths.Font = New Font("Microsoft Sans Serif", 9.75F, FontStyle.Bold Or FontStyle.Underline, GraphicsUnit.Point, CByte(0))
        lblInterior_BridgeLths.Location = New Point(136, 6)
        lblInterior_BridgeLths.Name = "lblInterior_BridgeLths"
        lblInterior_BridgeLths.Size = New Size(178, 16)
        lblInterior_BridgeLths.TabIndex = 2
        lblInterior_BridgeLths.Text = "Interior Strip Bar Layouts"
        ' 
        ' optInterior_120_150
        ' 
        optInterior_120_150.AutoSize = True
        optInterior_120_150.Location = New Point(224, 32)
        optInterior_120_150.Name = "optInterior_120_150"
        optInterior_120_150.Size = New Size(154, 17)
        optInterior_120_150.TabIndex = 1
        optInterior_120_150.Text = "Bridge Lengths 120' to 150'"
        optInterior_120_150.UseVisualStyleBackColor = True
        ' 
        ' optInterior_70_110
        ' 
        optInterior_70_110.AutoSize = True
        optInterior_70_110.Checked = True
        optInterior_70_110.Location = New Point(60, 33)
        optInterior_70_110.Name = "optInterior_70_110"
        optInterior_70_110.Size = New Size(148, 17)
        optInterior_70_110.TabIndex = 0
        optInterior_70_110.TabStop = True
        optInterior_70_110.Text = "Bridge Lengths 70' to 110'"
        optInterior_70_110.UseVisualStyleBackColor = True
        ' 
        ' frmBarLayouts
        ' 
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(845, 649)
        Controls.Add(Panel2)
        Controls.Add(Panel1)
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        Name = "frmBarLayouts"
        ShowIcon = False
        StartPosition = FormStartPosition.CenterScreen
        Text = "Contoso Bridge Tools"
        TopMost = True
        Panel1.ResumeLayout(False)
        CType(picBarLayouts, ComponentModel.ISupportInitialize).EndInit()
        Panel2.ResumeLayout(False)
        pnlEdge_BarLths.ResumeLayout(False)
        pnlEdge_BarLths.PerformLayout()
        pnlInterior_BarLths.ResumeLayout(False)
        pnlInterior_BarLths.PerformLayout()
        ResumeLayout(False)
    End Sub

    Friend WithEvents picBarLayouts As PictureBox
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents pnlEdge_BarLths As Panel
    Friend WithEvents optEdge_110_150 As RadioButton
    Friend WithEvents optEdge_90_100 As RadioButton
    Friend WithEvents lblEdge_BridgeLths As Label
    Friend WithEvents optEdge_80 As RadioButton
    Friend WithEvents optEdge_70 As RadioButton
    Friend WithEvents pnlInterior_BarLths As Panel
    Friend WithEvents lblInterior_BridgeLths As Label
    Friend WithEvents optInterior_120_150 As RadioButton
    Friend WithEvents optInterior_70_110 As RadioButton
End Class
