''' <summary>
''' Dialog for entering a station offset name; OK, Cancel and closing all just hide it, so the form
''' and its values stay available.
''' </summary>
Public Class frmAddCopyStaOffset
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click

        Me.Hide()

    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        Me.Hide()

    End Sub

    ''' <summary>
    ''' Runs on every activation, so reshowing the hidden dialog refocuses the name box.
    ''' </summary>
    Private Sub frmAddCopyStaOffset_Activated(sender As Object, e As EventArgs) Handles Me.Activated

        txtStaOffsetName.Focus()

    End Sub

    Private Sub frmAddCopyStaOffset_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        Me.Hide()

    End Sub

End Class
