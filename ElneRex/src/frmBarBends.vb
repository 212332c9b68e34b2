Imports System.ComponentModel

Public Class frmBarBends
    Private Sub frmBarBends_Closing(sender As Object, e As CancelEventArgs) Handles MyBase.Closing
        'Hides the form instead of closing it when the close button is clicked
        Dim f As frmBarBends = DirectCast(sender, frmBarBends)
        ' Closing would dispose the form, so a later Show on it would fail.
        f.Hide()
        e.Cancel = True
    End Sub
End Class
