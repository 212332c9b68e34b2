Option Explicit On
Imports System.Windows.Forms
Imports Microsoft.Office
Imports Microsoft.Office.Interop

Partial Public Class StakingCoordsTaskPane
    Inherits System.Windows.Forms.UserControl

    Private Tab As WorksheetCodeName
    Private RangeNames As WorksheetRangeNames
    Private Const WorkbookID As String = "StakingCoords"
    Private UndoHistory_StaOffsets As RangeEditHistory
    Private UndoHistory_HorzAlign As RangeEditHistory
    Private frmProgGuide As frmProgramGuide
    Private Ribbon As BridgeToolsRibbon

    Friend WithEvents pnlOutput As Panel
    Friend WithEvents btnPrintOutput As Button

#Region "Event Procedures: Workbook & Worksheet"
    Private Sub WorkbookActivate(ByVal ActiveWorkbook As Excel.Workbook)
        'This method activates when a new workbook opens

        Dim CorrectWorkbook As Boolean

        'Form Objects
        Dim NumPIs As Object
        Dim NumStas As Object
        Dim NumCols As Object

        'Excel Objects
        Dim ActiveWorksheet As Excel.Worksheet = ActiveWorkbook.ActiveSheet
        Dim WorkbookInfo As New GetCustomDocumentProperties(ActiveWorkbook)
        Dim CustTaskPane As Tools.CustomTaskPane = Globals.ThisAddIn.tskStakingCoords
        Dim btnOpenTaskPane As Tools.Ribbon.RibbonButton = Ribbon.btnViewTaskPane_StakingCoords
        Dim btnOpenProgGuide As Tools.Ribbon.RibbonButton = Ribbon.btnViewProgGuide

        ' The custom document property ID marks this workbook type; any other workbook gets both
        ' ribbon buttons disabled.
        If WorkbookInfo.WorkbookID = WorkbookID Then CorrectWorkbook = True
        ' The code-name holder is created on first activation and reused afterwards.
        If Tab.Main Is Nothing Then Tab = New WorksheetCodeName

        'If this is the correct workbook type, then
        If CorrectWorkbook Then
            btnOpenProgGuide.Enabled = True

            If ActiveWorksheet.CodeName = Tab.Main.CodeName Then
                CustTaskPane.Visible = True 'Show the task pane while this worksheet is active
                btnOpenTaskPane.Enabled = True
            Else
                CustTaskPane.Visible = False 'Hide the task pane while this worksheet is active
                btnOpenTaskPane.Enabled = False
                ' The print button is re-enabled only by a successful output update.
                btnPrintOutput.Enabled = False
            End If

            'Initialize UndoEditHistory_HorzAlign & StaOffsets objects
            NumPIs = btnNumPIs.Text
            NumStas = btnNumStas.Text

            'Initialize with the Alignment Offset & Station Offset overwrite histories
            If Me.UndoHistory_StaOffsets.Count = 0 Then
                Dim rng As Excel.Range = Tab.Main.Range(RangeNames.Main.AnchorCell_StaOffsets).Offset(1, 0)
                NumCols = NumColsInRange.StaOffsets
                ' The row count comes from the button caption text, which is converted to a number
                ' for Resize.
                rng = rng.Resize(NumStas, NumCols)
                Me.UndoHistory_StaOffsets.Add(rng.Value2)
            End If

            If Me.UndoHistory_HorzAlign.Count = 0 Then
                Dim rng As Excel.Range = Tab.Main.Range(RangeNames.Main.AnchorCell_HorzAlign).Offset(1, 0)
                NumCols = NumColsInRange.HorzAlign
                rng = rng.Resize(NumPIs, NumCols)
                Me.UndoHistory_HorzAlign.Add(rng.Value2)
            End If
        Else 'This is not the correct workbook type
            btnOpenTaskPane.Enabled = False
            btnOpenProgGuide.Enabled = False
        End If
    End Sub
    Private Sub SheetActivate(ByVal Sh As Object)
        'Set the active worksheet
        Dim ActiveWorksheet As Excel.Worksheet = Sh
        Dim WorkbookInfo As New GetCustomDocumentProperties
        Dim CustTaskPane As Tools.CustomTaskPane = Globals.ThisAddIn.tskStakingCoords
        Dim btnOpenTaskPane As Tools.Ribbon.RibbonButton = Ribbon.btnViewTaskPane_StakingCoords
        Dim btnOpenProgGuide As Tools.Ribbon.RibbonButton = Ribbon.btnViewProgGuide

        ' Only the guide button is disabled here; the task pane button is left as it is.
        If WorkbookInfo.WorkbookID <> WorkbookID Then
            btnOpenProgGuide.Enabled = False
            Exit Sub
        End If

        ' Without a code-name holder, the sheet cannot be compared with the main sheet, so nothing
        ' changes.
        If Tab.Main Is Nothing Then Exit Sub 'Do nothing

        If ActiveWorksheet.CodeName = Tab.Main.CodeName Then
            btnOpenTaskPane.Enabled = True
            CustTaskPane.Visible = True
            pnlAligns.Visible = True
            pnlStaOffsets.Visible = True
            pnlOutput.Visible = True
        Else 'Hide the task pane while this worksheet is active
            btnOpenTaskPane.Enabled = False
            CustTaskPane.Visible = False
        End If
    End Sub
    Private Sub SheetChanged(ByVal [Sheet] As Object, ByVal Target As Excel.Range)
        ' An edit of the alignment or station table is kept for Undo; Redo starts over.
        Dim EditHistory As EditHistoryParameters = GetEditHistoryParams(TagEditMenu([Sheet], Target))
        If EditHistory.AnchorCell Is Nothing Then Exit Sub
        EditHistory.UndoHistory.Add(EditHistory.AnchorCell.Resize(EditHistory.NumRows, EditHistory.NumCols).Value2)
        EditHistory.RedoHistory.Clear()
        mnuItem_Undo.Enabled = True
        mnuItem_Redo.Enabled = False
    End Sub
    Private Sub SheetBeforeRightClick(ByVal WrkSht As Excel.Worksheet, ByVal Target As Excel.Range, ByVal Cancel As Boolean)
        If Tab.Main Is Nothing OrElse WrkSht.CodeName <> Tab.Main.CodeName Then Exit Sub
        ' Undo and Redo act on the table that was clicked, when it has something to undo or redo.
        Dim EditHistory As EditHistoryParameters = GetEditHistoryParams(TagEditMenu(WrkSht, Target))
        mnuItem_Undo.Enabled = EditHistory.AnchorCell IsNot Nothing AndAlso EditHistory.UndoHistory.Count > 1
        mnuItem_Redo.Enabled = EditHistory.AnchorCell IsNot Nothing AndAlso EditHistory.RedoHistory.Count > 0
        mnuStrip_UndoRedoEdit.Show(Cursor.Position)
    End Sub
    ''' <summary>
    ''' Tags the Undo and Redo items with the table of the Main sheet that Target lies in ("HorzAlign"
    ''' or "StaOffsets"; Nothing outside both) and returns the Undo item.
    ''' </summary>
    Private Function TagEditMenu(ByVal Sh As Object, ByVal Target As Excel.Range) As ToolStripMenuItem
        mnuItem_Undo.Tag = Nothing
        If Tab.Main IsNot Nothing AndAlso Sh.CodeName = Tab.Main.CodeName Then
            For Each TableTag As String In {"HorzAlign", "StaOffsets"}
                mnuItem_Undo.Tag = TableTag
                With GetEditHistoryParams(mnuItem_Undo)
                    If XL.Intersect(Target, .AnchorCell.Resize(.NumRows, .NumCols)) IsNot Nothing Then Exit For
                End With
                mnuItem_Undo.Tag = Nothing
            Next
        End If
        mnuItem_Redo.Tag = mnuItem_Undo.Tag
        Return mnuItem_Undo
    End Function
    Private Sub btnViewTaskPane_Click(sender As Object, e As Tools.Ribbon.RibbonControlEventArgs)
        Globals.ThisAddIn.tskStakingCoords.Visible = True
    End Sub
    Private Sub btnViewProgGuide_Click(sender As Object, e As Tools.Ribbon.RibbonControlEventArgs)
        Dim FileNm As String = "https://docs.agency.example/bridge/programs/Bridge%20Tools/Staking%20Diagram%20Coordinates%20-%20Program%20Guide.pdf"

        'Check if form exists
        If frmProgGuide.Visible Then
            frmProgGuide.WindowState = FormWindowState.Normal
            frmProgGuide.BringToFront()
        Else
            frmProgGuide = New frmProgramGuide
            frmProgGuide.AdobePDF.src = FileNm
            frmProgGuide.Show()
        End If
    End Sub
    ''' <summary>
    ''' Double-clicking the pane shows the workbook's version properties in a modal dialog.
    ''' </summary>
    Private Sub StakingCoordsTaskPane_MouseDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDoubleClick
        'Create a new instance of the form
        Dim WorkbookInfo As New GetCustomDocumentProperties
        Dim Form As New frmVersionInfo

        'Update the form properties
        With Form
            .Text = "Staking Diagram Coordintes"
            .txtMajorVersion.Text = WorkbookInfo.MajorVersion
            .txtMinorVersion.Text = WorkbookInfo.MinorVersion
            .txtRevision.Text = WorkbookInfo.Revision
            .txtRevisionDate.Text = WorkbookInfo.RevDate
        End With

        'Show the form to the user
        Form.ShowDialog()
    End Sub
#End Region

#Region "Event Procedures: Form Control Button Events"
    Private Sub btnUpdateOutput_Click(sender As Object, e As EventArgs) Handles btnUpdateOutput.Click
        Dim ErrMsg As String

        Dim ErrStruc As ErrorReportClass
        Dim LOPtsArray As LocateOffsetResultsCollection

        Dim rngQty As Excel.Range
        Dim rngAll As Excel.Range
        Dim rngOut As Excel.Range
        Dim rngLoop As Excel.Range

        Dim NumStas As Integer
        Dim NumPIs As Integer
        Dim ErrCount As Integer
        Dim RowCount As Object

        'Validate: Form Sibling Object Information
        Dim obj As Object = Me.Name

        'Validate: Station & Offset Table
        NumStas = btnNumStas.Text
        Dim NumCols As Object = NumColsInRange.Output
        rngAll = Tab.Main.Range(RangeNames.Main.AnchorCell_StaOffsets).Offset(1, 0)
        rngQty = rngAll.Resize(NumStas, NumCols)

        ErrCount = 0
        For i = 1 To NumStas
            For j = 1 To NumCols
                ' Only columns 3, 5 and 6 must be numeric; the other columns may hold text.
                If j = 3 OrElse j = 5 OrElse j = 6 Then
                    If Not IsNumeric(rngQty.Value2(i, j)) Then ErrCount += 1
                End If
            Next
        Next

        If ErrCount > 0 Then
            ' A station typed as 12+34.56 fails IsNumeric, which is why the message warns about
            ' the plus sign.
            ErrMsg = ErrCount & " Station/ Offset value(s) are invalid." & vbCrLf & vbCrLf & " Do not include the '+' sign when entering " & vbCrLf & " Station values." & vbCrLf
            MessageBox.Show(ErrMsg, "Bridge Tools", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        'Validate: Alignment Table
        NumPIs = btnNumPIs.Text
        ' This starts one row below and one column right of the anchor. Two columns from there are
        ' checked for blanks and numeric values.
        rngAll = Tab.Main.Range("AnchorCell_HorzAlign").Offset(1, 1)
        rngQty = rngAll.Resize(NumPIs, 2) 'Only include the EN coords & curve radius for validation

        ' SpecialCells raises an error when the range has no blank cells, so the empty Catch means
        ' "no blanks found" and validation continues.
        Try
            'All cells in CurveData Array must contain a value
            RowCount = rngQty.SpecialCells(Excel.XlCellType.xlCellTypeBlanks).Cells.Count
            If RowCount > 0 Then
                ErrMsg = RowCount & " EN Coordinate value(s) are blank."
                MessageBox.Show(ErrMsg, "Bridge Tools", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        Catch ex As Exception
        End Try

        'Check if all values in the array are valid (specifically the EN coords)
        RowCount = 0
        ErrCount = 0

        For Each rng As Excel.Range In rngQty
            If Not IsNumeric(rng.Value) Then ErrCount += 1
        Next

        If ErrCount > 0 Then
            ErrMsg = ErrCount & " EN Coordinate value(s) are invalid."
            MessageBox.Show(ErrMsg, "Bridge Tools", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        'Check if all values in the radius column are numeric (or form an acceptable format i.e., integer or decimal)
        rngQty = Tab.Main.Range("AnchorCell_HorzAlign").Offset(1, 3)
        rngQty = rngQty.Resize(NumPIs, 1) 'Only include the radius length column

        ErrCount = 0
        For t = 1 To NumPIs 'Loop through all cell array rows
            If t = 1 Or t = NumPIs Then Continue For 'Skip row 1 (BegPI) & NumPIs (EndPI)
            ' An empty cell's Value2 is Nothing, so blank radii pass here; only non-blank,
            ' non-numeric entries are counted.
            Dim IsNbr As Object = rngQty.Value2(t, 1)

            'If the cell value is numeric or an integer then
            If Not IsNothing(IsNbr) And Not IsNumeric(IsNbr) Then ErrCount += 1
        Next t

        If ErrCount > 0 Then
            ErrMsg = ErrCount & " Radius value(s) are invalid."
            MessageBox.Show(ErrMsg, "Bridge Tools", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        'Check Parallel Alignment
        If chkParallelAlign.Checked Then
            Dim AlignID As Object = txtParallelAlignID.Text
            If AlignID = "" Then ErrMsg = "The Parallel Alignment ID is blank."

            Dim AlignOffset As Object = txtParallelAlignOffset.Text
            ' The blank test comes first, so IsNumeric is never reached for an empty offset. If
            ' both fields fail, this message replaces the ID message.
            If AlignOffset = "" Then ErrMsg = "The Parallel Alignment Offset Distance is blank." Else If Not IsNumeric(AlignOffset) Then ErrMsg = "The Parallel Alignment Offset Distance is not valid."

            ' ErrMsg stays Nothing when both fields pass, and in VB Nothing compares equal to "",
            ' so no message is shown in that case.
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "Bridge Tools", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        End If

        'Get the coords of all station offset points
        LOPtsArray = GetOffsetPointsCoords(ErrStruc)

        'If Sta & Offsets are not valid then
        If ErrStruc.HasError Then
            'Check if one of the station offset values are not on the alignment
            If ErrStruc.StaNotOnAlign Then
                ErrMsg = "Station not located on Alignment."
            ElseIf ErrStruc.ProjectPtNotOnAlign Then
                ErrMsg = "Offset Point not located on Alignment."
            ElseIf ErrStruc.TangentLthViolation Then
                ErrMsg = "Tangent Length Violation."
            End If
            MessageBox.Show(ErrMsg, "Bridge Tools", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Call ClearOutputResults()
        ' Every validation exit happens above this line, so the end of this method is the only
        ' place that turns screen updating back on.
        ProgramDeclarations.XL.Application.ScreenUpdating = False

        ' The number of output rows is the number of computed points, which can differ from the
        ' station row count used above.
        NumStas = LOPtsArray.Count
        rngOut = Tab.Main.Range(RangeNames.Main.AnchorCell_Output)

        For i = 1 To NumStas
            ' Item(i, col) is 1-based relative to the anchor cell, while LOPtsArray is zero-based,
            ' hence i - 1.
            rngOut.Item(i, OutputRangeColIDs.NumStations).value = i
            rngOut.Item(i, OutputRangeColIDs.StationID).value = LOPtsArray(i - 1).StationID
            rngOut.Item(i, OutputRangeColIDs.Station).value = LOPtsArray(i - 1).Station
            rngOut.Item(i, OutputRangeColIDs.OffsetPtID).value = LOPtsArray(i - 1).OffsetPtID
            rngOut.Item(i, OutputRangeColIDs.Offset).value = LOPtsArray(i - 1).OffsetDist
            rngOut.Item(i, OutputRangeColIDs.Skew).value = LOPtsArray(i - 1).Skew
            rngOut.Item(i, OutputRangeColIDs.OffsetPtX).value = LOPtsArray(i - 1).OffsetPtX
            rngOut.Item(i, OutputRangeColIDs.OffsetPtY).value = LOPtsArray(i - 1).OffsetPtY
            rngOut.Item(i, OutputRangeColIDs.OffsetSta).value = LOPtsArray(i - 1).AlignStation
            rngOut.Item(i, OutputRangeColIDs.AlignOffsetPtX).value = LOPtsArray(i - 1).AlignPtX
            rngOut.Item(i, OutputRangeColIDs.AlignOffsetPtY).value = LOPtsArray(i - 1).AlignPtY
        Next

        ' The results section copies the parallel alignment ID and offset from the worksheet
        ' ranges, not from the text boxes checked above.
        Dim PAlignID As Object = Tab.Main.Range(RangeNames.Main.ParallelAlignID).Value
        Dim PAlignOff As Object = Tab.Main.Range(RangeNames.Main.ParallelAlignOffset).Value

        Tab.Main.Range(RangeNames.Main.Results_AlignName).Value = txtAlignmentName.Text 'Results Section

        Tab.Main.Range(RangeNames.Main.Results_ParallelAlignID).Value = PAlignID
        Tab.Main.Range(RangeNames.Main.Results_ParallelAlignOffset).Value = PAlignOff

        'Final cell formatting
        rngAll = Tab.Main.Range(RangeNames.Main.AnchorCell_Output)
        rngOut = rngAll.Resize(NumStas, NumColsInRange.Output)
        rngOut.Interior.ColorIndex = 0

        ' Each of the 11 output columns gets its own thin border and a format chosen by its
        ' position.
        For ColIdx As Integer = 1 To 11
            rngLoop = rngOut.Columns(ColIdx)
            rngLoop.BorderAround(Excel.XlLineStyle.xlContinuous, Excel.XlBorderWeight.xlThin, Excel.XlColorIndex.xlColorIndexAutomatic)

            Select Case ColIdx
                Case 1, 2, 4
                    rngLoop.HorizontalAlignment = Excel.Constants.xlCenter
                Case 3, 9
                    ' Station format: 1234.56 displays as 12+34.56.
                    rngLoop.NumberFormat = "00+00.00"
                Case 5, 6
                    rngLoop.NumberFormat = "0.0000"
                Case 7, 8, 10, 11
                    rngLoop.NumberFormat = "0.000"
            End Select
        Next

        ProgramDeclarations.XL.ScreenUpdating = True
        ' Printing is enabled only after a complete, validated output run.
        btnPrintOutput.Enabled = True
    End Sub

#End Region

End Class
