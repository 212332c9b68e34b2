' Rebuilds reinforcing-bar quantity tables on bridge-length worksheets in an Excel add-in and
' places bar-shape pictures beside them. Ribbon buttons update either the active bridge sheet or
' all nine sheets from 70 to 150 in steps of 10. Each update first copies bar sizes and summary
' dimensions from open companion workbooks. It then fills counts, sizes and leg lengths into the
' sheet, and computes a schedule mark, total length and quantity for every bar row under four skew
' angles. Workbook and sheet events toggle ribbon controls and write the embedded bar-shape
' bitmaps to the temp folder, where the picture step later loads them. All sheet access goes
' through named ranges, sheet code names and the shared XL application reference that the
' constructor sets.
Option Explicit On
Imports System.Drawing
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Tools.Ribbon
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' Bridge data is kept in worksheet ranges rather than fields. The constructor wires the event and
''' ribbon handlers, so nothing here runs until an instance exists.
''' </summary>
Class CCSBarQuantities

#Region "Private Members"

    ''' <summary>
    ''' Sheet locator whose properties search the active workbook by code name on every read, so
    ''' they follow whichever workbook is active at call time.
    ''' </summary>
    Private Tab As WorksheetCodeName
    Private IsFormVisible As Boolean
    ''' <summary>
    ''' One form instance kept for the life of this object; the show handler reuses it rather than
    ''' creating a new form per click.
    ''' </summary>
    Private frmBarBends As New frmBarBends

    ''' <summary>
    ''' Ribbon controls shared by every handler; visibility and enabled state are all set on this
    ''' one ribbon instance.
    ''' </summary>
    Private Ribbon As BridgeToolsRibbon = Globals.Ribbons.Ribbon1
#End Region

    ''' <summary>
    ''' Sets the shared Excel application reference first, because every handler and helper goes
    ''' through XL. It then subscribes to the add-in's workbook and sheet events and to three ribbon
    ''' buttons.
    ''' </summary>
    Public Sub New()
        ProgramDeclarations.XL = Globals.ThisAddIn.Application
        Tab = New WorksheetCodeName

        AddHandler Globals.ThisAddIn.SheetChanged, AddressOf Me.SheetChanged
        AddHandler Globals.ThisAddIn.WorkbookOpen, AddressOf Me.WorkbookOpen
        AddHandler Globals.ThisAddIn.SheetActiveate, AddressOf Me.SheetActivate
        AddHandler Globals.ThisAddIn.WorkbookActivate, AddressOf Me.WorkbookActivate
        AddHandler Ribbon.btnCCStds_ShowBarBends.Click, AddressOf Me.btnCCStds_ShowBarBends_Click
        AddHandler Ribbon.btnCCStds_UpdateCurrentBridge.Click, AddressOf Me.btnCCStds_UpdateCurrentBridge_Click
        AddHandler Ribbon.btnCCStds_UpdateAllBridges.Click, AddressOf Me.btnCCStds_UpdateAllBridges_Click
    End Sub

    Private Sub SheetChanged(ByVal Sheet As Object, ByVal Target As Excel.Range)

    End Sub

    ''' <summary>
    ''' The Quantities ribbon group is shown only when the custom WorkbookID property equals
    ''' CCSBarQuantities; any other value hides it.
    ''' </summary>
    Private Sub WorkbookOpen(ByVal ActiveWorkbook As Excel.Workbook)
        Dim IsTabVisible As Boolean
        Dim Info = New GetCustomDocumentProperties
        If Info.WorkbookID = "CCSBarQuantities" Then
            IsTabVisible = True
        End If

        If IsTabVisible = True Then
            Ribbon.grpSlabStds_Quantities.Visible = True
        Else
            Ribbon.grpSlabStds_Quantities.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Applies the same ribbon visibility rule as WorkbookOpen on every activation, then writes the
    ''' embedded bar-shape bitmaps to disk.
    ''' </summary>
    Private Sub WorkbookActivate(ByVal ActiveWorkbook As Excel.Workbook)
        Dim ImageFile As Bitmap, PicFilePath As String
        Dim IsTabVisible As Boolean
        Dim Info = New GetCustomDocumentProperties

        If Info.WorkbookID = "CCSBarQuantities" Then
            IsTabVisible = True
        End If

        If IsTabVisible = True Then
            Ribbon.grpSlabStds_Quantities.Visible = True
        Else
            Ribbon.grpSlabStds_Quantities.Visible = False
        End If

        ' Each activation rewrites all ten bitmaps into the temp folder as FileName plus .bmp.
        ' UpdateBarShapePics loads pictures from exactly these paths, so it depends on these files
        ' existing.
        Dim imgs = New BarShapeImages
        ' The image list is zero-based, so the one-based counter is shifted down by one for each
        ' lookup.
        For b = 1 To imgs.Count
            ImageFile = imgs.Item(b - 1).Image
            PicFilePath = imgs.Item(b - 1).FileName
            PicFilePath = PicFilePath & ".bmp"
            PicFilePath = System.IO.Path.Combine(System.IO.Path.GetTempPath, PicFilePath)

            ImageFile.Tag = imgs.Item(b - 1).ImageName
            ImageFile.Save(PicFilePath)
        Next
    End Sub

    Private Sub SheetActivate(ByVal Sheet)
        ' Only sheets whose code name contains tabBridgeLth_ enable the update menu, which matches
        ' the sheets the update buttons act on.
        If InStr(Sheet.CodeName, "tabBridgeLth_") > 0 Then
            Ribbon.mnuCCStds_UpdateQuantities.Enabled = True
        Else
            Ribbon.mnuCCStds_UpdateQuantities.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Works out the bridge length from the active sheet's code name, then rebuilds the quantities
    ''' and then the pictures for that one sheet.
    ''' </summary>
    Private Sub btnCCStds_UpdateCurrentBridge_Click(ByVal sender As System.Object, ByVal e As RibbonControlEventArgs)
        Dim WrkSht As Worksheet = XL.ActiveSheet
        Dim BridgeLth

        ' InStr converts the number to text, so tabBridgeLth_110 first matches at 110 and
        ' tabBridgeLth_100 at 100. If no length from 70 to 150 appears, the loop leaves BridgeLth
        ' at 160.
        For BridgeLth = 70 To 150 Step 10
            If InStr(WrkSht.CodeName, BridgeLth) > 0 Then
                Exit For
            End If
        Next

        ' Both helpers switch screen updating back on at their own exits, so this line only covers
        ' the work until the first of them finishes.
        XL.Application.ScreenUpdating = False
        UpdateRebarQuantities(WrkSht, BridgeLth)
        UpdateBarShapePics(WrkSht)
        XL.Application.ScreenUpdating = True
    End Sub

    ''' <summary>
    ''' Runs the same two steps for each of the nine bridge sheets, 70 to 150 in steps of 10, found
    ''' by code name in the active workbook. A progress form is advanced once per sheet.
    ''' </summary>
    Private Sub btnCCStds_UpdateAllBridges_Click(ByVal sender As System.Object, ByVal e As RibbonControlEventArgs)
        Dim BridgeLth As Single, WrkSht As Worksheet, ShtName
        Dim frmProgress As New frmProgressUpdate

        Try
            XL.ScreenUpdating = False

            frmProgress.Show()
            frmProgress.Activate()
            ' The bar starts at 1 and gains one per sheet, so it reads 10 after the ninth sheet.
            frmProgress.prgQuantitiesUpdate.Value = 1
            frmProgress.prgQuantitiesUpdate.Refresh()

            BridgeLth = 70
            Do
                frmProgress.Refresh()
                ShtName = "tabBridgeLth_" & BridgeLth
                ' Returns Nothing when no sheet has that code name. The first range access in the
                ' quantity helper then throws, and the Catch below closes the form and shows the
                ' message.
                WrkSht = WorksheetCodeName.GetWorkSheetByCodeName(ShtName)
                UpdateRebarQuantities(WrkSht, BridgeLth)
                UpdateBarShapePics(WrkSht)
                frmProgress.prgQuantitiesUpdate.Increment(1)
                frmProgress.prgQuantitiesUpdate.Refresh()
                frmProgress.Refresh()
                BridgeLth = BridgeLth + 10
            Loop Until BridgeLth > 150

            frmProgress.Hide()
            frmProgress.Close()
        Catch ex As Exception
            ' An exception that escapes the helpers stops the remaining sheets, while sheets
            ' already processed keep their new values.
            frmProgress.Close()
            MessageBox.Show(ex.Message, "Contoso Bridge Tools", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Runs on both the normal and the error path, so screen updating is restored either
            ' way.
            XL.ScreenUpdating = True

        End Try
    End Sub

    Private Sub btnCCStds_ShowBarBends_Click(ByVal sender As System.Object, ByVal e As RibbonControlEventArgs)
        ' A second click while the form is open does nothing, so only one copy is ever shown.
        If frmBarBends.Visible = True Then Exit Sub
        frmBarBends.Show()
    End Sub

    ''' <summary>
    ''' Replaces every drawing object on the sheet with one picture per bar row, centred in that
    ''' row's Shape cell, then groups them. The bitmaps are read from the temp files written by
    ''' WorkbookActivate.
    ''' </summary>
    Private Sub UpdateBarShapePics(ByVal WrkSht As Worksheet)
        Dim BarShapeName, CurImg As String
        Dim newpic As Microsoft.Office.Interop.Excel.Shape
        Dim quantityRows, TopPos, BotPos, Ht, Wdth, TrgtLeft, TrgtTop
        Dim BarList As Range, BarBends As Range, BarShapeCell As Range

        Dim imgs = New BarShapeImages

        'Define the table of bars in the Barlist and also BarBends tables
        BarList = WrkSht.Range("AnchorCell_BarList")
        BarBends = WrkSht.Range("AnchorCell_BarBends")
        TopPos = BarList.Row
        ' The row count comes from End(xlDown), so the BarList anchor column must be filled
        ' without gaps, because the first blank cell ends the table. Example: an anchor at row 10
        ' with a last filled row of 31 gives 22 rows.
        BotPos = BarList.End(XlDirection.xlDown).Row

        quantityRows = (BotPos - TopPos) + 1

        ' Widths come from TableNumCols, six columns for BarList and four for BarBends, which is
        ' enough to reach the Shape columns 2 and 4.
        BarList = BarList.Resize(quantityRows, TableNumCols.BarList)
        BarBends = BarBends.Resize(quantityRows, TableNumCols.BarBends)

        XL.ScreenUpdating = False

        ' SelectAll and Selection act on the active sheet, so the sheet is activated first. The
        ' delete removes all shapes on it, not only earlier bar pictures.
        WrkSht.Activate()
        'Clear any existing images
        WrkSht.Shapes.SelectAll()
        XL.Selection.Delete

        'Disable events since they will fire each time a new picture is added and relocated later
        XL.EnableEvents = False

        Dim Item As BarShapeImages.ImageInfo
        For cntr = 1 To quantityRows
            ' The Shape text is cut at the slash with one more character dropped, so it must have
            ' a slash one space after the name. Example: L Shape / 2 has its slash at position 9,
            ' so 7 characters are kept, giving L Shape.
            BarShapeName = BarBends(cntr, BarBendsColIDs.Shape).Value
            BarShapeName = Mid(BarShapeName, 1, InStr(BarShapeName, "/", CompareMethod.Binary) - 2)
            ' The trimmed name must equal an ImageName exactly. If none matches, Item keeps the
            ' entry found for the previous row.
            For b = 1 To imgs.Count
                If imgs.Item(b - 1).ImageName = BarShapeName Then
                    Item = imgs.Item(b - 1)
                    Exit For
                End If
            Next

            ' BarList and BarBends share row numbering, so row cntr of the Shape column is the
            ' cell for the bar read above.
            BarShapeCell = BarList(cntr, BarListColIDs.Shape)

            CurImg = Item.FileName & ".bmp"
            CurImg = System.IO.Path.Combine(System.IO.Path.GetTempPath, CurImg)

            TrgtTop = BarShapeCell.Top
            TrgtLeft = BarShapeCell.Left
            ' Inserts an embedded copy rather than a link at the cell's top-left corner. A width
            ' and height of -1 keep the bitmap's own size.
            newpic = WrkSht.Shapes.AddPicture(CurImg, Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoTrue, TrgtLeft, TrgtTop, -1, -1)
            ' Half of the spare space on each axis moves the picture to the cell centre. Example:
            ' a 30-point cell with a 20-point picture shifts it 5 points down; a picture larger
            ' than the cell gives a negative shift.
            Ht = (BarShapeCell.Height - newpic.Height) / 2
            Wdth = (BarShapeCell.Width - newpic.Width) / 2
            newpic.IncrementLeft(Wdth)
            newpic.IncrementTop(Ht)
        Next

        'Now select all of the shapes and group them
        'Grouping makes it easier for others to select & move shapes
        WrkSht.Shapes.SelectAll()
        ' Groups everything on the active sheet, which is WrkSht after the Activate call above.
        ' This lets the pictures be selected and moved as one object.
        XL.ActiveSheet.DrawingObjects.Group()

        'Set focus on the worksheet in cell A1
        WrkSht.Range("A1").Select()
        XL.ScreenUpdating = True

        'Enable events
        XL.EnableEvents = True
    End Sub

    ''' <summary>
    ''' Rebuilds the schedule marks for one bridge sheet. For each of the four skew tables it then
    ''' writes the count, formatted length and quantity of every bar row.
    ''' </summary>
    Private Sub UpdateRebarQuantities(ByVal WrkSht As Worksheet, ByVal BridgeLth As Object)
        XL.Application.ScreenUpdating = False
        Dim BarMark As String
        Dim cntr, NumDims, Dim1, Dim2, BarQty
        Dim barShape, BarSize, BarLth, TotalBarLth, CurImg, i
        Dim BarProps As BarPropertiesClass, TrgtTable As Range

        ' Both anchors are single cells; they are widened below once the row count is known.
        Dim BarList As Range = WrkSht.Range("AnchorCell_BarList")
        Dim BarBends As Range = WrkSht.Range("AnchorCell_BarBends")

        ' Order matters. The sizes are copied from the strip workbooks before PopulateBarSizes reads
        ' them. Counts and sizes are written into the BarBends table, and the
        ' BarDimensions sheet is refreshed, before PopulateBarLegDims reads leg lengths through
        ' GetSummaryTableDims. That sub fills the skew input columns that the loop below reads.
        UpdateBarSizesTable()
        PopulateBarCounts(BridgeLth)
        PopulateBarSizes(BridgeLth)
        UpdateBarDimensionsTable()
        ' Val turns the length into a number for the leg lookups, which compare it with 120, 90
        ' and 80.
        PopulateBarLegDims(WrkSht, Val(BridgeLth))

        Dim TopPos, LeftPos, BotPos, quantityRows, NumCols

        'Redefine the table of bars in the Barlist and also BarBends tables
        With BarList
            TopPos = .Row
            LeftPos = .Column
            BotPos = .End(XlDirection.xlDown).Row
            ' BarList is widened to 15 columns here, and only its third column is written in the
            ' mark loop.
            NumCols = 15
            quantityRows = (BotPos - TopPos) + 1
            BarList = .Resize(quantityRows, NumCols)
        End With
        With BarBends
            ' BarBends is read in columns 1 to 4: the size, the two mark parts, and the Shape
            ' text.
            NumCols = 5
            BarBends = .Resize(quantityRows, NumCols)
        End With

        Try
            ' Events stay on for the whole of this sub; UpdateBarShapePics is the step that turns
            ' them off.
            XL.Application.EnableEvents = True
            'Populate the ScheduleMark (BarList) table
            For cntr = 1 To quantityRows
                ' Column 1 holds the size written by PopulateBarSizes, and columns 2 and 3 hold
                ' the mark letter and number.
                BarSize = CStr(BarBends.Value2(cntr, 1))
                Dim1 = CStr(BarBends.Value2(cntr, 2))
                Dim2 = CStr(BarBends.Value2(cntr, 3))
                'Write the schedule mark value to the table
                BarMark = "'" & BarSize & Dim1 & Dim2

                BarList.Cells(cntr, 3).Value = BarMark
            Next cntr

            ' Each skew angle has its own input table, filled by PopulateBarLegDims, and its own
            ' output table. The two anchors are swapped together, so row cntr in one lines up with
            ' row cntr in the other.
            For SkewAngle = 0 To 45 Step 15

                Select Case SkewAngle
                    Case 0
                        TrgtTable = WrkSht.Range("Anchor_Input_Skew0")
                        BarList = WrkSht.Range("Anchor_BarList_Skew0")
                    Case 15
                        TrgtTable = WrkSht.Range("Anchor_Input_Skew15")
                        BarList = WrkSht.Range("Anchor_BarList_Skew15")
                    Case 30
                        TrgtTable = WrkSht.Range("Anchor_Input_Skew30")
                        BarList = WrkSht.Range("Anchor_BarList_Skew30")
                    Case 45
                        TrgtTable = WrkSht.Range("Anchor_Input_Skew45")
                        BarList = WrkSht.Range("Anchor_BarList_Skew45")
                End Select

                ' Five columns hold the count in column 1 and up to four leg lengths in columns 2
                ' to 5, which matches the most legs GetNumDims returns.
                TrgtTable = TrgtTable.Resize(quantityRows, 5)

                'Populate the quantity characteristics table with Bar Shape, Size and Length
                For cntr = 1 To quantityRows
                    ' Column 1 holds the bar count. A dash there puts dashes into all three output
                    ' cells for that row.
                    barShape = CStr(TrgtTable.Value2(cntr, 1))
                    If barShape = "-" Then
                        BarList.Cells(cntr, 1).Value = "-"
                        BarList.Cells(cntr, 2).Value = "-"
                        BarList.Cells(cntr, 3).Value = "-"
                    Else
                        BarSize = BarBends.Value2(cntr, 1)
                        ' Rows whose size is N.A. are skipped, so their output cells keep whatever
                        ' they held before.
                        If CStr(BarSize) = "N.A." Then Continue For
                        CurImg = BarBends.Value2(cntr, 4)
                        ' Uses the same slash trim as UpdateBarShapePics; the result chooses both
                        ' the leg count and the per-shape rule below.
                        CurImg = Mid(CurImg, 1, InStr(CurImg, "/", CompareMethod.Binary) - 2)

                        NumDims = GetNumDims(CurImg)
                        TotalBarLth = 0
                        ' Legs are read from column 2 onward of the input table. Some shapes count
                        ' a leg twice, and Varies halves every leg. Example: a Hairpin with legs 6
                        ' and 1 totals 6+6+1 = 13, a Closed Stirrup with legs 2, 1, 0.5 and 0.5
                        ' totals 4+2+0.5+0.5 = 7, and a Varies bar with legs 10 and 8 totals 9.
                        For i = 1 To NumDims
                            BarLth = TrgtTable.Value2(cntr, i + 1)
                            If CurImg = BarShapeID.Hairpin Then
                                If i = 1 Then BarLth = BarLth + BarLth
                            ElseIf CurImg = BarShapeID.OpenStirrup Then
                                If i = 2 Then BarLth = BarLth + BarLth
                            ElseIf CurImg = BarShapeID.LiftingHoop Then
                                If i = 1 Or i = 3 Then BarLth = BarLth + BarLth
                            ElseIf CurImg = BarShapeID.Varies Then
                                BarLth = BarLth / 2
                            ElseIf CurImg = BarShapeID.ClosedStirrup Then
                                'Provide allowance for Closed stirrups
                                If i = 1 Or i = 2 Then BarLth = BarLth + BarLth
                            End If
                            TotalBarLth = TotalBarLth + BarLth
                        Next

                        BarSize = BarBends.Value2(cntr, 1)
                        'We need the Bar Diameter to compute weight
                        BarProps = GetBarProps(BarSize)
                        ' The quantity is the count times the rounded-up length times Wgt,
                        ' truncated and then raised by one, so even a whole product gains one.
                        ' Example: a count of 4, a length of 10.96 rounding up to 11 and a Wgt of
                        ' 1.5 give 66, so 67.
                        BarQty = Fix(barShape * RoundUpBarLth(TotalBarLth) * BarPropertiesClass.Wgt) + 1

                        BarList.Cells(cntr, 1).Value = barShape
                        ' The displayed length formats the same unrounded total. FormatBarLth and
                        ' RoundUpBarLth round to whole inches in the same way, so the text matches
                        ' the length used for the quantity.
                        BarList.Cells(cntr, 2).Value = FormatBarLth(TotalBarLth)
                        BarList.Cells(cntr, 3).Value = BarQty
                        ' Varies bars still get a count and a quantity, but their length cell is
                        ' overwritten with VARIES.
                        If CurImg = BarShapeID.Varies Then BarList.Cells(cntr, 2).Value = "VARIES"
                    End If
                Next cntr
            Next SkewAngle

        Catch ex As Exception
            ' Errors raised inside this Try are reported rather than rethrown, so in the
            ' all-bridges loop the next sheet still runs.
            MessageBox.Show(ex.Message, "Contoso Bridge Tools", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Events are forced on here even if they were off when the sub began.
            XL.Application.EnableEvents = True
            XL.ScreenUpdating = True
        End Try
    End Sub

    ''' <summary>
    ''' Copies each companion workbook's summary table into the BarDimensions sheet of the active
    ''' workbook, interior first and then edge. A workbook that is not open is skipped, and its
    ''' earlier copy stays in place.
    ''' </summary>
    Private Sub UpdateBarDimensionsTable()
        Dim sourceSht As Worksheet
        Dim wrkbk As Workbook
        Dim WorkbookIsOpen As Boolean
        ' Exit For leaves wrkbk pointing at the matching workbook, which the block below relies
        ' on. Without a match the flag stays False.
        For Each wrkbk In XL.Workbooks
            Dim Info = New GetCustomDocumentProperties(wrkbk)
            If Info.WorkbookID = "CCS_Interior" Then
                WorkbookIsOpen = True
                Exit For
            End If
        Next

        If WorkbookIsOpen = True Then
            'Find the "tabSummary" worksheet. This is the worksheet we are copying from.
            For Each sourceSht In wrkbk.Sheets
                If sourceSht.CodeName = "tabSummary" Then Exit For
            Next

            Dim sourceRng = sourceSht.Range("SummaryTable")
            Dim destRng = Tab.BarDimensions.Range("SummaryTable_Interior")

            ' Copy with a destination pastes content and formats, so the fill is set afterwards to
            ' colour-code the source: accent 1, lightened by 0.8.
            sourceRng.Copy(destRng)
            With destRng.Cells.Interior
                .ThemeColor = Excel.XlThemeColor.xlThemeColorAccent1
                .TintAndShade = 0.8
            End With
        End If

        ' The flag is reset so the edge search starts from False.
        WorkbookIsOpen = False
        For Each wrkbk In XL.Workbooks
            Dim Info = New GetCustomDocumentProperties(wrkbk)
            If Info.WorkbookID = "CCS_Edge" Then
                WorkbookIsOpen = True
                Exit For
            End If
        Next

        If WorkbookIsOpen = True Then
            'Find the "tabSummary" worksheet. This is the worksheet we are copying from.
            For Each sourceSht In wrkbk.Sheets
                If sourceSht.CodeName = "tabSummary" Then Exit For
            Next

            Dim sourceRng = sourceSht.Range("SummaryTable")
            Dim destRng = Tab.BarDimensions.Range("SummaryTable_Edge")

            ' The edge copy uses accent 2 lightened by only 0.4, so it stays darker than the
            ' interior copy and the two sources can be told apart.
            sourceRng.Copy(destRng)
            With destRng.Cells.Interior
                .ThemeColor = Excel.XlThemeColor.xlThemeColorAccent2
                .TintAndShade = 0.4
            End With
        End If
    End Sub

    ''' <summary>
    ''' Uses the same find-and-copy pattern as UpdateBarDimensionsTable for the BarSizes range,
    ''' without recolouring. The copied sizes are what PopulateBarSizes looks up afterwards.
    ''' </summary>
    Private Sub UpdateBarSizesTable()
        Dim sourceSht As Worksheet
        Dim wrkbk As Workbook
        Dim WorkbookIsOpen As Boolean
        For Each wrkbk In XL.Workbooks
            Dim Info = New GetCustomDocumentProperties(wrkbk)
            If Info.WorkbookID = "CCS_Interior" Then
                WorkbookIsOpen = True
                Exit For
            End If
        Next

        If WorkbookIsOpen = True Then
            'Find the "tabBarSizes" worksheet. This is the worksheet we are copying from.
            For Each sourceSht In wrkbk.Sheets
                If sourceSht.CodeName = "tabBarSizes" Then Exit For
            Next

            Dim sourceRng = sourceSht.Range("BarSizes")
            ' Tab resolves the destination sheet in the active workbook, so the copy lands in
            ' whichever workbook is active when this runs.
            Dim destRng = Tab.BarSizes.Range("BarSizes_Interior")

            sourceRng.Copy(destRng)
        End If

        WorkbookIsOpen = False
        For Each wrkbk In XL.Workbooks
            Dim Info = New GetCustomDocumentProperties(wrkbk)
            If Info.WorkbookID = "CCS_Edge" Then
                WorkbookIsOpen = True
                Exit For
            End If
        Next

        If WorkbookIsOpen = True Then
            'Find the "tabBarSizes" worksheet. This is the worksheet we are copying from.
            For Each sourceSht In wrkbk.Sheets
                If sourceSht.CodeName = "tabBarSizes" Then Exit For
            Next

            Dim sourceRng = sourceSht.Range("BarSizes")
            Dim destRng = Tab.BarSizes.Range("BarSizes_Edge")

            sourceRng.Copy(destRng)
        End If
    End Sub

    ''' <summary>
    ''' Turns decimal feet into feet-and-inches text in whole inches. Example: 10.5 ft gives 10 ft
    ''' and 6 in, which snaps to 6 and returns 10'-6".
    ''' </summary>
    Private Function FormatBarLth(ByVal BarLth As Double)
        Dim ft, inch, FracLth, MinFracDiff, FracLthMin

        ft = Fix(BarLth)
        ' Rounding the fraction to four decimals before scaling by 12 clears floating noise. The
        ' result is the leftover in inches, from 0 to 12.
        inch = Math.Round((BarLth - ft), 4) * 12
        FracLth = Math.Round(inch, 3)
        MinFracDiff = 0.125
        ' Each whole inch from 0 to 12 is checked in turn against the fixed value FracLth. A value
        ' within 1/8 inch of a whole inch snaps to it; any other value between two whole inches
        ' rounds up, and 12 carries to the next foot. Example: 8.995 ft is 11.94 in, which snaps
        ' to 12 and carries to 9'-0"; 8.96 ft is 11.52 in, which rounds up to 12, also 9'-0".
        For cntr = 0 To 12
            FracLthMin = (Math.Abs(FracLth - cntr))
            If FracLthMin < MinFracDiff Then
                If cntr = 12 Then
                    ft = ft + 1
                    inch = 0
                Else
                    inch = cntr
                End If
            ElseIf inch > cntr And inch < cntr + 1 Then
                inch = cntr + 1
            End If
        Next
        ' The round-up branch can set inch to 12 at cntr 11 without any carry, so this line moves
        ' that 12 into the next foot.
        If inch = 12 Then ft = ft + 1 : inch = 0

        Return ft & "'" & "-" & inch & """"
    End Function

    ''' <summary>
    ''' Applies the same whole-inch rounding as FormatBarLth but returns decimal feet. Here 12
    ''' inches needs no carry, because ft + 12/12 already adds a foot. Example: 10.96 ft is 11.52
    ''' in, rounded up to 12, returning 11.0; 10.51 ft is 6.12 in, within 1/8 of 6, returning 10.5.
    ''' </summary>
    Private Function RoundUpBarLth(ByVal BarLth As Double)
        Dim ft, inch, FracLth, MinFracDiff, FracLthMin

        ft = Fix(BarLth)
        inch = Math.Round((BarLth - ft), 4) * 12
        FracLth = Math.Round(inch, 3)
        MinFracDiff = 0.125
        For cntr = 0 To 12
            FracLthMin = (Math.Abs(FracLth - cntr))
            If FracLthMin < MinFracDiff Then
                inch = cntr
            ElseIf inch > cntr And inch < cntr + 1 Then
                inch = cntr + 1
            End If
        Next

        Return ft + (inch / 12)

    End Function

    ''' <summary>
    ''' Maps a bar mark such as a3 or b8 to a total length in feet, built from summary-table
    ''' dimensions and span lengths for the given bridge length. Dim1 holds that length. Dim2 is
    ''' 2.25 for the marks that set FrtTopDiag and is otherwise left unset.
    ''' </summary>
    Public Function GetTotalBarLength(ByVal BarMark, ByVal BridgeLth) As BarLegDims
        Dim RetVal As Object, FrtTopDiag As Object
        Dim dimLbl = New DimensionLabels
        Dim FrtSpDim, MidSpDim As Double
        ' GetSpanLths must return at least two spans: index 0 feeds FrtSpDim and index 1 feeds
        ' MidSpDim.
        Dim SpanLths As List(Of Double) = GetSpanLths(BridgeLth)
        Dim BarLegs = New BarLegDims
        FrtSpDim = SpanLths(0)
        MidSpDim = SpanLths(1)
        ' Several marks add 0.25 to a looked-up length or a span. An unknown mark, or a mark with
        ' no branch for the given length such as b7 at 120 or more or b11 below 90, leaves RetVal
        ' empty.
        Select Case BarMark
            Case Is = "a1" 'Bottom reinforcement ejects from the transverse end
                RetVal = GetSummaryTableDims(dimLbl.Bot_ES_A, BridgeLth) + 0.25
            Case Is = "a2" 'Bottom reinforcement ejects from the transverse end
                RetVal = GetSummaryTableDims(dimLbl.Bot_MS_A, BridgeLth)
                RetVal = RetVal + GetSummaryTableDims(dimLbl.Bot_MS_Ext, BridgeLth)
            Case Is = "a3" 'Bottom reinforcement ejects from the transverse end
                RetVal = GetSummaryTableDims(dimLbl.Bot_ES_C, BridgeLth)
                RetVal = RetVal + (GetSummaryTableDims(dimLbl.Bot_ES_Ext, BridgeLth) + 0.25)
            Case Is = "a4" 'Bottom reinforcement ejects into the next span
                RetVal = GetSummaryTableDims(dimLbl.Bot_ES_B, BridgeLth) + 0.25
            Case Is = "a5" 'Bottom reinforcement ejects into the next span
                RetVal = GetSummaryTableDims(dimLbl.Bot_MS_B, BridgeLth)
            Case Is = "a6" 'Bottom reinforcement ejects into the next span
                RetVal = GetSummaryTableDims(dimLbl.Bot_MS_D, BridgeLth)
                RetVal = RetVal + (FrtSpDim + 0.25)
            Case Is = "a7" 'Bottom reinforcement ejects into the next span
                ' Example: a MidSpDim of 40 with Bot MS D of 5 and Bot Lap A of 3 gives 40 - 10 +
                ' 6 = 36.
                RetVal = MidSpDim
                RetVal = RetVal - (GetSummaryTableDims(dimLbl.Bot_MS_D, BridgeLth) * 2)
                RetVal = RetVal + (GetSummaryTableDims(dimLbl.Bot_Lap_A, BridgeLth) * 2)
            Case Is = "a8"
                RetVal = GetSummaryTableDims(dimLbl.Bot_ES_E, BridgeLth) + 0.25
            Case Is = "a9"
                RetVal = GetSummaryTableDims(dimLbl.Bot_MS_E, BridgeLth)
            Case Is = "a10"
                RetVal = GetSummaryTableDims(dimLbl.Bot_ES_D, BridgeLth)
                RetVal = RetVal + GetSummaryTableDims(dimLbl.Bot_MS_D, BridgeLth)
            Case Is = "b1" 'Top reinforcement ejects from the transverse end
                RetVal = GetSummaryTableDims(dimLbl.Top_Abut_A, BridgeLth) + 0.25
                FrtTopDiag = 2.25
            Case Is = "b2" 'Top reinforcement ejects from the transverse end
                RetVal = GetSummaryTableDims(dimLbl.Top_MS_A, BridgeLth)
                RetVal = RetVal + GetSummaryTableDims(dimLbl.Top_ES_A, BridgeLth)
            Case Is = "b3" 'Top reinforcement ejects from the transverse end
                RetVal = GetSummaryTableDims(dimLbl.Top_ES_C, BridgeLth)
                RetVal = RetVal + GetSummaryTableDims(dimLbl.Top_MS_C, BridgeLth)
            Case Is = "b4" 'Top reinforcements eject into the next span, shape E/D
                ' For b4 to b7 the formulas switch at a bridge length of 120. For example, b6 uses
                ' MidSpDim below 120 and FrtSpDim from 120 on.
                If BridgeLth < 120 Then
                    RetVal = FrtSpDim
                    RetVal = RetVal - GetSummaryTableDims(dimLbl.Top_ES_B, BridgeLth)
                    RetVal = RetVal + (GetSummaryTableDims(dimLbl.Lap_ES_B, BridgeLth) + 0.25)
                    FrtTopDiag = 2.25
                ElseIf BridgeLth >= 120 Then
                    RetVal = GetSummaryTableDims(dimLbl.Top_ES_B, BridgeLth)
                    RetVal = RetVal + GetSummaryTableDims(dimLbl.Top_MS_B, BridgeLth)
                End If
            Case Is = "b5" 'Top reinforcements eject into the next span, shape D
                If BridgeLth < 120 Then
                    RetVal = GetSummaryTableDims(dimLbl.Top_ES_B, BridgeLth)
                    RetVal = RetVal + GetSummaryTableDims(dimLbl.Top_MS_B, BridgeLth)
                ElseIf BridgeLth >= 120 Then
                    RetVal = MidSpDim
                    RetVal = RetVal - (GetSummaryTableDims(dimLbl.Top_MS_B, BridgeLth) * 2)
                    RetVal = RetVal + (GetSummaryTableDims(dimLbl.Lap_MS_B, BridgeLth) * 2)
                End If
            Case Is = "b6" 'Top reinforcements eject into the next span
                If BridgeLth < 120 Then
                    RetVal = MidSpDim
                    RetVal = RetVal - (GetSummaryTableDims(dimLbl.Top_MS_B, BridgeLth) * 2)
                    RetVal = RetVal + (GetSummaryTableDims(dimLbl.Lap_MS_B, BridgeLth) * 2)
                ElseIf BridgeLth >= 120 Then
                    RetVal = FrtSpDim
                    RetVal = RetVal - GetSummaryTableDims(dimLbl.Top_ES_C, BridgeLth)
                    RetVal = RetVal + (GetSummaryTableDims(dimLbl.Lap_ES_C, BridgeLth) + 0.25)
                    FrtTopDiag = 2.25
                End If
            Case Is = "b7" 'Top reinforcements eject into the next span
                If BridgeLth < 120 Then
                    RetVal = FrtSpDim
                    RetVal = RetVal - GetSummaryTableDims(dimLbl.Top_ES_C, BridgeLth)
                    RetVal = RetVal + (GetSummaryTableDims(dimLbl.Lap_ES_C, BridgeLth) + 0.25)
                    FrtTopDiag = 2.25
                End If
            Case Is = "b8"
                ' b8 has three forms: at 70 it adds Top MS D to the span, at 80 it laps with Top
                ' Lap B, and at any other length it laps with Top Lap A.
                If BridgeLth = 70 Then
                    RetVal = FrtSpDim
                    RetVal = RetVal + (GetSummaryTableDims(dimLbl.Top_MS_D, BridgeLth) + 0.25)
                ElseIf BridgeLth = 80 Then
                    RetVal = FrtSpDim
                    RetVal = RetVal - GetSummaryTableDims(dimLbl.Top_ES_D, BridgeLth)
                    RetVal = RetVal + (GetSummaryTableDims(dimLbl.Top_Lap_B, BridgeLth) + 0.25)
                Else
                    RetVal = FrtSpDim
                    RetVal = RetVal - GetSummaryTableDims(dimLbl.Top_ES_D, BridgeLth)
                    RetVal = RetVal + (GetSummaryTableDims(dimLbl.Top_Lap_A, BridgeLth) + 0.25)
                End If
                FrtTopDiag = 2.25
            Case Is = "b9"
                ' b9 switches at 80: up to 80 it adds Top MS E to the span, and above 80 it
                ' deducts Top ES E and laps with Top Lap B.
                If BridgeLth <= 80 Then
                    RetVal = FrtSpDim
                    RetVal = RetVal + (GetSummaryTableDims(dimLbl.Top_MS_E, BridgeLth) + 0.25)
                ElseIf BridgeLth > 80 Then
                    RetVal = FrtSpDim
                    RetVal = RetVal - GetSummaryTableDims(dimLbl.Top_ES_E, BridgeLth)
                    RetVal = RetVal + (GetSummaryTableDims(dimLbl.Top_Lap_B, BridgeLth) + 0.25)
                End If
                FrtTopDiag = 2.25
            Case Is = "b10"
                If BridgeLth = 80 Then
                    RetVal = GetSummaryTableDims(dimLbl.Top_MS_D, BridgeLth)
                    RetVal = RetVal + GetSummaryTableDims(dimLbl.Top_ES_D, BridgeLth)
                ElseIf BridgeLth > 80 Then
                    RetVal = MidSpDim
                    RetVal = RetVal - (GetSummaryTableDims(dimLbl.Top_MS_D, BridgeLth) * 2)
                    RetVal = RetVal + (GetSummaryTableDims(dimLbl.Top_Lap_A, BridgeLth) * 2)
                End If
            Case Is = "b11"
                If BridgeLth >= 90 Then
                    RetVal = GetSummaryTableDims(dimLbl.Top_ES_D, BridgeLth)
                    RetVal = RetVal + GetSummaryTableDims(dimLbl.Top_MS_D, BridgeLth)
                End If
            Case Is = "b12"
                RetVal = GetSummaryTableDims(dimLbl.Top_ES_E, BridgeLth)
                RetVal = RetVal + GetSummaryTableDims(dimLbl.Top_MS_E, BridgeLth)
        End Select

        ' Dim1 and Dim2 become columns 2 and 3 of every skew input table through
        ' PopulateBarLegDims, where they are read as the first two legs.
        BarLegs.Dim1 = RetVal
        BarLegs.Dim2 = FrtTopDiag

        Return BarLegs
    End Function

    ''' <summary>
    ''' Looks up one dimension in the BarDimensions sheet by row label and bridge-length column. It
    ''' keeps the number before the opening parenthesis and rounds its fraction of a foot up to the
    ''' next twelfth.
    ''' </summary>
    Public Function GetSummaryTableDims(ByVal DimLabel As String, ByVal BridgeLth As Object) As Object
        Dim ftPart, qty, DimVal, dimStr As Object
        Dim ParenPos, sSubStr As Object

        Dim TrgtRows As Object = DimensionLabels.NumLabels 'Number of dimensions to examine
        Dim sourceRng As Range, destRng As Range, TrgtRow, TrgtCol

        destRng = Tab.BarDimensions.Range("AnchorCell")
        sourceRng = destRng.Resize(TrgtRows, 1)

        ' Labels are searched in the 29 rows starting at AnchorCell. If none matches, TrgtRow
        ' finishes at 30, one row past the table.
        For TrgtRow = 1 To TrgtRows
            If DimLabel = sourceRng.Value2(TrgtRow, 1) Then
                Exit For
            End If
        Next

        ' Column headers sit one row above AnchorCell in the nine columns to its right. BridgeLth
        ' followed by an apostrophe, such as 90', must equal the header text.
        For TrgtCol = 1 To 9
            If destRng.Offset(-1, TrgtCol).Value = BridgeLth & "'" Then
                Exit For
            End If
        Next

        ' The value cell is found from the label cell, so the label column and the header row
        ' share AnchorCell as their origin.
        dimStr = sourceRng.Item(TrgtRow, 1).Offset(0, TrgtCol).Value
        ParenPos = InStr(dimStr, "(")
        ' LSet keeps the first ParenPos-1 characters, so the cell text must contain a parenthesis.
        ' Example: text starting with 12.3 and then a parenthesised note keeps 12.3 and a space,
        ' which Val reads as 12.3.
        sSubStr = LSet(dimStr, ParenPos - 1)

        DimVal = Val(sSubStr)
        ftPart = Int(DimVal)

        qty = DimVal - ftPart
        ' The case ranges overlap at their ends and the first match wins, so a fraction exactly on
        ' a boundary takes the lower band. Example: 12.3 has a fraction of 0.3, lands in 0.25 To
        ' 0.3333 and returns 12.3333; 12.25 returns 12.25; a whole 12 has a fraction of 0 and
        ' returns 12.0833.
        Select Case qty
            Case 0 To 0.0833
                DimVal = ftPart + 0.0833
            Case 0.0833 To 0.1667
                DimVal = ftPart + 0.1667
            Case 0.1667 To 0.25
                DimVal = ftPart + 0.25
            Case 0.25 To 0.3333
                DimVal = ftPart + 0.3333
            Case 0.3333 To 0.4167
                DimVal = ftPart + 0.4167
            Case 0.4167 To 0.5
                DimVal = ftPart + 0.5
            Case 0.5 To 0.5833
                DimVal = ftPart + 0.5833
            Case 0.5833 To 0.6667
                DimVal = ftPart + 0.6667
            Case 0.6667 To 0.75
                DimVal = ftPart + 0.75
            Case 0.75 To 0.8333
                DimVal = ftPart + 0.8333
            Case 0.8333 To 0.9167
                DimVal = ftPart + 0.9167
            Case Is > 0.9167
                DimVal = ftPart + 1
        End Select

        Return DimVal
    End Function

    ''' <summary>
    ''' Computes leg dimensions for the a and b bar rows with GetTotalBarLength. It writes the same
    ''' two-column block into all four skew input tables, where UpdateRebarQuantities reads them as
    ''' legs.
    ''' </summary>
    Private Sub PopulateBarLegDims(ByVal WrkSht As Worksheet, BridgeLth As Object)
        Dim BarLegs = New BarLegDims
        Dim arr As Object(,)
        Dim str As Object, VariesFlg, Dim1, Dim2 As Object

        Dim BarList As Range = WrkSht.Range("AnchorCell_BarList")
        Dim BarBends As Range = WrkSht.Range("AnchorCell_BarBends")
        Dim TopPos, FirstCol, BotPos, NumBarEndsd
        Dim AddrCell, DimsCell1, DimsCell2 As Range

        With BarList
            TopPos = .Row
            FirstCol = .Column
            BotPos = .End(XlDirection.xlDown).Row
            NumBarEndsd = (BotPos - TopPos) + 1
        End With

        ' Columns 2 and 3 of the BarBends table hold the mark letter and number that together form
        ' a mark such as a3.
        DimsCell1 = BarBends.Offset(0, 1).Resize(NumBarEndsd, 1)
        DimsCell2 = BarBends.Offset(0, 2).Resize(NumBarEndsd, 1)

        ' VariesFlg starts empty and counts rows whose letter is a or b; adding one to the empty
        ' value yields 1.
        For cntr = 1 To NumBarEndsd
            Dim1 = DimsCell1.Value2(cntr, 1)
            If Dim1 = "a" Or Dim1 = "b" Then
                VariesFlg = VariesFlg + 1
            End If
        Next

        'Redimension arr to handle the counted number of table rows and 2 columns
        ReDim arr((VariesFlg - 1), 1)
        ' Reads rows 1 to VariesFlg, so the a and b rows are expected to lead the table. A letter
        ' b and number 10 join into the mark b10.
        For cntr = 1 To (VariesFlg)
            Dim1 = DimsCell1.Value2(cntr, 1)
            Dim2 = DimsCell2.Value2(cntr, 1)
            str = Dim1 & Dim2
            BarLegs = GetTotalBarLength(str, BridgeLth)
            arr(cntr - 1, 0) = BarLegs.Dim1
            arr(cntr - 1, 1) = BarLegs.Dim2
        Next

        For cntr = 0 To 45 Step 15
            Select Case cntr
                Case 0 : AddrCell = WrkSht.Range("Anchor_Input_Skew0")
                Case 15 : AddrCell = WrkSht.Range("Anchor_Input_Skew15")
                Case 30 : AddrCell = WrkSht.Range("Anchor_Input_Skew30")
                Case 45 : AddrCell = WrkSht.Range("Anchor_Input_Skew45")
            End Select

            ' Output starts one column right of each anchor, so column 1 of each input table,
            ' later read as the bar count, is left untouched. The block is cleared first, then the
            ' two-dimensional array fills it row by row with Dim1 and Dim2.
            AddrCell = AddrCell.Offset(0, 1)
            AddrCell = AddrCell.Resize(VariesFlg, 2)
            AddrCell.ClearContents()
            AddrCell.Value2 = arr
        Next
    End Sub

    ''' <summary>
    ''' Writes a bar size into the first BarBends column of every a or b row on one bridge sheet.
    ''' The sizes come from the BarSizes sheet row for that bridge length.
    ''' </summary>
    Private Sub PopulateBarSizes(ByVal BridgeLth)
        Dim wrkShtthis As Worksheet
        For Each wrkShtthis In XL.ActiveWorkbook.Sheets
            If wrkShtthis.CodeName = "tabBridgeLth_" & BridgeLth Then Exit For
        Next

        Dim BarBends As Range = wrkShtthis.Range("AnchorCell_BarBends")
        Dim TopPos As Object = BarBends.Row
        ' The last row is taken from the mark-letter column, one right of the anchor, because the
        ' anchor column is the one this sub fills.
        Dim LstPos As Object = BarBends.Offset(0, 1).End(XlDirection.xlDown).Row
        Dim LstCol As Object = BarBends.Column
        BarBends = Nothing

        Dim BarSizesTrgtRngRows, BarSizesTrgtRng, BarSizesTrgtRng2 As Range
        BarSizesTrgtRngRows = Tab.BarSizes.Range("Anchor_aBars")
        ' Bridge lengths are listed in the nine cells below Anchor_aBars, and the matching row
        ' supplies 10 sizes to its right. With no match the lookup range stays unset.
        For cntr = 1 To 9
            If BarSizesTrgtRngRows.Offset(cntr, 0).Value = BridgeLth Then
                BarSizesTrgtRng = BarSizesTrgtRngRows.Offset(cntr, 1).Resize(1, 10)
                Exit For
            End If
        Next

        Dim Val, DimLbl
        For i = TopPos To LstPos
            BarSizesTrgtRngRows = wrkShtthis.Cells(i, LstCol)
            DimLbl = BarSizesTrgtRngRows.Offset(0, 1).Value
            If DimLbl = "a" Then
                ' Column 3 holds the mark number, used as a one-based index into the size row.
                ' Example: at a length of 90, a row marked a and 3 receives the third size in the
                ' 90 row of the a table.
                Val = BarSizesTrgtRngRows.Offset(0, 2).Value
                Val = BarSizesTrgtRng.Value2(1, Val) 'Ties the value back to the lookup dataset
                BarSizesTrgtRngRows.Value = Val
            End If
        Next

        BarSizesTrgtRngRows = Tab.BarSizes.Range("Anchor_bBars")
        For cntr = 1 To 9
            If BarSizesTrgtRngRows.Offset(cntr, 0).Value = BridgeLth Then
                ' The b table holds 12 sizes per row, so b mark numbers can index up to 12
                ' columns, against 10 for a.
                BarSizesTrgtRng2 = BarSizesTrgtRngRows.Offset(cntr, 1).Resize(1, 12)
                Exit For
            End If
        Next

        For i = TopPos To LstPos
            BarSizesTrgtRngRows = wrkShtthis.Cells(i, LstCol)
            DimLbl = BarSizesTrgtRngRows.Offset(0, 1).Value
            If DimLbl = "b" Then
                Val = BarSizesTrgtRngRows.Offset(0, 2).Value
                Val = BarSizesTrgtRng2.Value2(1, Val) 'Ties the value back to the lookup dataset
                BarSizesTrgtRngRows.Value = Val
            End If
        Next
    End Sub

    ''' <summary>
    ''' Fills bar counts on one bridge sheet. Longitudinal marks are matched against a 22-row list
    ''' on the BarCounts sheet, and the transverse marks c1, d1, c2 and d2 each receive four values
    ''' from an 8-row block.
    ''' </summary>
    Private Sub PopulateBarCounts(ByVal BridgeLth)
        Dim wrkShtthis As Worksheet
        For Each wrkShtthis In XL.ActiveWorkbook.Sheets
            If wrkShtthis.CodeName = "tabBridgeLth_" & BridgeLth Then Exit For
        Next

        Dim BarBends As Range = wrkShtthis.Range("AnchorCell_BarBends")
        Dim TopPos As Object = BarBends.Row
        Dim LstPos = BarBends.Offset(0, 1).End(XlDirection.xlDown).Row
        Dim LstCol = BarBends.Column

        Dim BarCountsTrgtRngRows As Range
        Dim BarCountsTrgtRng As Range, BarCountsTrgtRng2 As Range
        BarCountsTrgtRngRows = Tab.BarCounts.Range("AnchorCell_LngtdBars")
        For cntr = 1 To 9
            ' Bridge lengths sit in the header row right of AnchorCell_LngtdBars. The chosen
            ' column's 22 cells below hold counts, while the 22 cells under the anchor hold the
            ' marks those counts belong to.
            If BarCountsTrgtRngRows.Offset(0, cntr).Value = BridgeLth Then
                BarCountsTrgtRng = BarCountsTrgtRngRows.Offset(1, cntr).Resize(22, 1)
                Exit For
            End If
        Next
        BarCountsTrgtRng2 = BarCountsTrgtRngRows.Offset(1, 0).Resize(22, 1)

        For i = TopPos To LstPos
            BarCountsTrgtRngRows = wrkShtthis.Cells(i, LstCol)
            Dim SrchStr As Object = _
                    BarCountsTrgtRngRows.Offset(0, 1).Value & _
                    BarCountsTrgtRngRows.Offset(0, 2).Value
            ' All 22 marks are compared, so a repeated mark is written more than once and the last
            ' match wins. An N.A. count leaves the cell as it was; other counts land five columns
            ' right of the anchor.
            For cntr = 1 To 22
                If BarCountsTrgtRng2.Value2(cntr, 1) = SrchStr Then
                    Dim Val = BarCountsTrgtRng.Value2(cntr, 1)
                    If CStr(Val) = "N.A." Then Continue For
                    BarCountsTrgtRngRows.Offset(0, 5).Value = Val
                End If
            Next
        Next

        BarCountsTrgtRngRows = Tab.BarCounts.Range("AnchorCell_TrnsvBars")
        For cntr = 1 To 9
            If BarCountsTrgtRngRows.Offset(0, cntr).Value = BridgeLth Then
                BarCountsTrgtRng = BarCountsTrgtRngRows.Offset(1, cntr).Resize(8, 1)
                Exit For
            End If
        Next

        BarBends = wrkShtthis.Range("AnchorCell_BarBends")
        LstCol = BarBends.Column
        ' Every BarBends row is visited again, but only c1, d1, c2 and d2 are written, each to
        ' four cells spaced five columns apart.
        For i = TopPos To LstPos
            Dim CurCell As Object = wrkShtthis.Cells(i, LstCol)
            Dim SrchStr As Object = _
                    wrkShtthis.Cells(i, LstCol).Offset(0, 1).Value & _
                    wrkShtthis.Cells(i, LstCol).Offset(0, 2).Value

            Select Case SrchStr
                ' c1 and d1 take counts 1 to 4 of the block, and c2 and d2 take counts 5 to 8.
                ' Example: a c2 row gets the fifth value at offset 5 and the eighth at offset 20.
                Case Is = "c1", "d1" 'First transverse bar over the abutments
                    CurCell.Offset(0, 5).Value = BarCountsTrgtRng.Value2(1, 1)
                    CurCell.Offset(0, 10).Value = BarCountsTrgtRng.Value2(2, 1)
                    CurCell.Offset(0, 15).Value = BarCountsTrgtRng.Value2(3, 1)
                    CurCell.Offset(0, 20).Value = BarCountsTrgtRng.Value2(4, 1)
                Case Is = "c2", "d2" 'Second transverse bar over the abutments
                    CurCell.Offset(0, 5).Value = BarCountsTrgtRng.Value2(5, 1)
                    CurCell.Offset(0, 10).Value = BarCountsTrgtRng.Value2(6, 1)
                    CurCell.Offset(0, 15).Value = BarCountsTrgtRng.Value2(7, 1)
                    CurCell.Offset(0, 20).Value = BarCountsTrgtRng.Value2(8, 1)
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Returns how many input columns the length loop in UpdateRebarQuantities sums. Shape text is
    ''' compared with the BarShapeID names, so the sheet's spelling must match them.
    ''' </summary>
    Private Function GetNumDims(ByVal BarShapeName) As Object
        Select Case BarShapeName
            Case Is = BarShapeID.Straight : Return 1
            Case Is = BarShapeID.Hairpin, BarShapeID.L_Shape, BarShapeID.SingleBend, BarShapeID.Varies : Return 2
            Case Is = BarShapeID.DoubleBend, BarShapeID.U_Shape, BarShapeID.LiftingHoop : Return 3
            Case Is = BarShapeID.OpenStirrup, BarShapeID.ClosedStirrup : Return 4
            ' Shapes not listed here return VariantType.Null, whose
            ' numeric value is 1. A loop bounded by this result therefore sums only the first leg.
            Case Else : Return VariantType.Null
        End Select
    End Function

    ''' <summary>
    ''' Resolves sheets by code name, which stays fixed when a user renames a tab. Each property
    ''' searches the active workbook again on every read.
    ''' </summary>
    Class WorksheetCodeName
#Region "Members"
        Private mBridgeLth_70 As Worksheet
        Private mBridgeLth_80 As Worksheet
        Private mBridgeLth_90 As Worksheet
        Private mBridgeLth_100 As Worksheet
        Private mBridgeLth_110 As Worksheet
        Private mBridgeLth_120 As Worksheet
        Private mBridgeLth_130 As Worksheet
        Private mBridgeLth_140 As Worksheet
        Private mBridgeLth_150 As Worksheet

        Private mBarDimensions As Worksheet
        Private mBarSizes As Worksheet
        Private mBarCounts As Worksheet
        Private mQuantities As Worksheet
        Private mBarShapes As Worksheet
#End Region

        Public ReadOnly Property BridgeLth_70() As Excel.Worksheet
            Get
                mBridgeLth_70 = GetWorkSheetByCodeName("tabBridgeLth_70")
                BridgeLth_70 = mBridgeLth_70
            End Get
        End Property

        Public ReadOnly Property BridgeLth_80() As Excel.Worksheet
            Get
                mBridgeLth_80 = GetWorkSheetByCodeName("tabBridgeLth_80")
                BridgeLth_80 = mBridgeLth_80
            End Get
        End Property

        Public ReadOnly Property BridgeLth_90() As Excel.Worksheet
            Get
                mBridgeLth_90 = GetWorkSheetByCodeName("tabBridgeLth_90")
                BridgeLth_90 = mBridgeLth_90
            End Get
        End Property

        Public ReadOnly Property BridgeLth_100() As Excel.Worksheet
            Get
                mBridgeLth_100 = GetWorkSheetByCodeName("tabBridgeLth_100")
                BridgeLth_100 = mBridgeLth_100
            End Get
        End Property

        Public ReadOnly Property BridgeLth_110() As Excel.Worksheet
            Get
                mBridgeLth_110 = GetWorkSheetByCodeName("tabBridgeLth_110")
                BridgeLth_110 = mBridgeLth_110
            End Get
        End Property

        Public ReadOnly Property BridgeLth_120() As Excel.Worksheet
            Get
                mBridgeLth_120 = GetWorkSheetByCodeName("tabBridgeLth_120")
                BridgeLth_120 = mBridgeLth_120
            End Get
        End Property

        Public ReadOnly Property BridgeLth_130() As Excel.Worksheet
            Get
                mBridgeLth_130 = GetWorkSheetByCodeName("tabBridgeLth_130")
                BridgeLth_130 = mBridgeLth_130
            End Get
        End Property

        Public ReadOnly Property BridgeLth_140() As Excel.Worksheet
            Get
                mBridgeLth_140 = GetWorkSheetByCodeName("tabBridgeLth_140")
                BridgeLth_140 = mBridgeLth_140
            End Get
        End Property

        Public ReadOnly Property BridgeLth_150() As Excel.Worksheet
            Get
                mBridgeLth_150 = GetWorkSheetByCodeName("tabBridgeLth_150")
                BridgeLth_150 = mBridgeLth_150
            End Get
        End Property

        ''' <summary>
        ''' Resolves the sheet with code name tabBarDimensionIDs, which GetSummaryTableDims reads
        ''' and UpdateBarDimensionsTable writes.
        ''' </summary>
        Public ReadOnly Property BarDimensions() As Excel.Worksheet
            Get
                mBarDimensions = GetWorkSheetByCodeName("tabBarDimensionIDs")
                BarDimensions = mBarDimensions
            End Get
        End Property

        Public ReadOnly Property BarSizes() As Excel.Worksheet
            Get
                mBarSizes = GetWorkSheetByCodeName("tabBarSizes")
                BarSizes = mBarSizes
            End Get
        End Property

        Public ReadOnly Property BarCounts() As Excel.Worksheet
            Get
                mBarCounts = GetWorkSheetByCodeName("tabBarCounts")
                BarCounts = mBarCounts
            End Get
        End Property

        Public ReadOnly Property Quantities() As Excel.Worksheet
            Get
                mQuantities = GetWorkSheetByCodeName("tabQuantities")
                Quantities = mQuantities
            End Get
        End Property

        Public ReadOnly Property BarShapes() As Excel.Worksheet
            Get
                mBarShapes = GetWorkSheetByCodeName("tabBarShapes")
                BarShapes = mBarShapes
            End Get
        End Property

        ''' <summary>
        ''' Shared, so it is callable without an instance. It walks worksheets 1 to Count of the
        ''' active workbook and returns the first match, or Nothing when none matches.
        ''' </summary>
        Public Shared Function GetWorkSheetByCodeName(ByVal CodeName As String) As Worksheet
            Dim wrksht As Worksheet

            For cnt = 1 To XL.ActiveWorkbook.Worksheets.Count
                wrksht = XL.ActiveWorkbook.Worksheets.Item(cnt)
                If wrksht.CodeName = CodeName Then
                    GetWorkSheetByCodeName = wrksht
                    Exit For
                End If
            Next
        End Function
    End Class

    '''These are the names of bar shapes with dimension requirements
    Class BarShapeID
        ''' <summary>
        ''' Builds a new list on each read with the ten names in a fixed order; Count below is set
        ''' separately to 10 and has to agree with it.
        ''' </summary>
        Public Shared ReadOnly Property ShapeList() As List(Of Object)
            Get
                Dim lst As New List(Of Object)()
                With lst
                    .Add("Straight")
                    .Add("U Shape")
                    .Add("L Shape")
                    .Add("Double Bend")
                    .Add("Hairpin")
                    .Add("Open Stirrup")
                    .Add("Closed Stirrup")
                    .Add("Single Bend")
                    .Add("Varies")
                    .Add("Lifting Hoop")
                End With

                Return lst
            End Get
        End Property

        Public Shared ReadOnly Property Count As Object = 10
        ''' <summary>
        ''' These texts are compared with the trimmed Shape column text and mirror the ImageName
        ''' values in BarShapeImages. Renaming a shape means changing the sheet, this class and the
        ''' image list together.
        ''' </summary>
        Public Shared ReadOnly Property Straight As Object = "Straight"
        Public Shared ReadOnly Property U_Shape As Object = "U Shape"
        Public Shared ReadOnly Property L_Shape As Object = "L Shape"
        Public Shared ReadOnly Property DoubleBend As Object = "Double Bend"
        Public Shared ReadOnly Property Hairpin As Object = "Hairpin"
        Public Shared ReadOnly Property OpenStirrup As Object = "Open Stirrup"
        Public Shared ReadOnly Property ClosedStirrup As Object = "Closed Stirrup"
        Public Shared ReadOnly Property SingleBend As Object = "Single Bend"
        Public Shared ReadOnly Property Varies As Object = "Varies"
        Public Shared ReadOnly Property LiftingHoop As Object = "Lifting Hoop"
    End Class

    '''These are the names of dimension labels found in the BarDimensions table
    Class DimensionLabels
        ''' <summary>
        ''' NumLabels is the number of rows GetSummaryTableDims scans and equals the 29 label
        ''' properties below, so adding a label means raising it.
        ''' </summary>
        Public Shared ReadOnly Property NumLabels As Object = 29
        ''' <summary>
        ''' These are instance properties, so callers create an object to read them. Each text must
        ''' match a row label in the BarDimensions table exactly.
        ''' </summary>
        Public Property Bot_ES_A As Object = "Bot ES A"
        Public Property Bot_ES_B As Object = "Bot ES B"
        Public Property Bot_ES_C As Object = "Bot ES C"
        Public Property Bot_MS_A As Object = "Bot MS A"
        Public Property Bot_MS_B As Object = "Bot MS B"
        Public Property Bot_MS_C As Object = "Bot MS C"
        Public Property Top_Abut_A As Object = "Top Abut. A"
        Public Property Top_ES_A As Object = "Top ES A"
        Public Property Top_ES_B As Object = "Top ES B"
        Public Property Top_ES_C As Object = "Top ES C"
        Public Property Top_MS_A As Object = "Top MS A"
        Public Property Top_MS_B As Object = "Top MS B"
        Public Property Top_MS_C As Object = "Top MS C"
        Public Property Lap_ES_B As Object = "Lap ES B"
        Public Property Lap_ES_C As Object = "Lap ES C"
        Public Property Lap_MS_B As Object = "Lap MS B"
        Public Property Bot_ES_Ext As Object = "Bot ES Ext"
        Public Property Bot_MS_Ext As Object = "Bot MS Ext"
        Public Property Bot_ES_D As Object = "Bot ES D"
        Public Property Bot_ES_E As Object = "Bot ES E"
        Public Property Bot_MS_D As Object = "Bot MS D"
        Public Property Bot_MS_E As Object = "Bot MS E"
        Public Property Top_ES_D As Object = "Top ES D"
        Public Property Top_ES_E As Object = "Top ES E"
        Public Property Top_MS_D As Object = "Top MS D"
        Public Property Top_MS_E As Object = "Top MS E"
        Public Property Bot_Lap_A As Object = "Bot Lap A"
        Public Property Top_Lap_A As Object = "Top Lap A"
        Public Property Top_Lap_B As Object = "Top Lap B"
    End Class

    ''' <summary>
    ''' Carries the two leg values from GetTotalBarLength to PopulateBarLegDims: Dim1 is the length,
    ''' and Dim2 is the 2.25 extra leg or empty.
    ''' </summary>
    Class BarLegDims
        Public Property Dim1 As Object
        Public Property Dim2 As Object
    End Class

    ''' <summary>
    ''' A list preloaded with the ten bundled bar-bend bitmaps. Each entry pairs an ImageName,
    ''' matched against sheet shape text, with a FileName used for the temp .bmp file.
    ''' </summary>
    Class BarShapeImages : Inherits List(Of BarShapeImages.ImageInfo)
        Class ImageInfo
            Public Property ImageName As String
            Public Property FileName As String
            Public Property Image As Bitmap
        End Class

        ''' <summary>
        ''' Reused as a builder: the first entry uses this initial instance, and each later entry
        ''' replaces it with a new ImageInfo before filling. No two list items share an object.
        ''' </summary>
        Private mImageInfo As New ImageInfo

        Public Sub New()
            With mImageInfo
                .FileName = "BarBend_Straight"
                .Image = My.Resources.BarBend_Straight
                .ImageName = "Straight"
            End With
            Add(mImageInfo)

            mImageInfo = New ImageInfo
            With mImageInfo
                .FileName = "BarBend_Single_Bend"
                .Image = My.Resources.BarBend_Single_Bend
                .ImageName = "Single Bend"
            End With
            Add(mImageInfo)

            mImageInfo = New ImageInfo
            With mImageInfo
                .FileName = "BarBend_Hairpin"
                .Image = My.Resources.BarBend_Hairpin
                .ImageName = "Hairpin"
            End With
            Add(mImageInfo)

            mImageInfo = New ImageInfo
            With mImageInfo
                .FileName = "BarBend_Double_Bend"
                .Image = My.Resources.BarBend_Double_Bend
                .ImageName = "Double Bend"
            End With
            Add(mImageInfo)

            mImageInfo = New ImageInfo
            With mImageInfo
                .FileName = "BarBend_L_Shape"
                .Image = My.Resources.BarBend_L_Shape
                .ImageName = "L Shape"
            End With
            Add(mImageInfo)

            mImageInfo = New ImageInfo
            With mImageInfo
                .FileName = "BarBend_U_Shape"
                .Image = My.Resources.BarBend_U_Shape
                .ImageName = "U Shape"
            End With
            Add(mImageInfo)

            mImageInfo = New ImageInfo
            With mImageInfo
                .FileName = "BarBend_Open_Stirrup"
                .Image = My.Resources.BarBend_Open_Stirrup
                .ImageName = "Open Stirrup"
            End With
            Add(mImageInfo)

            mImageInfo = New ImageInfo
            With mImageInfo
                .FileName = "BarBend_Closed_Stirrup"
                .Image = My.Resources.BarBend_Closed_Stirrup
                .ImageName = "Closed Stirrup"
            End With
            Add(mImageInfo)

            mImageInfo = New ImageInfo
            With mImageInfo
                .FileName = "BarBend_Lifting_Hoop"
                .Image = My.Resources.BarBend_Lifting_Hoop
                .ImageName = "Lifting Hoop"
            End With
            Add(mImageInfo)

            mImageInfo = New ImageInfo
            With mImageInfo
                .FileName = "BarBend_Varies"
                .Image = My.Resources.BarBend_Varies
                .ImageName = "Varies"
            End With
            Add(mImageInfo)
        End Sub
    End Class

    ''' <summary>Constants to hold column assignments in the CCBarQuanities Worksheet
    ''' </summary>
    ''' <remarks>1) BarList holds information to be printed on the Schedule of Steel Reinforcement
    ''' 2) BarBends holds substantial detail of how bars are configured
    ''' 3) BarBendsColIDs contain reference to every cell with the number of bars Qty. identified
    ''' and this column provides a reference to the location of each cell
    ''' </remarks>
    Enum TableNumCols
        ''' <summary>
        ''' These column widths are used when UpdateBarShapePics sizes the two tables; they only
        ''' need to reach the Shape columns named below.
        ''' </summary>
        BarList = 6
        BarBends = 4
    End Enum

    Enum BarListColIDs
        Location = 1
        ''' <summary>
        ''' Column 2 of BarList is the cell in which UpdateBarShapePics centres each picture.
        ''' </summary>
        Shape = 2
        Bar = 3
        NumBars = 4
        Length = 5
        Weight = 6
    End Enum

    Enum BarBendsColIDs
        Size = 1
        Mark = 2
        Num = 3
        ''' <summary>
        ''' Column 4 of BarBends holds the shape text with its slash suffix, read by both
        ''' UpdateBarShapePics and UpdateRebarQuantities.
        ''' </summary>
        Shape = 4
        NumBars = 5
        Dim1 = 6
        Dim2 = 7
        Dim3 = 8
        Dim4 = 9
    End Enum
End Class
