' Shows the bar placement diagram matching the selected edge or interior option, by loading that
' image into picBarLayouts and stretching it to fit. Closing the form only hides it, so it can be
' shown again with the last selection and diagram still in place.
Imports System.ComponentModel

Public Class frmBarLayouts
    'Handles changes to bar placement diagrams based on end user selection.
    '   Handles no changes to values submitted to the Excel spreadsheet.

    Private Sub optEdge_70_CheckedChanged(sender As Object, e As EventArgs) Handles optEdge_70.CheckedChanged, optEdge_70.Click
        picBarLayouts.Image = My.Resources.BarLayouts_Edge_70
        ' StretchImage scales the diagram to the box size without keeping its aspect ratio.
        picBarLayouts.SizeMode = PictureBoxSizeMode.StretchImage
    End Sub

    Private Sub optEdge_80_CheckedChanged(sender As Object, e As EventArgs) Handles optEdge_80.CheckedChanged, optEdge_80.Click
        picBarLayouts.Image = My.Resources.BarLayouts_Edge_80
        picBarLayouts.SizeMode = PictureBoxSizeMode.StretchImage
    End Sub

    Private Sub optEdge_90_100_CheckedChanged(sender As Object, e As EventArgs) Handles optEdge_90_100.CheckedChanged, optEdge_90_100.Click
        picBarLayouts.Image = My.Resources.BarLayouts_Edge_90_110
        picBarLayouts.SizeMode = PictureBoxSizeMode.StretchImage
    End Sub

    Private Sub optEdge_110_150_CheckedChanged(sender As Object, e As EventArgs) Handles optEdge_110_150.CheckedChanged, optEdge_110_150.Click
        picBarLayouts.Image = My.Resources.BarLayouts_Edge_120_150
        picBarLayouts.SizeMode = PictureBoxSizeMode.StretchImage
    End Sub

    Private Sub optInterior_70_110_CheckedChanged(sender As Object, e As EventArgs) Handles optInterior_70_110.CheckedChanged, optInterior_70_110.Click
        picBarLayouts.Image = My.Resources.BarLayouts_Interior_70_110
        picBarLayouts.SizeMode = PictureBoxSizeMode.StretchImage
    End Sub

    Private Sub optInterior_120_150_CheckedChanged(sender As Object, e As EventArgs) Handles optInterior_120_150.CheckedChanged, optInterior_120_150.Click
        picBarLayouts.Image = My.Resources.BarLayouts_Interior_120_150
        picBarLayouts.SizeMode = PictureBoxSizeMode.StretchImage
    End Sub
    Private Sub frmBarLayouts_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        'Hides the form instead of closing it when the close button is clicked
        Dim f As Form = DirectCast(sender, Form)
        ' Cancelling the close keeps the form from being disposed. The cast to Form throws if the
        ' sender is not a Form.
        e.Cancel = True
        f.Hide()
    End Sub

    Private Sub picBarLayouts_Click(sender As Object, e As EventArgs) Handles picBarLayouts.Click

    End Sub
End Class
