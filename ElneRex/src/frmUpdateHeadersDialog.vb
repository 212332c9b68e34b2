' Copies the dialog's scaling and margin choices into ExcelHeaderAndFooter, then reformats the
' header and footer of each worksheet selected in the list.
Imports Microsoft.Office.Interop

Class frmUpdateHeadersDialog
    Private mScaleHeaderFooter As Boolean
    Private mUseCurrentMargins As Boolean
    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
        Dim udtHeaderAndFooter As ExcelHeaderAndFooter.HeaderInfo = New ExcelHeaderAndFooter.HeaderInfo
        Dim wks As Excel.Worksheet
        Dim sFilename As String

        ' Get the active workbook file name
        sFilename = Globals.ThisAddIn.Application.ActiveWorkbook.FullName

        ' Get any user directives
        mScaleHeaderFooter = False
        ' Both flags are reset on every click, so clearing a checkbox also clears a choice left
        ' over from an earlier click.
        mUseCurrentMargins = False
        If chkScaleHeaderFooter.Checked = True Then mScaleHeaderFooter = True
        If chkUseCurrentMargins.Checked = True Then mUseCurrentMargins = True
        ' These are set before the loop, so every selected sheet gets the same choices.
        ExcelHeaderAndFooter.UseCurrentMargins = mUseCurrentMargins
        ExcelHeaderAndFooter.ScaleHeaderFooter = mScaleHeaderFooter

        ' For each sheet, Update the Header and Footer using stored values
        For Each wksName As String In lstActiveWorksheets.SelectedItems
            ' Each sheet is found by the text of its list item; with nothing selected, nothing is
            ' formatted.
            wks = Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(wksName)
            ExcelHeaderAndFooter.FormatHeaderAndFooter(wks)
        Next

    End Sub

End Class
