''' <summary>
''' Toggles the add and replace options and the existing-sheet list whenever the import check box or
''' the replace option changes.
''' </summary>
Public Class frmAddAltWrkSht

    Private Sub chkAddAlternate_CheckedChanged(sender As Object, e As EventArgs) Handles chkImportAltSheet.CheckedChanged

        If chkImportAltSheet.Checked = True Then
            optAddNewSheet.Enabled = True

            ' With no existing sheets there is nothing to replace, so that option is disabled and
            ' the list's state is left as it was.
            If cboExistingAltQntsSheets.Items.Count = 0 Then
                optReplaceExisiting.Enabled = False
            Else
                optReplaceExisiting.Enabled = True
                ' Replacing needs a chosen sheet, so the list follows the replace option.
                cboExistingAltQntsSheets.Enabled = optReplaceExisiting.Checked

            End If

        Else
            optAddNewSheet.Enabled = False
            optReplaceExisiting.Enabled = False
            cboExistingAltQntsSheets.Enabled = False
        End If


    End Sub

    Private Sub optUpdateExisiting_CheckedChanged(sender As Object, e As EventArgs) Handles optReplaceExisiting.CheckedChanged

        If optReplaceExisiting.Checked = True Then
            If cboExistingAltQntsSheets.Items.Count = 0 Then
                cboExistingAltQntsSheets.Enabled = False
            Else
                cboExistingAltQntsSheets.Enabled = True
            End If

        Else
            cboExistingAltQntsSheets.Enabled = False

        End If

    End Sub
End Class
