' Adds a beam line to the offset-sorted table on the beam line input sheet and refreshes the
' pane's beam line list. UpdateBeamLines finds the row where the new offset fits the order, shifts
' only the table's cells down to open that row, then writes and formats the line's values. It then
' renumbers the rows and reloads cboBeamLine before calling cboBeamLine_Changed. Column positions
' come from clsColID_BeamLines and are measured from the cell named AnchorCell, whose row holds
' the first table line.
Option Explicit On
Option Infer Off
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

Partial Public Class HaunchElevsTaskPane
    Inherits System.Windows.Forms.UserControl


#Region "Beam Line Tab"
    ''' <summary>
    ''' Places the new line by comparing Offset against the existing offsets numerically, so the
    ''' caller must pass a value that compares with the sheet's offset cells.
    ''' </summary>
    Public Sub UpdateBeamLines(NewLineID As Object, Offset As Object, CrossSlope As Object, ElevLineType As clsElevLineType, PGL_Location As clsPGLLocation, AuxPGL_Offset As Object, AuxPGL_ElevDiff As Object, PGL_Offset As Object, ElevAdjust As Object, HasAuxPGL As Boolean)
        Dim NumCols = clsColID_BeamLines.NumCols
        Dim ColID As New clsColID_BeamLines
        Dim HighlightColor As New clsHighlightColorEnum
        Dim InsertBeforeRow As Integer
        Dim LastElevLine As Integer
        Dim ThisRow As Integer
        Dim InsertAfter

        ' This count is read before the insert, so the renumbering loop below runs one past it to
        ' cover the new row.
        Dim NumUsedBeamLines As Integer = GetNumBeamLines()

        Dim Ws As Worksheet
        Ws = Tab.Input_BeamLine

        Dim AnchorCell As Excel.Range
        AnchorCell = Ws.Range("AnchorCell")

        Dim FirstCol As Integer

        'insert row
        'determine where to insert the row
        FirstCol = AnchorCell.Offset(0, 2).Column
        ThisRow = AnchorCell.Row
        ' End(xlUp) from the sheet's last row gives the bottom filled cell in the column two right
        ' of the anchor, or row 1 when that column holds nothing.
        LastElevLine = Ws.Cells(Ws.Rows.Count, FirstCol).End(XlDirection.xlUp).Row
        'get starting column of the table
        FirstCol = AnchorCell.Offset(0, 1).Column + ColID.BeamOffsetDist

        If LastElevLine = 1 Then 'If only one line, there must be no beam lines, insert at second row no matter what location of the new line is
            InsertBeforeRow = 2
        ElseIf ThisRow = LastElevLine Then 'If only one line is present, determine if insertion should be before or after
            ' With one existing line, an equal offset goes before it.
            If Offset <= Ws.Cells(ThisRow, FirstCol).Value Then
                InsertBeforeRow = ThisRow
            ElseIf Offset > Ws.Cells(ThisRow, FirstCol).Value Then
                InsertBeforeRow = ThisRow + 1
            End If
        Else 'If multiple lines are present
            ' Example: offsets 0, 10, 20 in rows 5 to 7 and a new offset of 12 fail at row 5, then
            ' match 10 <= 12 < 20 at row 6, giving InsertBeforeRow = 7.
            For i As Integer = ThisRow To LastElevLine 'Loop through each row
                If i = ThisRow And Offset < Ws.Cells(ThisRow, FirstCol).value Then 'If value is above all lines, set row as line row
                    InsertBeforeRow = ThisRow
                    Exit For
                ElseIf i = LastElevLine And Offset >= Ws.Cells(LastElevLine, FirstCol).value Then 'if value is below all lines, set row as line row
                    InsertBeforeRow = LastElevLine + 1
                    Exit For
                Else 'if value is inbetween table lines, compare sequential lines
                    Dim BeamOffset As Double = Ws.Cells(i, FirstCol).value 'Offset of loop beamline being checked in table
                    Dim nextBeamOffset As Double = Ws.Cells(i + 1, FirstCol).value 'Offset of next sequential beam line
                    ' The lower bound is inclusive, so an equal offset lands after the matching
                    ' line.
                    If Offset >= BeamOffset And Offset < nextBeamOffset Then
                        InsertBeforeRow = i + 1
                        Exit For
                    End If
                End If
            Next
        End If

        ' The row just above the new one; it is stored as the line number and handed to
        ' cboBeamLine_Changed.
        InsertAfter = InsertBeforeRow - 1

        FirstCol = AnchorCell.Offset(0, 2).Column

        Dim insertRange As Excel.Range
        Dim copyRange As Excel.Range
        Dim formatRange As Excel.Range
        insertRange = Ws.Cells(InsertBeforeRow, FirstCol)
        copyRange = Ws.Cells(InsertBeforeRow, FirstCol).Offset(0, NumCols)
        ' Only the NumCols + 1 cells from two right of the anchor move down, so cells outside the
        ' table keep their rows.
        Ws.Range(insertRange, copyRange).Insert(Shift:=XlDirection.xlDown)

        'populate values and format new row
        FirstCol = AnchorCell.Offset(0, 1).Column
        With Ws
            ' Offset is zero-based from one right of the anchor, so each ColID value counts
            ' columns from there.
            .Cells(InsertBeforeRow, FirstCol).Offset(0, ColID.ElevLineNum).value = InsertAfter
            .Cells(InsertBeforeRow, FirstCol).Offset(0, ColID.ElevLineID).value = NewLineID
            .Cells(InsertBeforeRow, FirstCol).Offset(0, ColID.BeamOffsetDist).value = Offset
            .Cells(InsertBeforeRow, FirstCol).Offset(0, ColID.CrossSlope).value = CrossSlope
            .Cells(InsertBeforeRow, FirstCol).Offset(0, ColID.ElevLine).value = ElevLineType.Type
            .Cells(InsertBeforeRow, FirstCol).Offset(0, ColID.PGL_Location).value = PGL_Location.Location
            .Cells(InsertBeforeRow, FirstCol).Offset(0, ColID.AuxPGL_Offset).value = AuxPGL_Offset
            .Cells(InsertBeforeRow, FirstCol).Offset(0, ColID.AuxPGL_ElevDiff).value = AuxPGL_ElevDiff
            .Cells(InsertBeforeRow, FirstCol).Offset(0, ColID.PGL_Offset).value = PGL_Offset
            .Cells(InsertBeforeRow, FirstCol).Offset(0, ColID.ElevAdjust).Value = ElevAdjust
            .Cells(InsertBeforeRow, FirstCol).Offset(0, ColID.HasAuxPGL).value = HasAuxPGL
        End With

        FirstCol = AnchorCell.Offset(0, 2).Column
        insertRange = Ws.Cells(InsertBeforeRow, FirstCol)
        copyRange = Ws.Cells(InsertBeforeRow, FirstCol).Offset(0, NumCols)
        formatRange = Ws.Range(insertRange, copyRange)
        With formatRange
            ' Inserted cells take the formatting of the row above, so fill and font colour are
            ' reset rather than carried over.
            .Interior.ColorIndex = XlColorIndex.xlColorIndexNone
            .Font.ColorIndex = XlColorIndex.xlColorIndexAutomatic
            ' Item is one-based from two right of the anchor, which puts Item(1, n) in the same
            ' column that Offset(0, n) reached above.
            .Item(1, ColID.ElevLineNum).HorizontalAlignment = Constants.xlCenter
            .Item(1, ColID.ElevLineID).HorizontalAlignment = Constants.xlRight
            .Item(1, ColID.BeamOffsetDist).HorizontalAlignment = Constants.xlRight
            .Item(1, ColID.BeamOffsetDist).NumberFormat = "0.0000"

            .Item(1, ColID.CrossSlope).HorizontalAlignment = Constants.xlRight
            .Item(1, ColID.CrossSlope).NumberFormat = "0.0000"

            .Item(1, ColID.ElevLine).HorizontalAlignment = Constants.xlCenter
            .Item(1, ColID.ElevLine).NumberFormat = "0"

            .Item(1, ColID.PGL_Location).HorizontalAlignment = Constants.xlCenter
            .Item(1, ColID.PGL_Location).NumberFormat = "0"


            .Item(1, ColID.AuxPGL_Offset).HorizontalAlignment = Constants.xlRight
            .Item(1, ColID.AuxPGL_Offset).NumberFormat = "0.0000"

            .Item(1, ColID.AuxPGL_ElevDiff).HorizontalAlignment = Constants.xlRight
            .Item(1, ColID.AuxPGL_ElevDiff).NumberFormat = "0.0000"

            .Item(1, ColID.PGL_Offset).HorizontalAlignment = Constants.xlRight
            .Item(1, ColID.PGL_Offset).NumberFormat = "0.0000"

            .Item(1, ColID.ElevAdjust).HorizontalAlignment = Constants.xlRight
            .Item(1, ColID.ElevAdjust).NumberFormat = "0.0000"
        End With

        ' The list is rebuilt from the sheet so its order matches the newly sorted rows.
        cboBeamLine.Items.Clear()

        Dim lastBeamLine
        Dim RowNum As Integer
        RowNum = ThisRow
        If IsNothing(NumUsedBeamLines) Then
            NumUsedBeamLines = 0
        End If

        ' FirstCol is still two right of the anchor here, so numbers 1 to N + 1 go down that
        ' column from the anchor row and each list entry is read from the next column.
        For i As Integer = 1 To NumUsedBeamLines + 1
            Ws.Cells(RowNum, FirstCol).value = i
            lastBeamLine = Ws.Cells(RowNum, FirstCol + 1).Value
            cboBeamLine.Items.Add(lastBeamLine)

            RowNum = RowNum + 1
        Next

        ' Hands the row above the inserted one to the change handler.
        cboBeamLine_Changed(InsertAfter)
    End Sub
#End Region

End Class
