<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUpdateQuantitiesTitle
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
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lstEstQntsTitles = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'btnUpdate
        '
        Me.btnUpdate.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnUpdate.Location = New System.Drawing.Point(43, 303)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(110, 31)
        Me.btnUpdate.TabIndex = 0
        Me.btnUpdate.Text = "Update"
        Me.btnUpdate.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(154, 303)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(110, 31)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lstEstQntsTitles
        '
        Me.lstEstQntsTitles.FormattingEnabled = True
        Me.lstEstQntsTitles.Items.AddRange(New Object() {"Estimated Bridge Quantities", "Estimated Bridge Cleaning Quantities", "Estimated Bridge Painting Quantities ", "Estimated Bridge Rail Retrofit Quantities", "Estimated Bridge Removal Quantities", "Estimated Bridge Repair Quantities", "Estimated Bridge Retaining Wall Quantities", "Estimated Cast In Place Culvert Quantities", "Estimated Cast In Place Culvert Quantities - Alternate", "Estimated Deck Overlay Quantities", "Estimated Drop Inlet Quntities", "Estimated Noise Wall Quantities", "Estimated Flume Quantities", "Estimated Retaining Wall Quantities", "Estimated Revetment Quantities", "Estimated Precast Culvert Quantities", "Estimated Precast Culvert Quantities - Alternate", "Estimated Sign Support Quantities", "Estimated Sign Truss Quantities", "Estimated Slope Protection Quantities"})
        Me.lstEstQntsTitles.Location = New System.Drawing.Point(19, 20)
        Me.lstEstQntsTitles.Name = "lstEstQntsTitles"
        Me.lstEstQntsTitles.Size = New System.Drawing.Size(268, 264)
        Me.lstEstQntsTitles.TabIndex = 4
        '
        'frmUpdateQuantitiesTitle
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(306, 351)
        Me.Controls.Add(Me.lstEstQntsTitles)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnUpdate)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmUpdateQuantitiesTitle"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Update Estimated Quantities Title"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lstEstQntsTitles As System.Windows.Forms.ListBox
End Class
