Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProgressUpdate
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
        Me.prgQuantitiesUpdate = New System.Windows.Forms.ProgressBar()
        Me.lblBridgeLth = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'prgQuantitiesUpdate
        '
        Me.prgQuantitiesUpdate.Location = New System.Drawing.Point(37, 22)
        Me.prgQuantitiesUpdate.Maximum = 9
        Me.prgQuantitiesUpdate.Name = "prgQuantitiesUpdate"
        Me.prgQuantitiesUpdate.Size = New System.Drawing.Size(286, 21)
        Me.prgQuantitiesUpdate.Step = 1
        Me.prgQuantitiesUpdate.TabIndex = 0
        '
        'lblBridgeLth
        '
        Me.lblBridgeLth.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblBridgeLth.Location = New System.Drawing.Point(125, 2)
        Me.lblBridgeLth.Name = "lblBridgeLth"
        Me.lblBridgeLth.Size = New System.Drawing.Size(108, 17)
        Me.lblBridgeLth.TabIndex = 1
        Me.lblBridgeLth.Visible = False
        '
        'frmProgressUpdate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(360, 64)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblBridgeLth)
        Me.Controls.Add(Me.prgQuantitiesUpdate)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmProgressUpdate"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Update Quantities"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents prgQuantitiesUpdate As ProgressBar
    Friend WithEvents lblBridgeLth As Label
End Class
