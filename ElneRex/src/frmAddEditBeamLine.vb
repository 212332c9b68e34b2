''' <summary>
''' Enables or disables input boxes and their labels depending on which option is checked. The PGL
''' offset box is editable only while optRdwyPGL is unchecked, and the auxiliary offset and
''' elevation-difference boxes follow chkAuxPGL. On load, the form sets its tab order.
''' </summary>
Public Class frmAddEditBeamLine

    Private Sub optRdwyPGL_CheckedChanged(sender As Object, e As EventArgs) Handles optRdwyPGL.CheckedChanged
        ' This handler runs on both check and uncheck, so it covers turning optRdwyPGL off as well
        ' as on.
        If optRdwyPGL.Checked = True Then
            lblPGLOffset.Enabled = False
            txtPGLOffset.Enabled = False
        Else
            lblPGLOffset.Enabled = True
            txtPGLOffset.Enabled = True
        End If
        ' This repeats chkAuxPGL_CheckedChanged's logic, so keep the two in step if fields change.
        If chkAuxPGL.Checked = True Then
            lblAuxOffset.Enabled = True
            txtAuxOffset.Enabled = True
            lblAuxElevDiff.Enabled = True
            txtAuxElevDiff.Enabled = True
        Else
            lblAuxOffset.Enabled = False
            txtAuxOffset.Enabled = False
            lblAuxElevDiff.Enabled = False
            txtAuxElevDiff.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' OK (11) comes before Cancel (13) in tab order.
    ''' </summary>
    Private Sub frmAddBeamLine_Load(sender As Object, e As EventArgs) Handles Me.Load
        txtBeamLineName.TabIndex = 1
        txtBeamOffset.TabIndex = 4
        txtCrossSlope.TabIndex = 5
        optRdwyPGL.TabIndex = 6
        optOffsetPGL.TabIndex = 7
        txtPGLOffset.TabIndex = 8
        txtAuxOffset.TabIndex = 9
        btnCancel.TabIndex = 13
        txtAuxElevDiff.TabIndex = 10
        btnOK.TabIndex = 11
    End Sub

    Private Sub chkAuxPGL_CheckedChanged(sender As Object, e As EventArgs) Handles chkAuxPGL.CheckedChanged
        ' CType throws if this handler is attached to a non-CheckBox control.
        Dim c As CheckBox = CType(sender, CheckBox)
        If c.Checked = True Then
            lblAuxElevDiff.Enabled = True
            lblAuxOffset.Enabled = True
            txtAuxElevDiff.Enabled = True
            txtAuxOffset.Enabled = True
        Else
            lblAuxElevDiff.Enabled = False
            lblAuxOffset.Enabled = False
            txtAuxElevDiff.Enabled = False
            txtAuxOffset.Enabled = False
        End If
    End Sub
End Class
