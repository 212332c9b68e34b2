' Keeps worksheet cells in step with the task pane's station count, PI count and
' parallel-alignment controls. Each handler copies a control's text into a named range on both the
' UserInput and Main sheets, and the checkbox handler also toggles its related inputs.
Imports Microsoft.Office.Interop
Imports UtilityClassLibrary

Partial Public Class StakingCoordsTaskPane
    Inherits System.Windows.Forms.UserControl

    Private Sub btnNumStas_TextChanged(sender As Object, e As EventArgs) Handles btnNumStas.TextChanged

        ' The text is copied as typed on each change, with no conversion, to both sheets.
        Tab.UserInput.Range(RangeNames.UserInput.NumStas).Value = btnNumStas.Text
        Tab.Main.Range(RangeNames.Main.NumStas).Value = btnNumStas.Text

    End Sub

    Private Sub btnNumPIs_TextChanged(sender As Object, e As EventArgs) Handles btnNumPIs.TextChanged

        Tab.UserInput.Range(RangeNames.UserInput.NumPIs).Value = btnNumPIs.Text
        Tab.Main.Range(RangeNames.Main.NumPIs).Value = btnNumPIs.Text

    End Sub

    Private Sub chkParallelAlign_CheckedChanged(sender As Object, e As EventArgs) Handles chkParallelAlign.CheckedChanged

        ' Declared as Object so the cells can receive either the text box strings or the "N.A."
        ' placeholder.
        Dim ParallelAlignID, ParallelAlignOffset As Object

        If chkParallelAlign.Checked Then
            Tab.UserInput.Range("HasParallelAlign").Value = True
            lblParallelAlignID.Enabled = True
            lblParallelAlignOffset.Enabled = True
            txtParallelAlignID.Enabled = True
            txtParallelAlignOffset.Enabled = True
            ParallelAlignID = txtParallelAlignID.Text
            ParallelAlignOffset = txtParallelAlignOffset.Text
        Else
            Tab.UserInput.Range("HasParallelAlign").Value = False
            lblParallelAlignID.Enabled = False
            lblParallelAlignOffset.Enabled = False
            txtParallelAlignID.Enabled = False
            txtParallelAlignOffset.Enabled = False
            ParallelAlignID = "N.A."
            ParallelAlignOffset = "N.A."
        End If

        ' Written after either branch, so when unchecked the Main sheet shows "N.A." in place of
        ' the last typed values.
        Tab.Main.Range(RangeNames.Main.ParallelAlignID).Value = ParallelAlignID
        Tab.Main.Range(RangeNames.Main.ParallelAlignOffset).Value = ParallelAlignOffset

        ' Runs on every toggle, after both sheets have been updated.
        ClearOutputResults()

    End Sub

End Class
