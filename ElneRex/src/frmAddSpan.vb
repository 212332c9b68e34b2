' Reformats the typed begin station and rebuilds the beam size and diaphragm type lists from the
' active Excel workbook whenever the beam type text changes.
Imports Microsoft.Office.Interop

Public Class frmAddSpan

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click

    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

    End Sub

    Private Sub txtBeginSta_Leave(sender As Object, e As EventArgs) Handles txtBeginSta.Leave
        ' The text is parsed to a number and written back in station form, so 1234.5 shows as
        ' "12+34.50".
        Dim dblStation As Double = GeometryUtilities.StaToDbl(txtBeginSta.Text)
        txtBeginSta.Text = Format(dblStation, "00+00.00")
    End Sub

    Private Sub cboBeamType_TextChanged(sender As Object, e As EventArgs) Handles cboBeamType.TextChanged
        '-Create array of beams for correct beamtype
        Dim wb As Excel.Workbook = Globals.ThisAddIn.Application.ActiveWorkbook
        Dim strType As Object = cboBeamType.Text

        '-Find worksheet with beamprops
        Dim wksBeamProps As Excel.Worksheet = Nothing
        For Each ws As Excel.Worksheet In wb.Worksheets
            ' Matching on CodeName keeps the lookup working if the tab is renamed.
            If ws.CodeName = "tabBeamProps" Then
                wksBeamProps = ws
                Exit For
            End If
        Next

        'Find end of list
        Dim rngBeamType As Excel.Range
        ' Beam type "A" reads the named range BeamType_A.
        rngBeamType = wksBeamProps.Range("BeamType_" & strType)

        Dim lastBmSz As Integer = rngBeamType.Rows.Count

        Dim strCurBmSz As Object

        cboBeamSize.Items.Clear()
        ' Each row's first-column value becomes one size option, in range order.
        For i As Integer = 1 To lastBmSz
            strCurBmSz = rngBeamType.Item(i, 1).value
            cboBeamSize.Items.Add(strCurBmSz)
        Next

        ' Preselects the first listed size.
        cboBeamSize.SelectedIndex = 0

        cboDiaphType.Items.Clear()
        cboDiaphType.Items.Add("Steel")
        ' Types A to D also offer Concrete; any other type gets only Steel, set as the text.
        Select Case strType
            Case Is = "A", "B", "C", "D"
                cboDiaphType.Items.Add("Concrete")
            Case Else
                cboDiaphType.Text = "Steel"
        End Select

    End Sub

End Class
