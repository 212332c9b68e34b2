''' <summary>
''' Version information window, declaring only a mouse double-click handler.
''' </summary>
Public Class frmVersionInfo

    Private Sub frmVersionInfo_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles Me.MouseDoubleClick

    End Sub

End Class
