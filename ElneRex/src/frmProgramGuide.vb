''' <summary>
''' Program guide window whose close handler explicitly allows closing after hiding it.
''' </summary>
Public Class frmProgramGuide

    Private Sub frmProgramGuide_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        e.Cancel = False
        Me.Hide()
    End Sub

End Class
