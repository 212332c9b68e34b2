Imports Microsoft.Office.Interop

Partial Public Class HaunchElevsTaskPane
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Shades a block (given by its address or as a range) in one of the styles of
    ''' clsHighlightColorEnum. StirrupText colours the text; every other style fills the cells.
    ''' </summary>
    Private Sub HighlightRange(Sheet As Excel.Worksheet, Target As Object, ColorCode As Integer)
        Dim Colors As New clsHighlightColorEnum
        Dim Rng As Excel.Range = If(TypeOf Target Is Excel.Range, Target, Sheet.Range(CStr(Target)))
        Select Case ColorCode
            Case Colors.Gray : Rng.Interior.Color = RGB(242, 242, 242)
            Case Colors.DarkerGray : Rng.Interior.Color = RGB(217, 217, 217)
            Case Colors.LightBlue : Rng.Interior.Color = RGB(221, 235, 247)
            Case Colors.UserInput : Rng.Interior.Color = RGB(255, 242, 204)
            Case Colors.StirrupLight : Rng.Interior.Color = RGB(252, 228, 214)
            Case Colors.StirrupDark : Rng.Interior.Color = RGB(248, 203, 173)
            Case Colors.StirrupText : Rng.Font.Color = RGB(197, 90, 17)
            Case Colors.CellError : Rng.Interior.Color = RGB(255, 199, 206)
        End Select
    End Sub

    ''' <summary>
    ''' Flags each clearance of the haunch table that is below its limit on the Haunches sheet
    ''' (FlangeClear_BOS, StirrupCLear_TOS, StirrupClear_BOS, written for the clearance criteria).
    ''' A clearance that meets its limit gets the table's alternate-row shading back.
    ''' </summary>
    Private Sub CheckAllowableClearances()
        Dim ColID As New clsColID_HaunchTable
        Dim Colors As New clsHighlightColorEnum
        Dim Table As Excel.Range = GetRange_HaunchTable()
        Dim Cols() As Integer = {ColID.Clear_FlangeBOS, ColID.Clear_StirrupTOS, ColID.Clear_StirrupBOS}
        Dim Limits() As Object = {Tab.Haunches.Range("FlangeClear_BOS").Value, Tab.Haunches.Range("StirrupCLear_TOS").Value,
                                  Tab.Haunches.Range("StirrupClear_BOS").Value}
        Dim Cell As Excel.Range

        For r As Integer = 1 To Table.Rows.Count
            For k As Integer = 0 To Cols.Length - 1
                Cell = Table.Item(r, Cols(k))
                If Not IsNumeric(Cell.Value) OrElse Cell.Value < Limits(k) Then
                    HighlightRange(Tab.Haunches, Cell, Colors.CellError)
                ElseIf r Mod 2 = 0 Then
                    HighlightRange(Tab.Haunches, Cell, Colors.Gray)
                Else
                    Cell.Interior.Pattern = Excel.Constants.xlNone
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Shows the computed columns of the haunch table (all but the x coordinate and the stirrup
    ''' extensions) with the number of decimals chosen in the pane.
    ''' </summary>
    Private Sub SetNumDecimals()
        Dim ColID As New clsColID_HaunchTable
        Dim NumDecimals As Integer = CInt(cboNumDecimals.Text)
        Dim Table As Excel.Range = GetRange_HaunchTable()

        Tab.Haunches.Range("NumDecimals").Value = NumDecimals
        For c As Integer = ColID.TopDeckElev To ColID.Clear_StirrupBOS
            If c <> ColID.StirrupExts Then Table.Columns(c).NumberFormat = "0." & New String("0"c, NumDecimals)
        Next
    End Sub

    ''' <summary>
    ''' Points the "Haunch Thickness" chart at the haunch column of the table, along the beam.
    ''' </summary>
    Private Sub UpdateChart()
        Dim ColID As New clsColID_HaunchTable
        Dim Table As Excel.Range = GetRange_HaunchTable()

        With Tab.Haunches.ChartObjects("Haunch Thickness").Chart
            .ChartTitle.Text = Tab.Haunches.Range("Header2").Value & " - Haunch Thickness"
            With .SeriesCollection(1)
                .Name = "Haunch Thickness"
                .XValues = Table.Columns(ColID.xCoord)
                .Values = Table.Columns(ColID.Haunch)
            End With
        End With
    End Sub

    ''' <summary>
    ''' Removes the previous top-of-slab, beam-line haunch and beam seat tables (values, fills,
    ''' borders and merges) from the ElevTables sheet.
    ''' </summary>
    Private Sub ClearExistingTables()
        ClearRange(Tab.ElevTables.UsedRange)
    End Sub

    ''' <summary>
    ''' The top-of-slab table stays at AnchorCell_TOS. The beam-line haunch table (beam lines only)
    ''' goes below it and the beam seat table below that, each with its three header rows above its
    ''' anchor and one blank row between tables.
    ''' </summary>
    Private Sub SetElevTablesAnchorCellLocations()
        Dim ColID As New clsColID_BeamLines
        Dim NumLines As Integer = cboBeamLine.Items.Count
        Dim NumBeamLines As Integer
        Dim Lines As Excel.Range = GetRange(Tab.Input_BeamLine.Range("AnchorCell").Offset(0, 2), NumLines, clsColID_BeamLines.NumCols)

        For i As Integer = 1 To NumLines
            If Lines.Item(i, ColID.ElevLine).Value = clsElevLineType.ElevLineType.BeamLine Then NumBeamLines += 1
        Next

        With Tab.ElevTables
            .Names.Add("AnchorCell_BLH", .Range("AnchorCell_TOS").Offset(NumLines + 4, 0))
            .Names.Add("AnchorCell_SeatElev", .Range("AnchorCell_BLH").Offset(NumBeamLines + 4, 0))
        End With
    End Sub

End Class
