<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDeckSectionTemplates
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
        Me.lstDeckSectionTemplates = New System.Windows.Forms.ListBox()
        Me.lblListBoxHeader = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lstDeckSectionTemplates
        '
        Me.lstDeckSectionTemplates.FormattingEnabled = True
        Me.lstDeckSectionTemplates.Items.AddRange(New Object() {"30' Roadway - 4 Beams", "30' Roadway - 5 Beams", "40' Roadway - 5 Beams", "40' Roadway - 6 Beams", "40' Roadway - Sym. Crown - 5 Beams", "40' Roadway - Sym. Crown - 6 Beams", "44' Roadway - 6 Beams", "44' Roadway - 7 Beams"})
        Me.lstDeckSectionTemplates.Location = New System.Drawing.Point(29, 43)
        Me.lstDeckSectionTemplates.Name = "lstDeckSectionTemplates"
        Me.lstDeckSectionTemplates.Size = New System.Drawing.Size(259, 134)
        Me.lstDeckSectionTemplates.TabIndex = 0
        '
        'lblListBoxHeader
        '
        Me.lblListBoxHeader.AutoSize = True
        Me.lblListBoxHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblListBoxHeader.Location = New System.Drawing.Point(31, 23)
        Me.lblListBoxHeader.Name = "lblListBoxHeader"
        Me.lblListBoxHeader.Size = New System.Drawing.Size(254, 13)
        Me.lblListBoxHeader.TabIndex = 1
        Me.lblListBoxHeader.Text = "EVTAZO Standard Bridge Deck Cross Sections"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(67, 195)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(92, 26)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(157, 195)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(92, 26)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmDeckSectionTemplates
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(317, 242)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblListBoxHeader)
        Me.Controls.Add(Me.lstDeckSectionTemplates)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmDeckSectionTemplates"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Bridge Deck Cross Section Templates"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lstDeckSectionTemplates As ListBox
    Friend WithEvents lblListBoxHeader As Label
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
End Class
