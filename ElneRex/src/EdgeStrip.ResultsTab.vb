' Replaces the picture on the Results sheet: every existing shape is deleted, a layout shape
' chosen by the BridgeLth value is copied from BarLayouts, and it is pasted at a fixed spot. The
' sheet active beforehand is noted and reactivated afterward.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

Partial Public Class EdgeStrip
    Private Sub UpdateResultsTab()
        Dim wb As Excel.Workbook = XL.ActiveWorkbook
        Dim RA1 As Excel.Range = CType(Tab.Results, Excel.Worksheet).Range("A1")
        Dim BarLth As Double = CType(Tab.EdgeStrip, Excel.Worksheet).Range("BridgeLth").Value
        'remove all shapes 
        Dim aShape As Excel.Shape
        Dim tp As Double = 175
        Dim ShapeIndex As Integer
        Dim ShName As String
        Dim ActiveTab As String
        If Tab.Results.Shapes.Count = 1 Then Tab.Results.Shapes(1).Delete()
        ' Deleting from the highest index down keeps each remaining index valid as the count
        ' shrinks.
        ShapeIndex = Tab.Results.Shapes.Count

        While Tab.Results.Shapes.Count > 0
            Tab.Results.Shapes(ShapeIndex).Delete()
            ShapeIndex = ShapeIndex - 1
        End While

        ActiveTab = wb.ActiveSheet.Name
        ' For example, a length of 100 selects "Layout 90 to 110"; lengths outside these cases
        ' select no name.
        Select Case BarLth
            Case Is = 70
                ShName = "Layout 70"
            Case Is = 80
                ShName = "Layout 80"
            Case 90 To 110
                ShName = "Layout 90 to 110"
            Case 120 To 150
                ShName = "Layout 120 to 150"
        End Select

        aShape = Tab.BarLayouts.Shapes.Item(ShName)
        aShape.Copy()
        Tab.Results.Activate()
        With Tab.Results.Range("A1")
            RA1.Select()
            Tab.Results.Paste(RA1)
            aShape = Tab.Results.Shapes.Item(ShName)
            ' Places the pasted shape 175 points from the top and 35 from the left.
            aShape.Top = tp
            aShape.Left = 35
            tp = aShape.Top + aShape.Height + 20
            Tab.Results.Range("A1").Select()
        End With
        'deselect shapes and activate desired sheet
        wb.Sheets(ActiveTab).Activate()
    End Sub
End Class
