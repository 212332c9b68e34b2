''' <summary>
''' Dialog for entering a new alignment, with both OK and Cancel simply hiding the form rather than
''' disposing it. The alignment ID box gets focus whenever the form activates, and the initial
''' station box is normalised when it loses focus.
''' </summary>
Public Class frmAddAlignment

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Hide()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.Hide()
    End Sub

    Private Sub frmAddAlignment_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' Activated fires on every reactivation, not just the first show, so focus returns to the
        ' ID box each time the dialog reappears.
        txtAlignID.Focus()
    End Sub

    Private Sub frmAddAlignment_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Me.Hide()
    End Sub

    Private Sub txtInitialSta_LostFocus(sender As Object, e As EventArgs) Handles txtInitialSta.LostFocus
        ' reformat to sta-stationing, if necessary
        Dim dblSta As Double

        dblSta = GeometryUtilities.StaToDbl(txtInitialSta.Text)
        ' The "+" is a literal in the pattern, so 1234.5 becomes "12+34.50" and 50 becomes
        ' "00+50.00".
        txtInitialSta.Text = Format(dblSta, "00+00.00")
    End Sub


End Class
