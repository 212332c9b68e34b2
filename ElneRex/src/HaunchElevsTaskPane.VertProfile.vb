' Responds to edits and sheet switches in a HaunchElevs workbook. When the NumVPIs cell changes,
' SheetChanged_VertProfile validates the count and shows or hides the DeckCrossSection, ElevTables
' and Haunches sheets. On a valid count it saves the values in the table beside AnchorCell, clears
' the old table with ClearRange and rebuilds it to NumVPIs rows with formats, borders and a
' numbered first column. Edits anywhere else in the three data columns re-flag each cell as input
' or error instead. SheetActivate matches the newly active sheet to one of the three Tab sheets,
' sets the task pane's panels, width and ribbon buttons, and hands off to that sheet's own
' activate routine.
Option Strict Off
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Tools.Excel
Imports Microsoft.Office.Tools.Ribbon

Partial Public Class HaunchElevsTaskPane
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The sheet must define the names AnchorCell and NumVPIs, because both lookups run before the
    ''' Try. If the edit touches NumVPIs, the table is rebuilt; otherwise only the cells of the
    ''' existing data block are re-checked.
    ''' </summary>
    Private Sub SheetChanged_VertProfile(ByVal Sheet As Object, ByVal Target As Excel.Range)

        Dim AnchorCell As Excel.Range = Sheet.Range("AnchorCell")
        Dim Rng_NumVPIs As Excel.Range
        Dim Rng_NumVPisBlind As Excel.Range
        Dim Rng_Loop As Excel.Range
        Dim Rng_Table As Excel.Range
        Dim Rng_LeftColBlindArea As Excel.Range
        Dim Wrksht As Excel.Worksheet = Sheet

        Dim HighlightEnum As New clsHighlightColorEnum
        Dim HighlightEnumGrey As New clsHighlightColorEnum
        Dim Valid As Boolean = True

        Dim TableArr As Object(,)
        Dim NumVPIs As Integer
        Dim ExtendTerminateTopRow As Integer
        Dim ExtendTerminateBottomRow As Integer
        Dim ExtendTerminateRightCol As Integer
        Dim ExtendTerminateCol As Integer
        Dim ArrayR As Integer
        Dim ArrayC As Integer
        Dim BuildColCount As Integer
        Dim VPINum As Integer
        Dim VPITableCount As Integer
        Dim Msg As String
        Dim TitleBar As String = "Sample Agency Bridge Tools"
        Dim LastHaunchElevRow As Integer
        Dim DataRowCount As Integer

        ' Intersect returns Nothing when the edited cells miss the NumVPIs cell, and that selects
        ' the Else branch below.
        Rng_NumVPisBlind = XL.Intersect(Target, Wrksht.Range("NumVPIs"))

        XL.ScreenUpdating = False
        ' Events stay off while this handler writes to cells, so its own writes do not re-enter
        ' it; the Finally block turns them back on.
        XL.EnableEvents = False
        Try

        'Determine the last row of the Study Area Table Elevations
        Dim LastRow As Integer = Wrksht.Cells(Wrksht.Rows.Count, AnchorCell.Column).End(XlDirection.xlUp).Row

        Dim ProcessRowsCount As Integer = 3

        ' Rows are counted from the last filled cell in the anchor column. For example, an anchor
        ' at row 10 with the last filled row at 14 gives DataRowCount 5.
        DataRowCount = (LastRow - AnchorCell.Row) + 1

        If Not Rng_NumVPisBlind Is Nothing Then

            ' VB's Or does not short-circuit, so both tests run; text such as "abc" fails
            ' IsNumeric and is flagged here.
            If Not IsNumeric(Rng_NumVPisBlind.Value) Or IsNothing(Rng_NumVPisBlind.Value) Then
                Msg = "The NumVPIs value is not valid."
                MessageBox.Show(Msg, TitleBar, MessageBoxButtons.OK, MessageBoxIcon.Error)
                HighlightRange(Wrksht, Rng_NumVPisBlind.Address, HighlightEnumGrey.CellError)
                Valid = False

            ElseIf IsNumeric(Rng_NumVPisBlind.Value) Then

                ' A fractional count that passes this check is rounded when it is assigned to the
                ' Integer NumVPIs under Option Strict Off, so 2.5 becomes 2.
                If Rng_NumVPisBlind.Value < 2 Then
                    Msg = "The number of VPIs can not be less than 2."
                    MessageBox.Show(Msg, TitleBar, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    HighlightRange(Wrksht, Rng_NumVPisBlind.Address, HighlightEnumGrey.CellError)
                    Valid = False
                End If

            End If

            ' An invalid count hides all three dependent sheets until a valid value is entered.
            If Valid = True Then
                Tab.DeckCrossSection.Visible = XlSheetVisibility.xlSheetVisible
                Tab.ElevTables.Visible = XlSheetVisibility.xlSheetVisible
                Tab.Haunches.Visible = XlSheetVisibility.xlSheetVisible
            Else
                Tab.DeckCrossSection.Visible = XlSheetVisibility.xlSheetHidden
                Tab.ElevTables.Visible = XlSheetVisibility.xlSheetHidden
                Tab.Haunches.Visible = XlSheetVisibility.xlSheetHidden
            End If

            If Valid = True Then

                HighlightRange(Wrksht, Rng_NumVPisBlind.Address, HighlightEnumGrey.UserInput)
                NumVPIs = Rng_NumVPisBlind.Value

                With AnchorCell
                    'Store the values already in the table
                    ExtendTerminateTopRow = .Row
                    ' The saved block covers DataRowCount rows by the three columns to the right
                    ' of the anchor (anchor+1 through anchor+3).
                    ExtendTerminateBottomRow = (ExtendTerminateTopRow - 1) + DataRowCount
                    ExtendTerminateRightCol = .Offset(0, 1).Column
                    ExtendTerminateCol = .Offset(0, 3).Column
                End With

                ' Value2 of a multi-cell range is a 1-based two-dimensional array, read here
                ' before the clear so the old entries can be written back. Five rows give
                ' TableArr(1..5, 1..3).
                TableArr = GetRange(Wrksht, ExtendTerminateTopRow, ExtendTerminateBottomRow, ExtendTerminateRightCol, ExtendTerminateCol).Value2

                With AnchorCell
                    'Determine if there is already a table and remove it
                    ExtendTerminateTopRow = .Row
                    ' The table to clear runs down to the first gap below the anchor and right to
                    ' the last filled header cell in the row above the anchor.
                    ExtendTerminateBottomRow = .End(XlDirection.xlDown).Row
                    ExtendTerminateRightCol = .Column
                    ExtendTerminateCol = .Offset(-1, 0).End(XlDirection.xlToRight).Column
                End With

                ' The range starts at the anchor column, so the clear also wipes the old
                ' numbering.
                Rng_Table = GetRange(Wrksht, ExtendTerminateTopRow, ExtendTerminateBottomRow, ExtendTerminateRightCol, ExtendTerminateCol)

                'Clear the table
                ClearRange(Rng_Table)

                HighlightRange(Wrksht, Rng_Table.Address, HighlightEnum.LightBlue)

                'Extend terminate range of the table to incorporate the number of VPIs
                ExtendTerminateBottomRow = (ExtendTerminateTopRow - 1) + NumVPIs
                ' The new block ends at anchor row + NumVPIs - 1; with the anchor at row 10 and
                ' NumVPIs 3, that is rows 10 through 12.
                ExtendTerminateRightCol = AnchorCell.Column + 1

                BuildColCount = 0
                For ArrayC = ExtendTerminateRightCol To ExtendTerminateCol
                    Rng_LeftColBlindArea = GetRange(Wrksht, ExtendTerminateTopRow, ExtendTerminateBottomRow, ArrayC, ArrayC)

                    With Rng_LeftColBlindArea
                        'highlight the input range
                        HighlightRange(Wrksht, Rng_LeftColBlindArea.Address, HighlightEnum.UserInput)

                        'Change the alignment to right
                        .HorizontalAlignment = Excel.Constants.xlRight

                        'Put a border around the cells in the table row(s)
                        .Borders(XlBordersIndex.xlEdgeLeft).LineStyle = XlLineStyle.xlContinuous
                        .Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
                        .Borders(XlBordersIndex.xlEdgeRight).LineStyle = XlLineStyle.xlContinuous

                        BuildColCount = BuildColCount + 1
                        ' The first data column takes the station format "#####+##.00". Every
                        ' later column takes three decimals.
                        If BuildColCount = 1 Then
                            .NumberFormat = "#####+##.00"
                        End If

                        If BuildColCount > 1 Then
                            .NumberFormat = "0.000"
                        End If
                    End With
                Next ArrayC

                BuildColCount = 0
                For ArrayC = ExtendTerminateRightCol To ExtendTerminateCol
                    BuildColCount = BuildColCount + 1
                    ArrayR = 0
                    For VPINum = ExtendTerminateTopRow To ExtendTerminateBottomRow
                        ArrayR = ArrayR + 1
                        ' Old values are restored row by row. With 5 old rows and NumVPIs 3, rows
                        ' 4 and 5 are not written back; with NumVPIs 7, rows 6 and 7 stay blank.
                        If ArrayR <= DataRowCount Then
                            Wrksht.Cells(VPINum, ArrayC).value = TableArr(ArrayR, BuildColCount)
                        End If

                        ' The bottom border is set cell by cell, so each row, not only the block's
                        ' lower edge, gets a line.
                        Wrksht.Cells(VPINum, ArrayC).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
                    Next VPINum
                Next ArrayC

                'Color the column that holds the number of VPIs for reference
                With AnchorCell
                    BuildColCount = .Column
                    ExtendTerminateTopRow = .Row

                    ExtendTerminateBottomRow = (ExtendTerminateTopRow - 1) + NumVPIs
                End With

                ' The anchor column gets the same height as the rebuilt table and is numbered 1
                ' through NumVPIs below.
                Rng_NumVPIs = GetRange(Wrksht, ExtendTerminateTopRow, ExtendTerminateBottomRow, BuildColCount, BuildColCount)

                With Rng_NumVPIs
                    'Style the VPI shot elevation table
                    HighlightRange(Wrksht, Rng_NumVPIs.Address, HighlightEnum.LightBlue)

                    .HorizontalAlignment = Excel.Constants.xlCenter
                    .BorderAround(XlLineStyle.xlContinuous, XlBorderWeight.xlThin, XlColorIndex.xlColorIndexAutomatic)
                    .Font.ColorIndex = Excel.Constants.xlAutomatic

                    'Change the border bar below the label on the left
                    For VPINum = ExtendTerminateTopRow To ExtendTerminateBottomRow
                        ' VPITableCount is a fresh local that starts at 0, so the first row gets
                        ' 1.
                        VPITableCount = VPITableCount + 1
                        Wrksht.Cells(VPINum, BuildColCount).value = VPITableCount
                        Wrksht.Cells(VPINum, BuildColCount).Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlContinuous
                    Next VPINum
                End With
            End If

            XL.ScreenUpdating = True
            XL.EnableEvents = True

        Else
            ' This block holds the data rows from the anchor row to the last filled anchor-column
            ' row, in exactly three columns starting one column right of the anchor.
            ExtendTerminateTopRow = AnchorCell.Row
            ExtendTerminateBottomRow = Wrksht.Cells(Wrksht.Rows.Count, AnchorCell.Column).End(XlDirection.xlUp).Row
            ExtendTerminateRightCol = AnchorCell.Offset(0, 1).Column
            ExtendTerminateCol = ExtendTerminateRightCol + 2

            Rng_Table = GetRange(Wrksht, ExtendTerminateTopRow, ExtendTerminateBottomRow, ExtendTerminateRightCol, ExtendTerminateCol)

            ' The variable is reused here to test whether the edit touched this data block; edits
            ' outside it change nothing.
            Rng_NumVPisBlind = XL.Intersect(Target, Rng_Table)
            If Not Rng_NumVPisBlind Is Nothing Then

                ' Every cell of the block is re-checked, not only the edited ones, so the flags
                ' stay correct after pastes or deletions.
                For LastHaunchElevRow = ExtendTerminateTopRow To ExtendTerminateBottomRow
                    For BuildColCount = ExtendTerminateRightCol To ExtendTerminateCol
                        Rng_Loop = Wrksht.Cells(LastHaunchElevRow, BuildColCount)

                        If BuildColCount = ExtendTerminateCol Then
                            ' The third column is emptied in the first and last rows. In rows 10
                            ' to 14, for example, rows 10 and 14 are cleared, and in rows 11 to 13
                            ' a blank or a number counts as input and text as an error.
                            If LastHaunchElevRow = ExtendTerminateTopRow Or LastHaunchElevRow = ExtendTerminateBottomRow Then
                                Rng_Loop.Value = Nothing
                            Else
                                If Rng_Loop.Value Is Nothing Then
                                    'highlight the input range
                                    HighlightRange(Wrksht, Rng_Loop.Address, HighlightEnumGrey.UserInput)
                                ElseIf Not IsNumeric(Rng_Loop.Value) Then
                                    HighlightRange(Wrksht, Rng_Loop.Address, HighlightEnumGrey.CellError)
                                Else
                                    HighlightRange(Wrksht, Rng_Loop.Address, HighlightEnumGrey.UserInput)
                                End If
                            End If
                        Else
                            ' The first two columns require a number in every row, so a blank cell
                            ' is flagged as an error too.
                            If Not IsNumeric(Rng_Loop.Value) Or IsNothing(Rng_Loop.Value) Then
                                HighlightRange(Wrksht, Rng_Loop.Address, HighlightEnumGrey.CellError)
                            Else
                                HighlightRange(Wrksht, Rng_Loop.Address, HighlightEnumGrey.UserInput)
                            End If
                        End If

                    Next BuildColCount
                Next LastHaunchElevRow

            End If

            XL.ScreenUpdating = True
            XL.EnableEvents = True

        End If
        Finally
            ' This runs whether or not an exception occurs, so screen updating and events are
            ' restored on every exit path.
            XL.ScreenUpdating = True
            XL.EnableEvents = True
        End Try

    End Sub


    ''' <summary>
    ''' Unmerging comes first so the later steps act on the individual cells. Number formats and
    ''' alignment are left as they are.
    ''' </summary>
    Public Sub ClearRange(ClearRange As Excel.Range)

        With ClearRange
            .MergeCells = False
            .Interior.Pattern = Excel.Constants.xlNone
            .Borders.LineStyle = Excel.Constants.xlNone
            .ClearContents()
            .Font.Bold = False
        End With

    End Sub

    Private Sub SheetActivate(ByVal WrkSht As Object)
        ' Until a HaunchElevs workbook has opened, Tab finds none of its sheets: nothing to do.
        If Tab.Haunches Is Nothing Then Exit Sub

        Dim BridgeToolsRibbon As BridgeToolsRibbon = Globals.Ribbons.Ribbon1
        Dim Pane As Microsoft.Office.Tools.CustomTaskPane = GetTaskPane("HaunchElevsTaskPane")


        ' Events are off while the panels and pane change, and they are turned back on after the
        ' Select.
        XL.EnableEvents = False

        ' The sheet's CodeName is compared rather than its tab name, so a tab the user renames
        ' still matches.
        Select Case WrkSht.CodeName

            ' The haunch sheet shows only the haunch controls panel, placed at left 12, top 10, in
            ' a pane 305 wide; the cross-section library button is disabled.
            Case Tab.Haunches.CodeName

                tabSpansAndBeams.Visible = False
                pnlElevLines.Visible = False
                pnlHaunchControls.Visible = True
                pnlHaunchControls.Top = 10
                pnlHaunchControls.Left = 12
                Pane.Visible = True
                Pane.Width = 305
                BridgeToolsRibbon.btnViewTaskPane_HaunchElevs.Enabled = True
                BridgeToolsRibbon.btnViewRefImage.Enabled = True
                BridgeToolsRibbon.btnRdwyCrossSectLibrary.Enabled = False

                SheetActivate_HaunchElevs(WrkSht)

            ' The deck cross-section sheet shows the spans-and-beams tab and the elevation-lines
            ' panel in a wider 414 pane, with all three ribbon buttons enabled.
            Case Tab.DeckCrossSection.CodeName

                tabSpansAndBeams.Visible = True
                pnlElevLines.Visible = True
                pnlHaunchControls.Visible = False
                Pane.Visible = True
                Pane.Width = 414
                BridgeToolsRibbon.btnViewTaskPane_HaunchElevs.Enabled = True
                BridgeToolsRibbon.btnViewRefImage.Enabled = True
                BridgeToolsRibbon.btnRdwyCrossSectLibrary.Enabled = True

                SheetActivate_ElevLines(WrkSht)

            ' The elevation tables sheet hides the pane and disables the buttons, but its own
            ' activate routine still runs.
            Case Tab.ElevTables.CodeName

                tabSpansAndBeams.Visible = False
                pnlElevLines.Visible = False
                pnlHaunchControls.Visible = False
                Pane.Visible = False
                BridgeToolsRibbon.btnViewTaskPane_HaunchElevs.Enabled = False
                BridgeToolsRibbon.btnViewRefImage.Enabled = False
                BridgeToolsRibbon.btnRdwyCrossSectLibrary.Enabled = False

                SheetActivate_ElevsTables(WrkSht)

            ' Any other sheet hides every panel and the pane and disables the buttons, with no
            ' activate routine called.
            Case Else

                tabSpansAndBeams.Visible = False
                pnlElevLines.Visible = False
                pnlHaunchControls.Visible = False
                Pane.Visible = False
                BridgeToolsRibbon.btnViewTaskPane_HaunchElevs.Enabled = False
                BridgeToolsRibbon.btnViewRefImage.Enabled = False
                BridgeToolsRibbon.btnRdwyCrossSectLibrary.Enabled = False

        End Select

        XL.EnableEvents = True

    End Sub

End Class
