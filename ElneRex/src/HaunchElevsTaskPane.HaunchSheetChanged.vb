' Reacts to an edit on the haunch worksheet by finding which named input ranges the changed cells
' fall in and copying valid entries into the selected span's row on the span input sheet.
' Non-numeric entries are highlighted as errors and hide the elevation tables sheet, and for
' haunch entries the haunch thickness chart as well; valid entries show them again. An edit in the
' stirrup extension column copies that whole column into the span's column on the stirrup input
' sheet. Screen updating and events are off while this runs, so the writes made here do not raise
' this handler again.
Option Explicit On

Imports Microsoft.Office.Interop
Partial Public Class HaunchElevsTaskPane
    Inherits System.Windows.Forms.UserControl

#Region " Member Declarations "

#End Region

    Private Sub SheetChanged_HaunchElevs(Sheet As Object, ByVal [Target] As Excel.Range)

        Dim TestRange As Excel.Range
        Dim FilteredRange As Excel.Range
        Dim ElevRange As Excel.Range
        Dim currRow As Integer, currCol As Integer, firstrow As Integer, lastrow As Integer, LastCol As Integer, FirstCol As Integer
        Dim BmLn As Object, SpnNo As Object, SpnText As Object
        Dim Color As New clsHighlightColorEnum
        Dim Col_SpanInput As New clsColID_SpanInput
        Dim Col_HaunchTable As New clsColID_HaunchTable
        Dim temp As Excel.Range

        BmLn = cboBeamLine_HaunchTab.Text

        SpnNo = cboSpanNum_HaunchTab.Text
        ' Exits before screen updating and events are turned off, so this path needs no restore.
        If SpnNo = Nothing Then Exit Sub

        XL.ScreenUpdating = False
        XL.EnableEvents = False
        Try

        SpnNo = CSng(SpnNo)
        SpnText = cboSpanNum_HaunchTab.Text

        ' Span rows start at AnchorCell with one row per span, and the block's columns start two
        ' to the right of the anchor. For example, with the anchor on row 5 and span 3 selected,
        ' rows 5 to 7 are taken, so row index 3 in FilteredRange is the selected span.
        With Tab.Input_Span
            firstrow = .Range("AnchorCell").Row
            lastrow = firstrow + SpnText - 1
            FirstCol = .Range("AnchorCell").Offset(0, 2).Column
            LastCol = FirstCol + clsColID_SpanInput.NumColumns - 1
        End With

        FilteredRange = IntrinsicFunctions.GetRange(Tab.Input_Span, firstrow, lastrow, FirstCol, LastCol)

        ' Intersect gives Nothing when the edit misses the named range. Each of the four blocks
        ' tests Target on its own, so an edit covering several ranges is handled by each block it
        ' touches.
        ElevRange = XL.Intersect(Target, Tab.Haunches.Range("Haunch_LftBrg"))
        currCol = Col_SpanInput.Haunch_LftBrg

        If ElevRange IsNot Nothing Then
            ' An entry that fails IsNumeric keeps the outputs hidden until a numeric value is
            ' entered.
            If Not IsNumeric(ElevRange.Value) Or IsNothing(ElevRange.Value) Then
                Call HighlightRange(Sheet, ElevRange.Address, Color.CellError)
                Tab.ElevTables.Visible = Excel.XlSheetVisibility.xlSheetHidden
                Tab.Haunches.ChartObjects("Haunch Thickness").Visible = False
            Else
                Call HighlightRange(Sheet, ElevRange.Address, Color.UserInput)
                ' The span-input column IDs index within FilteredRange, so they count from the
                ' column two right of the anchor, not from column A.
                FilteredRange.Item(SpnNo, currCol).value = ElevRange.Value
                Tab.ElevTables.Visible = Excel.XlSheetVisibility.xlSheetVisible
                Tab.Haunches.ChartObjects("Haunch Thickness").Visible = True
                If currCol = Col_SpanInput.Haunch_LftBrg Then
                    Call CheckAllowableClearances()
                End If
            End If
        End If

        ElevRange = XL.Intersect(Target, Tab.Haunches.Range("Haunch_RgtBrg"))
        currCol = Col_SpanInput.Haunch_RgtBrg
        If ElevRange IsNot Nothing Then
            If Not IsNumeric(ElevRange.Value) Or IsNothing(ElevRange.Value) Then
                Call HighlightRange(Sheet, ElevRange.Address, Color.CellError)
                Tab.ElevTables.Visible = Excel.XlSheetVisibility.xlSheetHidden
                Tab.Haunches.ChartObjects("Haunch Thickness").Visible = False
            Else
                Call HighlightRange(Sheet, ElevRange.Address, Color.UserInput)
                FilteredRange.Item(SpnNo, currCol) = ElevRange
                Tab.ElevTables.Visible = Excel.XlSheetVisibility.xlSheetVisible
                Tab.Haunches.ChartObjects("Haunch Thickness").Visible = True
                If currCol = Col_SpanInput.Haunch_RgtBrg Then
                    Call CheckAllowableClearances()
                End If
            End If
        End If

        ' The bearing height blocks follow the same pattern but leave the chart alone and skip the
        ' clearance check.
        ElevRange = XL.Intersect(Target, Tab.Haunches.Range("BrgHgt_Left"))
        currCol = Col_SpanInput.BrgHgt_Left
        If ElevRange IsNot Nothing Then
            If Not IsNumeric(ElevRange.Value) Or IsNothing(ElevRange.Value) Then
                Call HighlightRange(Sheet, ElevRange.Address, Color.CellError)
                Tab.ElevTables.Visible = Excel.XlSheetVisibility.xlSheetHidden
            Else
                Call HighlightRange(Sheet, ElevRange.Address, Color.UserInput)
                FilteredRange.Item(SpnNo, currCol) = ElevRange
                Tab.ElevTables.Visible = Excel.XlSheetVisibility.xlSheetVisible
            End If
        End If

        ElevRange = XL.Intersect(Target, Tab.Haunches.Range("BrgHgt_Right"))
        currCol = Col_SpanInput.BrgHgt_Right
        If ElevRange IsNot Nothing Then
            If Not IsNumeric(ElevRange.Value) Or IsNothing(ElevRange.Value) Then
                Call HighlightRange(Sheet, ElevRange.Address, Color.CellError)
                Tab.ElevTables.Visible = Excel.XlSheetVisibility.xlSheetHidden
            Else
                Call HighlightRange(Sheet, ElevRange.Address, Color.UserInput)
                FilteredRange.Item(SpnNo, currCol) = ElevRange
                Tab.ElevTables.Visible = Excel.XlSheetVisibility.xlSheetVisible
            End If
        End If

        ' The stirrup extension column runs from AnchorCell down to the last contiguous filled
        ' cell. StirrupExts is a 1-based offset from the anchor column, hence the minus one.
        firstrow = Tab.Haunches.Range("AnchorCell").Row
        lastrow = Tab.Haunches.Range("AnchorCell").End(Excel.XlDirection.xlDown).Row

        currCol = Tab.Haunches.Range("AnchorCell").Column + Col_HaunchTable.StirrupExts - 1
        With Tab.Haunches
            temp = .Range(.Cells(firstrow, currCol), .Cells(lastrow, currCol))
        End With

        TestRange = XL.Intersect(Target, temp)
        If TestRange IsNot Nothing Then
            With Tab.Input_Stirrups
                ' Each span has its own column on the stirrup sheet. Because currRow is increased
                ' before each write, row i of the haunch column lands on row i+2. For example,
                ' span 2 with i=1 writes cell (3,2).
                currCol = CInt(CSng(SpnNo))
                currRow = 2
                For i = 1 To temp.Rows.Count
                    currRow = currRow + 1
                    .Cells(currRow, currCol) = temp.Value2(i, 1)
                Next
                Call CheckAllowableClearances()
            End With
        End If

        Finally
            ' Runs even when an exception is thrown above, so Excel is not left with events and
            ' screen updating off.
            XL.ScreenUpdating = True
            XL.EnableEvents = True
        End Try

    End Sub

End Class
