<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProgramGuide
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProgramGuide))
        Me.AdobePDF = New AxAcroPDFLib.AxAcroPDF()
        CType(Me.AdobePDF, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'AdobePDF
        '
        Me.AdobePDF.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AdobePDF.Enabled = True
        Me.AdobePDF.Location = New System.Drawing.Point(0, 0)
        Me.AdobePDF.Name = "AdobePDF"
        Me.AdobePDF.OcxState = CType(resources.GetObject("AdobePDF.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AdobePDF.Size = New System.Drawing.Size(869, 907)
        Me.AdobePDF.TabIndex = 0
        '
        'frmProgramGuide
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(869, 907)
        Me.Controls.Add(Me.AdobePDF)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmProgramGuide"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Staking Diagram Coordiantes - Program Guide"
        CType(Me.AdobePDF, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents AdobePDF As AxAcroPDFLib.AxAcroPDF
End Class
