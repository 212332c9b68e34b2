' Validates the horizontal-alignment input block on the main sheet, computes the curve geometry
' through GeometryUtilities.Calc_HorzAlignment and writes the result to a new formatted report
' sheet. The click handler reads the PI count from the button text, checks the coordinate and
' radius cells, and fills an AlignIntersectPoints collection with one IntersectPointClass per row.
' It then sets the initial station and runs the calculation. A tangent-length failure ends the
' handler with a message. Otherwise a new "Alignment Details" sheet is numbered past the highest
' existing one, placed after Tab.Main, filled and styled. Every early exit happens before screen
' updating is switched off or a sheet is added, so a rejected input leaves the workbook unchanged.
Imports Microsoft.Office.Interop.Excel
Imports XlConst = Microsoft.Office.Interop.Excel.Constants
Imports UtilityClassLibrary.GeometryUtilities

Partial Public Class StakingCoordsTaskPane
    Inherits UserControl


#Region "Event Handlers/Procedures - Alignment Coordinates Report"

    Private Sub btnAlignReport_Click(sender As Object, e As EventArgs) Handles btnAlignReport.Click

        Dim WkBk As Workbook = XL.ActiveWorkbook
        Dim WkSht As Worksheet
        ' The alignment name appears in every error message and as the blue heading in J2 of the
        ' report.
        Dim Alignment_ID As Object = txtAlignmentName.Text
        Dim Bln_TangentLthProblem As Boolean
        Dim PI_Class As New AlignIntersectPoints
        Dim CrvPT_Class_PrevPI As IntersectPointClass
        Dim CrvPT_Class As IntersectPointClass
        Dim BlankCellCount As Integer = 0
        Dim BlankOrInvalidCellCount As Integer = 0
        Dim NumOfPIs As Object
        Dim i As Object
        Dim j As Object
        Dim WkSht_Name_Suffix As Object
        Dim HighestAlignmentDetailsWkShtSuffix As Object
        Dim LoopCntr As Integer
        Dim AlignmentRangeObj As Range
        Dim AlignmentReportRng As Range
        Dim AlignmentShadeRng As Range
        Dim CoordCell As Range
        Dim RadiusValue As Object

        ' An empty PI count ends the handler silently, before any range is sized from it.
        If btnNumPIs.Text = "" Then Exit Sub

        NumOfPIs = Val(btnNumPIs.Text)

        ' The coordinate block starts one row below and one column right of the anchor and spans
        ' NumOfPIs rows by 2 columns (E and N); with the anchor at B5 and 4 PIs this is C6:D9.
        Dim AlignCoordsWkSht_NmdRng As Range = Tab.Main.Range("AnchorCell_HorzAlign").Offset(1, 1)
        AlignCoordsWkSht_NmdRng = AlignCoordsWkSht_NmdRng.Resize(NumOfPIs, 2)

        ' Chr(13) & Chr(10) is a line break and Chr(39) an apostrophe, so the name is shown quoted
        ' on its own line; the specific problem is appended later.
        Dim msg1 As String = "An input error was detected in Alignment:" & Chr(13) & Chr(10) & Chr(39) & Alignment_ID & Chr(39) & "." & Chr(13) & Chr(10) & Chr(13) & Chr(10)
        Dim msg2 As String
        Dim msg3 As String

        Dim Calced_TanLength As String, CurveNum As String, BasLinLength As String, PINumber As String

        '***Begin to check Alignmnet info***

        Try
            ' SpecialCells raises an exception when the block has no blank cells, so the empty
            ' Catch lets a fully filled block fall through to the numeric check.
            BlankCellCount = AlignCoordsWkSht_NmdRng.SpecialCells(XlCellType.xlCellTypeBlanks).Cells.Count
            If BlankCellCount > 0 Then
                msg1 = msg1 & BlankCellCount & " EN Coordinate value(s) are blank."
                MessageBox.Show(msg1, "Contoso Bridge Tools", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        Catch ex As Exception
        End Try

        BlankCellCount = 0
        BlankOrInvalidCellCount = 0

        ' This second pass counts every coordinate cell whose value is not numeric, for example
        ' stray text.
        For Each CoordCell In AlignCoordsWkSht_NmdRng
            If Not IsNumeric(CoordCell.Value) Then
                BlankOrInvalidCellCount = BlankOrInvalidCellCount + 1
            End If
        Next

        If BlankOrInvalidCellCount > 0 Then
            msg1 = msg1 & BlankOrInvalidCellCount & " EN Coordinate value(s) are invalid."
            MessageBox.Show(msg1, "Contoso Bridge Tools", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        '***End of checking Alignmnet info***


        '****Begin to check Radius values****

        AlignCoordsWkSht_NmdRng = Tab.Main.Range("AnchorCell_HorzAlign").Offset(1, 3)
        ' The radius column is the third column right of the anchor, one column wide, with the
        ' same rows as the coordinates.
        AlignCoordsWkSht_NmdRng = AlignCoordsWkSht_NmdRng.Resize(NumOfPIs, 1)

        BlankOrInvalidCellCount = 0
        For j = 1 To NumOfPIs

            ' The first and last PIs are the ends of the alignment and carry no curve, so their
            ' radius cells are not checked.
            If j = 1 Or j = NumOfPIs Then
                'Do Nothing ... no curve data should exist (i.e. a straight segment is necessary)
            Else
                ' Value2 of a multi-cell range is a 2-D array indexed from 1, so (j, 1) is the
                ' radius of PI j.
                RadiusValue = AlignCoordsWkSht_NmdRng.Value2(j, 1)
                ' A blank cell comes back as "Nothing"
                If Not IsNothing(RadiusValue) And Not IsNumeric(RadiusValue) Then
                    ' Blank radii pass; only cells that hold something non-numeric are counted.
                    BlankOrInvalidCellCount = BlankOrInvalidCellCount + 1
                End If
            End If
        Next

        If BlankOrInvalidCellCount > 0 Then
            msg1 = msg1 & BlankOrInvalidCellCount & " Radius value(s) are invalid."
            MessageBox.Show(msg1, "Contoso Bridge Tools", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        '****End of checking Radius values****

        NumOfPIs = Val(btnNumPIs.Text)

        AlignCoordsWkSht_NmdRng = Tab.Main.Range("AnchorCell_HorzAlign").Offset(1, 1)
        ' This time three columns are read per row: E, N and radius, taken straight from Value2
        ' into the point's properties.
        AlignCoordsWkSht_NmdRng = AlignCoordsWkSht_NmdRng.Resize(NumOfPIs, 3)

        ' Points are added in sheet-row order, and later code reads them back as PI_Class(i - 1),
        ' so sheet row i matches item i - 1.
        For i = 1 To NumOfPIs
            CrvPT_Class = New IntersectPointClass
            With CrvPT_Class
                .PIx = AlignCoordsWkSht_NmdRng.Value2(i, 1)
                .PIy = AlignCoordsWkSht_NmdRng.Value2(i, 2)
                .Radius = AlignCoordsWkSht_NmdRng.Value2(i, 3)
            End With
            PI_Class.Add(CrvPT_Class)
        Next

        ' StaToDbl turns the station text typed in the pane into the number the calculation starts
        ' from.
        PI_Class.InitialStation = GeometryUtilities.StaToDbl(txtInitialSta.Text)

        ' The calculation fills the stations and curve data of each point and sets
        ' Bln_TangentLthProblem through its ByRef argument.
        Call GeometryUtilities.Calc_HorzAlignment(PI_Class, Bln_TangentLthProblem)

        If Bln_TangentLthProblem Then
            ' The message names the first base line whose run between curves is negative.
            i = 1
            ' The scan stops at the first item whose Run is below -0.000005, so tiny rounding
            ' negatives are ignored; if PI_Class(2) is the first negative one, i ends at 3 and the
            ' message reports Item(3).TanLth, Item(2).BasLinLth and PIs 3 and 4.
            Do While PI_Class(i - 1).Run > -0.000005
                i += 1
            Loop
            With PI_Class
                ' "0.0000" gives four decimals; "##" prints the integer without padding.
                Calced_TanLength = Format((.Item(i).TanLth), "0.0000")
                CurveNum = Format(i, "##")
                BasLinLength = Format((.Item(i - 1).BasLinLth), "0.0000")
                PINumber = Format(i + 1, "##")

                msg2 = "Tangent Length Violation occured in the Alignment:" & Chr(13) & Chr(10) & Chr(39) & Alignment_ID & Chr(39) & "." & Chr(13) & Chr(10) & Chr(13) & Chr(10)
                msg3 = "The calculated Tangent Length of " & Calced_TanLength & ", for Curve No. " & CurveNum & Chr(13) & Chr(10) & _
                       "exceeds the available Base Line Segment Length of " & BasLinLength & Chr(13) & Chr(10) & _
                       "between PI Points No.s " & CurveNum & " and " & PINumber

                msg1 = msg2 & msg3
                MessageBox.Show(msg1, "Contoso Bridge Tools", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End With
            Exit Sub
        End If

        ' Begin to output alignment coordinates ...

        '     Display the next Alignment Details Work Sheet in the work book
        '     Initialize the new Alignment Details worksheet Format

        '***Begin to Add new Alignment Detials Work Sheet in the work book***
        XL.ScreenUpdating = False

        ' The suffix is the last two characters of the name, trimmed and converted with Val, so
        ' "Alignment Details 7" gives 7 and "Alignment Details 12" gives 12; this reads numbers
        ' from 1 to 99.
        For Each WkSht In WkBk.Sheets
            If InStr(WkSht.Name, "Alignment Details") > 0 Then
                WkSht_Name_Suffix = Strings.Right(WkSht.Name, 2)
                WkSht_Name_Suffix = Val(LTrim(WkSht_Name_Suffix))
                If WkSht_Name_Suffix > HighestAlignmentDetailsWkShtSuffix Then
                    HighestAlignmentDetailsWkShtSuffix = WkSht_Name_Suffix
                End If
            End If
        Next

        ' Add the new WorkSheet ...

        If HighestAlignmentDetailsWkShtSuffix > 0 Then
            Dim NumOfWkSht As Integer = WkBk.Sheets.Count
            Dim z As Integer
            For z = 1 To NumOfWkSht
                Dim Find_WkSht_Name As Object = "Alignment Details " & HighestAlignmentDetailsWkShtSuffix
                If WkBk.Sheets(z).Name = Find_WkSht_Name Then
                    Exit For
                End If
            Next
        End If

        WkSht = Tab.Main
        ' Sheets.Add with only the After argument places the new sheet right after the main sheet.
        ' The name takes the highest suffix plus one, because + binds tighter than &, so a highest
        ' suffix of 3 gives "Alignment Details 4".
        WkSht = WkBk.Sheets.Add(, WkSht)
        WkSht.Name = "Alignment Details " & HighestAlignmentDetailsWkShtSuffix + 1

        ' Data rows start at B4, leaving row 3 for headers and row 2 for the title.
        AlignmentRangeObj = WkSht.Cells(4, 2)
        AlignmentReportRng = AlignmentRangeObj.Resize(NumOfPIs, NumColsInRange.AlignReport)

        ' Report columns are 1-based from B: 2-3 are PI coordinates, 5 is delta, 6-7 are radius
        ' and tangent, and 8-16 are PC, PT and centre values plus curve length.
        IntrinsicFunctions.GetRange(AlignmentReportRng(1, 2), NumOfPIs, 2).NumberFormat = "0.00"

        IntrinsicFunctions.GetRange(AlignmentReportRng(1, 5), NumOfPIs, 1).NumberFormat = "0.0000"

        IntrinsicFunctions.GetRange(AlignmentReportRng(1, 6), NumOfPIs, 2).NumberFormat = "0.00"
        IntrinsicFunctions.GetRange(AlignmentReportRng(1, 8), NumOfPIs, 9).NumberFormat = "0.000"

        ' Begin filling in the Alignment's intersection points' values
        CrvPT_Class_PrevPI = New IntersectPointClass
        ' Report row i shows the point for sheet row i, read from item i - 1.
        For i = 1 To NumOfPIs
            CrvPT_Class_PrevPI = PI_Class(i - 1)
            With CrvPT_Class_PrevPI
                AlignmentReportRng(i, 1).Value = i
                AlignmentReportRng(i, 2).Value = .PIx
                AlignmentReportRng(i, 3).Value = .PIy
                AlignmentReportRng(i, 4).Value = .PIsta
                ' The "00+00.00" format shows a station such as 1234.5 as 12+34.50.
                AlignmentReportRng(i, 4).NumberFormat = "00+00.00"

                ' A point with zero radius has no curve, so all twelve curve columns (5 to 16)
                ' show a dash instead of numbers.
                If CrvPT_Class_PrevPI.Radius = 0 Then
                    AlignmentReportRng(i, 5).Value = "-"
                    AlignmentReportRng(i, 6).Value = "-"
                    AlignmentReportRng(i, 7).Value = "-"
                    AlignmentReportRng(i, 8).Value = "-"
                    AlignmentReportRng(i, 9).Value = "-"
                    AlignmentReportRng(i, 10).Value = "-"
                    AlignmentReportRng(i, 11).Value = "-"
                    AlignmentReportRng(i, 12).Value = "-"
                    AlignmentReportRng(i, 13).Value = "-"
                    AlignmentReportRng(i, 14).Value = "-"
                    AlignmentReportRng(i, 15).Value = "-"
                    AlignmentReportRng(i, 16).Value = "-"
                Else
                    AlignmentReportRng(i, 5).Value = .Delta
                    AlignmentReportRng(i, 6).Value = .Radius
                    AlignmentReportRng(i, 7).Value = .TanLth
                    AlignmentReportRng(i, 8).Value = .PCx
                    AlignmentReportRng(i, 9).Value = .PCy
                    AlignmentReportRng(i, 10).Value = .PCsta
                    AlignmentReportRng(i, 10).NumberFormat = "00+00.00"
                    AlignmentReportRng(i, 11).Value = .PTx
                    AlignmentReportRng(i, 12).Value = .PTy
                    AlignmentReportRng(i, 13).Value = .PTsta
                    AlignmentReportRng(i, 13).NumberFormat = "00+00.00"
                    AlignmentReportRng(i, 14).Value = .CrvCntrX
                    AlignmentReportRng(i, 15).Value = .CrvCntrY
                    AlignmentReportRng(i, 16).Value = .CrvLth
                End If
            End With
        Next

        ' Set the format of the worksheet ...
        AlignmentRangeObj = WkSht.Cells(3, 2)
        ' Row 3 holds sixteen headers, one per report column, starting at B3.
        With AlignmentRangeObj
            .Value = "PI No."
            .Offset(0, 1).Value = "PI x"
            .Offset(0, 2).Value = "PI y"
            .Offset(0, 3).Value = "PI Sta"
            .Offset(0, 4).Value = "D (deg)"

            .Offset(0, 5).Value = "Radius (ft)"
            .Offset(0, 6).Value = "Tangent Lth (ft)"
            .Offset(0, 7).Value = "PC x"
            .Offset(0, 8).Value = "PC y"
            .Offset(0, 9).Value = "PC Sta"
            .Offset(0, 10).Value = "PT x"
            .Offset(0, 11).Value = "PT y"
            .Offset(0, 12).Value = "PT Sta"
            .Offset(0, 13).Value = "Curve Center x"
            .Offset(0, 14).Value = "Curve Center y"
            .Offset(0, 15).Value = "Curve Lth (ft)"

            ' In the Symbol font the letter D renders as the Greek delta, so only the first
            ' character of "D (deg)" is switched.
            .Offset(0, 4).Characters(1, 1).Font.Name = "Symbol"
            .BorderAround2(XlLineStyle.xlContinuous)

            ' Offsets 1 to 15 plus the cell itself give each of the sixteen header cells its own
            ' box.
            For LoopCntr = 1 To 15
                .Offset(0, LoopCntr).BorderAround2(XlLineStyle.xlContinuous)
            Next

            .Resize(1, NumColsInRange.AlignReport).HorizontalAlignment = XlConst.xlCenter
            .Resize(1, NumColsInRange.AlignReport).Font.Bold = True
            ' The taller row leaves room for the two-line headers once wrap text is switched on
            ' below.
            .RowHeight = 29.25
        End With


        ' The title is right-aligned in I2 and the name left-aligned in J2, so the two read as one
        ' heading across the column boundary.
        With WkSht.Range("I2")
            .Value = "Horizontal Alignment -"
            .Font.Bold = True
            .HorizontalAlignment = XlConst.xlRight
        End With

        With WkSht.Range("J2")
            .Value = Alignment_ID
            .HorizontalAlignment = XlConst.xlLeft
            .Font.Bold = True
            .Font.Color = Drawing.ColorTranslator.ToOle(Drawing.Color.Blue)
        End With

        WkSht.Range("C2:Q2").BorderAround2(XlLineStyle.xlContinuous)

        ' Columns A:R and S:AO get different tinted backgrounds, and a line on the right edge of R
        ' separates them.
        With WkSht.Columns("A:R").Interior
            .ThemeColor = XlThemeColor.xlThemeColorAccent6
            .TintAndShade = 0.8
        End With

        With WkSht.Columns("S:AO").Interior
            .ThemeColor = XlThemeColor.xlThemeColorAccent1
            .TintAndShade = 0.8
        End With

        WkSht.Columns("R").Borders(XlBordersIndex.xlEdgeRight).LineStyle = XlLineStyle.xlContinuous

        ' Removing the fill from the data block makes the report rows stand out from the tinted
        ' columns around them.
        With AlignmentReportRng.Interior
            .Pattern = XlConst.xlNone
            .TintAndShade = 0
        End With

        ' Every second data row, starting with the second, is shaded grey, but only when there are
        ' more than two PIs.
        If NumOfPIs > 2 Then
            AlignmentRangeObj = WkSht.Cells(4, 2)
            AlignmentShadeRng = AlignmentRangeObj.Resize(NumOfPIs, NumColsInRange.AlignReport)

            For i = 2 To NumOfPIs Step 2
                With AlignmentShadeRng.Rows.Item(i).Interior
                    .ThemeColor = XlThemeColor.xlThemeColorDark1
                    .TintAndShade = -0.15
                End With
            Next
        End If


        ' Dash rows are centred across the twelve curve columns so the dashes line up under the
        ' headers.
        For i = 1 To NumOfPIs
            CrvPT_Class_PrevPI = PI_Class(i - 1)
            If CrvPT_Class_PrevPI.Radius = 0 Then
                IntrinsicFunctions.GetRange(AlignmentReportRng(i, 5), 1, 12).HorizontalAlignment = XlConst.xlCenter
            End If
        Next

        IntrinsicFunctions.GetRange(AlignmentReportRng(1, 1), NumOfPIs, 1).HorizontalAlignment = XlConst.xlCenter
        IntrinsicFunctions.GetRange(AlignmentReportRng(1, 1), NumOfPIs, 1).BorderAround(XlLineStyle.xlContinuous)

        ' The column groups are boxed in threes: PI coordinates and station; delta, radius and
        ' tangent; PC; PT; and centre coordinates with curve length.
        IntrinsicFunctions.GetRange(AlignmentReportRng(1, 2), NumOfPIs, 3).BorderAround(XlLineStyle.xlContinuous)
        IntrinsicFunctions.GetRange(AlignmentReportRng(1, 5), NumOfPIs, 3).BorderAround(XlLineStyle.xlContinuous)
        IntrinsicFunctions.GetRange(AlignmentReportRng(1, 8), NumOfPIs, 3).BorderAround(XlLineStyle.xlContinuous)

        IntrinsicFunctions.GetRange(AlignmentReportRng(1, 11), NumOfPIs, 3).BorderAround(XlLineStyle.xlContinuous)
        IntrinsicFunctions.GetRange(AlignmentReportRng(1, 14), NumOfPIs, 3).BorderAround(XlLineStyle.xlContinuous)

        Dim ColWidth1 As Object = 11
        Dim ColWidth2 As Object = 11.71

        With WkSht
            ' ColWidth2 is used for the PI, PC and PT coordinate pairs and ColWidth1 for the other
            ' value columns.
            .Columns("A").ColumnWidth = 4
            .Columns("B").ColumnWidth = 6.0
            .Columns("C:D").ColumnWidth = ColWidth2
            .Columns("E:H").ColumnWidth = ColWidth1
            .Columns("I:J").ColumnWidth = ColWidth2
            .Columns("K").ColumnWidth = ColWidth1
            .Columns("L:M").ColumnWidth = ColWidth2
            .Columns("N:Q").ColumnWidth = ColWidth1
        End With


        Dim TmpCol_AlignReport As Range


        ' The sixteen header cells from B3 wrap and centre vertically within the taller header
        ' row.
        TmpCol_AlignReport = IntrinsicFunctions.GetRange(WkSht.Cells(3, 2), 1, 16)

        TmpCol_AlignReport.WrapText = True
        TmpCol_AlignReport.VerticalAlignment = XlConst.xlCenter

        ' Sheets.Add activates the new sheet, so these window settings apply to the report; screen
        ' updating is switched back on last.
        XL.ActiveWindow.DisplayGridlines = False
        XL.ActiveWindow.DisplayHeadings = False
        XL.ScreenUpdating = True

    End Sub

#End Region


End Class
