Imports ElneRex
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>Bar Quantities Table and Slab Standards - Rebar Quantities, run from the ribbon.</summary>
Public Class BarQuantitiesTests
    ' ----- Bar Quantities Table -----

    Private Shared Function OpenBarList(ByRef host As ExcelHost.ExcelHost) As Excel.Worksheet
        host = TestHost.StartAddIn()
        Return TestHost.OpenCopy(host, "BarQuantitiesTable.xlsx").ActiveSheet
    End Function

    Private Shared Function Row(ws As Excel.Worksheet, r As Integer) As Object()
        Return Enumerable.Range(4, 4).Select(Function(c) ws.Cells(r, c).Value).ToArray()
    End Function

    <Fact>
    Public Sub UpdateQuantitiesWritesMarksCountsLengthsWeightsAndSubtotal()
        Dim host As ExcelHost.ExcelHost = Nothing
        Dim ws = OpenBarList(host)
        Assert.True(Globals.Ribbons.Ribbon1.grpBarQuantitiesTable.Visible)
        ws.Range("J6").Value = "e"
        Globals.Ribbons.Ribbon1.btnBarListTable_Update.PerformClick()
        ' Straight 30.5; L 25.25 + 2.25; U 2.5 + 3 + 2.5; Hairpin 2 x 4 + 1.5; Closed Stirrup 2 x 1.5 + 2 x 2 +
        ' 0.5 + 0.75; weight = whole part of bars x length x lb/ft, plus one.
        ' A mark that reads as a number (5e1 = 50) stays text.
        Assert.Equal(New Object() {"5e1", 24.0, "30'-6""", 764.0}, Row(ws, 6))
        Assert.Equal(New Object() {"6b1", 20.0, "27'-6""", 827.0}, Row(ws, 7))
        Assert.Equal(New Object() {"4c1", 40.0, "8'-0""", 214.0}, Row(ws, 8))
        Assert.Equal(New Object() {"5d1", 12.0, "9'-6""", 119.0}, Row(ws, 9))
        Assert.Equal(New Object() {"4s1", 30.0, "8'-3""", 166.0}, Row(ws, 10))
        Assert.Equal(2090.0, ws.Range("AnchorCell_SubTotal").Value)
        ' A length typed as feet and inches stops the update, and the user is told.
        ws.Range("O6").Value = "30'-6"""
        Using driver As New FormDriver
            Globals.Ribbons.Ribbon1.btnBarListTable_Update.PerformClick()
            Assert.Contains("30'-6", driver.Messages.Single())
        End Using
    End Sub

    <Fact>
    Public Sub BarBendDetailsOpensTheBarBendsForm()
        Dim host As ExcelHost.ExcelHost = Nothing
        OpenBarList(host)
        Globals.Ribbons.Ribbon1.btnBarListTable_BarBends.PerformClick()
        Dim f = Application.OpenForms.OfType(Of frmBarBends)().Single(Function(x) x.Visible)
        f.Close()
        Assert.False(f.Visible)
        Assert.False(f.IsDisposed)
    End Sub

    <Fact>
    Public Sub EditNumRowsGrowsAndShrinksBothTables()
        Dim host As ExcelHost.ExcelHost = Nothing
        Dim ws = OpenBarList(host)
        Dim rib = Globals.Ribbons.Ribbon1
        rib.btnBarListTable_Update.PerformClick()
        host.App.InputBoxHandler = Function(p, t, d) "13"
        rib.btnBarList_EditNumRows.PerformClick()
        Assert.Equal("$G$19", ws.Range("AnchorCell_SubTotal").Address())
        Assert.Equal("Closed Stirrup", ws.Range("L10").Value)
        ' Shrinking to 3 rows asks first, deletes the other rows of both tables and sums what is left.
        host.App.InputBoxHandler = Function(p, t, d) "3"
        Using driver As New FormDriver
            driver.AnswerMessage("OK")
            rib.btnBarList_EditNumRows.PerformClick()
            Assert.Equal(0, driver.Pending)
        End Using
        Assert.Equal("$G$9", ws.Range("AnchorCell_SubTotal").Address())
        Assert.Equal(764.0 + 827.0 + 214.0, ws.Range("G9").Value)
        Assert.Null(ws.Range("I9").Value)
        ' Down to one row, whose single weight cell is the subtotal.
        host.App.InputBoxHandler = Function(p, t, d) "1"
        Using driver As New FormDriver
            driver.AnswerMessage("OK")
            rib.btnBarList_EditNumRows.PerformClick()
            Assert.Single(driver.Messages)
        End Using
        Assert.Equal(764.0, ws.Range("G7").Value)
    End Sub

    <Fact>
    Public Sub CopyRenameAndDeleteWorksheetOnTheProtectedWorkbook()
        Dim host As ExcelHost.ExcelHost = Nothing
        Dim ws = OpenBarList(host)
        Dim wb = ws.Parent, rib = Globals.Ribbons.Ribbon1
        Assert.True(wb.ProtectStructure)
        rib.btnBarList_CopyWorksheet.PerformClick()
        Dim copy As Excel.Worksheet = host.App.ActiveSheet
        Assert.Equal(3, wb.Worksheets.Count)
        Assert.StartsWith("tabBarList", copy.CodeName)
        Assert.Equal(Drawing.ColorTranslator.ToOle(Drawing.Color.OrangeRed), CInt(copy.Tab.Color))
        Assert.True(wb.ProtectStructure)

        Using driver As New FormDriver
            host.App.InputBoxHandler = Function(p, t, d) "Bar Shapes"
            rib.btnBarList_RenameWorksheet.PerformClick()
            host.App.InputBoxHandler = Function(p, t, d) "Bar List 02"
            rib.btnBarList_RenameWorksheet.PerformClick()
            Assert.Equal("Bar List 02", copy.Name)
            driver.AnswerMessage("OK")
            rib.btnBarList_DeleteWorksheet.PerformClick()
            Assert.Equal(2, wb.Worksheets.Count)
            ' The first bar list is never deleted.
            ws.Activate()
            rib.btnBarList_DeleteWorksheet.PerformClick()
            Assert.Equal(2, wb.Worksheets.Count)
            Assert.Contains("already exists", driver.Messages(0))
            Assert.Contains("can not be deleted", driver.Messages(2))
        End Using
        Assert.True(wb.ProtectStructure)
    End Sub

    <Fact>
    Public Sub ChoosingAShapeWritesItsNumberOfDimensions()
        Dim host As ExcelHost.ExcelHost = Nothing
        Dim ws = OpenBarList(host)
        ws.Range("L11").Value = "Open Stirrup"
        Assert.Equal(4.0, ws.Range("M11").Value)
        ws.Range("L11").Value = "Lifting Hoop"
        Assert.Equal(3.0, ws.Range("M11").Value)
        ' Not a drawing on the Bar Shapes sheet, or a row without a location: nothing written.
        ws.Range("L11").Value = "Circle"
        ws.Range("L12").Value = "Straight"
        Assert.Equal(3.0, ws.Range("M11").Value)
        Assert.Null(ws.Range("M12").Value)
    End Sub

    ' ----- Slab Standards - Rebar Quantities -----

    Private Shared Function OpenQuantities(ByRef host As ExcelHost.ExcelHost) As Excel.Workbook
        host = TestHost.StartAddIn()
        Return TestHost.OpenCopy(host, "CCSBarQuantities.xlsx")
    End Function

    ''' <summary>Skew 0 count, length, weight of a bridge sheet's row, with its mark.</summary>
    Private Shared Function Bar(ws As Excel.Worksheet, r As Integer, Optional skew As Integer = 0) As Object()
        Return {ws.Cells(r, 4).Value, ws.Cells(r, 5 + skew \ 5).Value, ws.Cells(r, 6 + skew \ 5).Value, ws.Cells(r, 7 + skew \ 5).Value}
    End Function

    <Fact>
    Public Sub UpdateQuantitiesMenuIsEnabledOnBridgeLengthSheetsOnly()
        Dim host As ExcelHost.ExcelHost = Nothing
        Dim wb = OpenQuantities(host)
        Dim rib = Globals.Ribbons.Ribbon1
        Assert.True(rib.grpSlabStds_Quantities.Visible)
        wb.Worksheets("Bar Sizes").Activate()
        Assert.False(rib.mnuCCStds_UpdateQuantities.Enabled)
        wb.Worksheets("Bridge Lth 110").Activate()
        Assert.True(rib.mnuCCStds_UpdateQuantities.Enabled)
    End Sub

    <Fact>
    Public Sub CurrentBridgeTakesDimensionsAndSizesFromTheOpenStripWorkbooks()
        Dim host As ExcelHost.ExcelHost = Nothing
        Dim wb = OpenQuantities(host)
        ' The strip workbooks fill their summaries when the Summary sheet is shown.
        For Each name In {"CCS_Interior.xlsx", "CCS_Edge.xlsx"}
            Dim strip = TestHost.OpenCopy(host, name)
            strip.Worksheets("Summary").Activate()
        Next
        Dim ws As Excel.Worksheet = wb.Worksheets("Bridge Lth 90")
        ws.Activate()
        ' d2 made a closed stirrup with legs 2, 1.5, 2 and 0.96 ft.
        ws.Range("U30").Value = "Closed Stirrup / Type 7"
        ws.Range("AA30").Value = 0.96
        Globals.Ribbons.Ribbon1.btnCCStds_UpdateCurrentBridge.PerformClick()

        ' The 90' columns of the strip summaries are copied: interior Bot ES A "21.02 (21'-1)", edge Bot ES E
        ' "23.59 (23'-8)" with epoxy bars (the edge strip has no Bot ES D up to 110, so this bridge has no a10).
        Dim dims = wb.Worksheets("Bar Dimensions")
        Assert.Equal("21.02 (21'-1)", dims.Range("E5").Value)
        Assert.Equal("23.59 (23'-8)", dims.Range("E24").Value)
        ' a1 = Bot ES A up to the next inch + 3 in: 21.0833 + 0.25 = 21'-4"; its size is the interior #9 copied
        ' first: 26 x 21.3333 x 3.400 = 1885.9 -> 1886.
        Assert.Equal(New Object() {"9a1", 26.0, "21'-4""", 1886.0}, Bar(ws, 6))
        ' a8 = Bot ES E (edge) the same way, size the edge #6: 23.6667 + 0.25 = 23'-11"; 27 x 23.9167 x 1.502 = 969.9 -> 970.
        Assert.Equal(New Object() {"6a8", 27.0, "23'-11""", 970.0}, Bar(ws, 13))
        ' b1 is L shaped: Top Abut. A "3.06 (3'-1)" #6 -> 3.0833 + 0.25 + 2.25 = 5'-7"; 23 x 5.5833 x 1.502 -> 193.
        Assert.Equal(New Object() {"6b1", 23.0, "5'-7""", 193.0}, Bar(ws, 15))
        ' Transverse bars keep their own legs per skew; a "-" count prints "-".
        Assert.Equal(New Object() {"5c1", 83.0, "61'-1""", 5288.0}, Bar(ws, 27, 45))
        Assert.Equal(New Object() {"5c2", "-", "-", "-"}, Bar(ws, 28, 45))
        ' A closed stirrup has four legs, 1 and 2 twice: 2 x 2 + 2 x 1.5 + 2 + 0.96 = 9.96 ft, whose 11.52 in round up
        ' to 12 and carry to 10'-0"; 6 x 10 x 0.668 = 40.1 -> 41.
        Assert.Equal(New Object() {"4d2", 6.0, "10'-0""", 41.0}, Bar(ws, 30))
        ' The copied sizes (interior Bot ES A #9, edge top end span #5 at 90') are the a / b sizes used above.
        Assert.Equal(9.0, wb.Worksheets("Bar Sizes").Range("C7").Value)
        Assert.Equal(5.0, wb.Worksheets("Bar Sizes").Range("J19").Value)

        ' One group of pictures, one per bar, from the bar shape images in the temp folder.
        Dim pics = ws.Shapes.Item(1).GroupItems
        Assert.Equal(1, ws.Shapes.Count)
        Assert.Equal(25, pics.Count)
        Assert.EndsWith("BarBend_L_Shape.bmp", pics.Item(10).SourceFile)
        Assert.EndsWith("BarBend_Closed_Stirrup.bmp", pics.Item(25).SourceFile)
    End Sub

    <Fact>
    Public Sub AllBridgesUpdatesEveryLengthWithTheProgressForm()
        Dim host As ExcelHost.ExcelHost = Nothing
        Dim wb = OpenQuantities(host)
        Dim progressShown = False
        AddHandler host.App.SheetChange, Sub(sh, t) progressShown = progressShown OrElse Application.OpenForms.OfType(Of frmProgressUpdate).Any()
        Globals.Ribbons.Ribbon1.btnCCStds_UpdateAllBridges.PerformClick()
        Assert.True(progressShown)
        Assert.False(Application.OpenForms.OfType(Of frmProgressUpdate).Any())
        ' a1 = Bot ES A + 3 in, from the workbook's own dimensions: 15.75 at 70 ft, 34.13 -> 34'-2 at 150 ft.
        Assert.Equal(New Object() {"6a1", 26.0, "16'-0""", 625.0}, Bar(wb.Worksheets("Bridge Lth 70"), 6))
        Assert.Equal(New Object() {"7a1", 26.0, "34'-5""", 1830.0}, Bar(wb.Worksheets("Bridge Lth 150"), 6))
        For Each L In {70, 80, 90, 100, 110, 120, 130, 140, 150}
            Dim ws As Excel.Worksheet = wb.Worksheets("Bridge Lth " & L)
            Assert.NotNull(ws.Range("G6").Value)
            Assert.Equal(Microsoft.Office.Core.MsoShapeType.msoGroup, ws.Shapes.Item(1).Type)
        Next
        ' A shape typed without its type fails on the first length: both updates say so and the progress form closes.
        wb.Worksheets("Bridge Lth 70").Range("U6").Value = "Straight"
        Using driver As New FormDriver
            Globals.Ribbons.Ribbon1.btnCCStds_UpdateAllBridges.PerformClick()
            Assert.Equal(2, driver.Messages.Count)
        End Using
        Assert.False(Application.OpenForms.OfType(Of frmProgressUpdate).Any())
    End Sub

    <Fact>
    Public Sub BentBarDetailsOpensTheBarBendsForm()
        Dim host As ExcelHost.ExcelHost = Nothing
        OpenQuantities(host)
        Globals.Ribbons.Ribbon1.btnCCStds_ShowBarBends.PerformClick()
        Dim f = Application.OpenForms.OfType(Of frmBarBends)().Single(Function(x) x.Visible)
        f.Hide()
    End Sub
End Class
