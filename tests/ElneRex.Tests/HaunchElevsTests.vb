Imports ElneRex
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>Top of Slab &amp; Haunch Elevations: the task pane's jobs on the shipped HaunchElevs workbook.</summary>
Public Class HaunchElevsTests

    Private Shared Function Open(ByRef host As ExcelHost.ExcelHost) As HaunchElevsTaskPane
        host = TestHost.StartAddIn()
        TestHost.OpenCopy(host, "HaunchElevs.xlsx")
        Return DirectCast(Globals.ThisAddIn.tskHaunchElevs.Control, HaunchElevsTaskPane)
    End Function

    Private Shared Function Sheet(host As ExcelHost.ExcelHost, codeName As String) As Excel.Worksheet
        For Each ws As Excel.Worksheet In host.App.ActiveWorkbook.Worksheets
            If ws.CodeName = codeName Then Return ws
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub OpeningListsSpansAndLinesAndShowsTheGroup()
        Dim host As ExcelHost.ExcelHost = Nothing
        Dim pane = Open(host)
        Assert.True(Globals.Ribbons.Ribbon1.grpHaunchElevs.Visible)
        Assert.Equal({1, 2}, pane.cboSpanNum.Items.Cast(Of Object).Select(Function(x) CInt(x)).ToArray())
        Assert.Equal({"Gutter Lt", "Beam 1", "Beam 2", "Beam 3", "Beam 4", "Gutter Rt"}, pane.cboBeamLine.Items.Cast(Of Object).Select(Function(x) CStr(x)).ToArray())
        Assert.Equal("C80", pane.lblBeamSize.Text)
        Assert.False(Globals.ThisAddIn.tskHaunchElevs.Visible)
        Globals.Ribbons.Ribbon1.btnViewTaskPane_HaunchElevs.PerformClick()
        Assert.True(Globals.ThisAddIn.tskHaunchElevs.Visible)
    End Sub
End Class
