''' <summary>
''' The maker-checker header to insert: job name, job number, and each role's name, date and colour.
''' It opens with the header last entered (ConfigSettings). OK hands the entries to
''' ExcelHeaderAndFooter.FindAndUpdate, which reads them from this form as the active form and asks
''' for the sheets to update.
''' </summary>
Public Class frmFormatHeadersDialog

    Private Sub frmFormatHeadersDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        With Globals.ThisAddIn.ConfigSettings.ExcelMakerCheckerHeader
            txtJobName1.Text = .JobName1
            txtJobName2.Text = .JobName2
            txtJobNumber.Text = .JobNumber
            txtMaker.Text = .Maker
            txtChecker.Text = .Checker
            txtBackchecker.Text = .Backchecker
            ' A blanked date (empty name) leaves the picker at today.
            If IsDate(.DateMade) Then dtpDateMade.Value = CDate(.DateMade)
            If IsDate(.DateChecked) Then dtpDateChecked.Value = CDate(.DateChecked)
            If IsDate(.DateBackchecked) Then dtpDateBackchecked.Value = CDate(.DateBackchecked)
            picColorMaker.BackColor = .ColorMaker
            picColorChecker.BackColor = .ColorChecker
            picColorBackchecker.BackColor = .ColorBackchecker
        End With
    End Sub

    Private Sub picColor_Click(sender As Object, e As EventArgs) Handles picColorMaker.Click, picColorChecker.Click, picColorBackchecker.Click
        Dim pic As PictureBox = DirectCast(sender, PictureBox)
        Using dlg As New ColorDialog With {.Color = pic.BackColor}
            If dlg.ShowDialog() = DialogResult.OK Then pic.BackColor = dlg.Color
        End Using
    End Sub

    ''' <summary>
    ''' The sheets dialog formats the sheets chosen; this form closes when that dialog was not
    ''' cancelled.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ExcelHeaderAndFooter.FindAndUpdate()
        If ExcelHeaderAndFooter.DialogResult = DialogResult.OK Then Me.DialogResult = DialogResult.OK
    End Sub
End Class
