' Confirms and carries out cancellation of a running background job. The form's Tag must already
' hold the BackgroundWorker, because it is read back when Cancel is clicked.
Imports System.Windows.Forms

Public Class ProgressUpdateDialog
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Dim worker As System.ComponentModel.BackgroundWorker 'Need to cast back from a control to a thread worker
        worker = CType(Me.Tag, System.ComponentModel.BackgroundWorker)

        Dim answer As DialogResult

        Dim message As String

        message = "Are you sure you want to Cancel CSi Bridge Import?" & vbNewLine

        answer = MessageBox.Show(message, "Zallerel DOT Bridge Tools", MessageBoxButtons.YesNo)

        If answer = System.Windows.Forms.DialogResult.Yes Then
            ' Only a Yes answer requests cancellation and closes the dialog. No leaves the dialog
            ' open and the job running.
            worker.CancelAsync()
            Me.Close()
        End If

    End Sub
End Class
