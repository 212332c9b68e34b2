' Maintains a reinforcing-bar quantities table on Excel worksheets whose code name contains
' "tabBarList". The table sits between the named cells AnchorCell_BarList/AnchorCell_BarBends and
' AnchorCell_SubTotal: the bar-bends block (size, mark, number, shape, dimensions) is typed in,
' and the bar-list block (location, shape, bar label, count, length, weight) is filled from it.
' The constructor wires workbook, sheet and ribbon events to the handlers below. These handlers
' show the ribbon group, fill the dimension count when a shape is picked, recalculate lengths and
' weights, resize the table, and copy, delete or rename sheets. Worksheet-editing handlers turn
' off events and screen updating and restore both in a Finally block.
Option Explicit On

Imports Microsoft.Office.Core
Imports System.Windows.Forms
Imports Excel = Microsoft.Office.Interop.Excel

Public Class BarQuantitiesTable

    ''' <summary>
    ''' Widths in columns of the two blocks, used with Resize to turn an anchor cell into the full
    ''' block.
    ''' </summary>
    Enum NumColsInRangeEnum
        BarList = 6
        BarBends = 10
    End Enum
    ''' <summary>
    ''' 1-based column positions inside the bar-list block; the sheet column is the block's first
    ''' column plus the id minus 1 (see the Location lookup in SheetChanged).
    ''' </summary>
    Enum BarListColIDsEnum
        Location = 1
        Shape = 2
        Bar = 3
        NumBars = 4
        Length = 5
        Weight = 6
    End Enum
    ''' <summary>
    ''' 1-based column positions inside the bar-bends block; Dim1 to Dim4 are four adjacent columns
    ''' read together when lengths are summed.
    ''' </summary>
    Enum BarBendsColIDsEnum
        Size = 1
        Mark = 2
        Num = 3
        Shape = 4
        NumDims = 5
        NumBars = 6
        Dim1 = 7
        Dim2 = 8
        Dim3 = 9
        Dim4 = 10
    End Enum
    ''' <summary>
    ''' Finds worksheets by their code name rather than their tab name, so renaming a tab does not
    ''' break the lookup.
    ''' </summary>
    Public Class WorksheetCodeName
        ''' <summary>
        ''' Searches again on every read, so it follows whichever workbook is active at the time.
        ''' </summary>
        ReadOnly Property BarShapes As Excel.Worksheet
            Get
                mBarShapes = GetWorkSheetByCodeName("tabBarShapes")
                Return mBarShapes
            End Get
        End Property
        Private mBarQnts As Excel.Worksheet, mBarShapes As Excel.Worksheet

        ''' <summary>
        ''' Walks the active workbook's worksheets from 1 to Count and returns the first whose
        ''' CodeName matches exactly; if none matches the function falls through and returns
        ''' Nothing.
        ''' </summary>
        Function GetWorkSheetByCodeName(CodeName As String) As Excel.Worksheet
            Dim WS As Excel.Worksheet

            For Ndx As Integer = 1 To XL.ActiveWorkbook.Worksheets.Count
                WS = XL.ActiveWorkbook.Worksheets(Ndx)
                If WS.CodeName = CodeName Then Return WS
            Next
        End Function

    End Class

    Public Class RGBColors
        Public Shared Property Red
        Public Shared Property Green
        Public Shared Property Blue
    End Class

    Private Tab As WorksheetCodeName
    ''' <summary>
    ''' One form instance lives as long as this object, so repeated clicks of the bar-bends button
    ''' reuse the same window.
    ''' </summary>
    Private frmBarBends As New frmBarBends
    ''' <summary>
    ''' Used to unprotect the workbook before a structural change (copy, delete, rename a sheet) and
    ''' to protect it again afterwards.
    ''' </summary>
    Private Const Password As String = "WORKBOOK_PASSWORD"

    ''' <summary>
    ''' XL must be set first, because every handler subscribed below reads the application through
    ''' it.
    ''' </summary>
    Sub New()
        XL = Globals.ThisAddIn.Application
        Tab = New WorksheetCodeName

        AddHandler Globals.ThisAddIn.WorkbookOpen, AddressOf WorkbookOpen
        AddHandler Globals.ThisAddIn.SheetChanged, AddressOf SheetChanged
        AddHandler Globals.ThisAddIn.SheetActiveate, AddressOf SheetActivate
        AddHandler Globals.ThisAddIn.WorkbookActivate, AddressOf WorkbookActivate

        With Globals.Ribbons.Ribbon1
            AddHandler .btnBarListTable_Update.Click, AddressOf btnBarListTable_Update_Click
            AddHandler .btnBarListTable_BarBends.Click, AddressOf btnBarListTable_BarBends_Click
            AddHandler .btnBarList_EditNumRows.Click, AddressOf btnBarListTable_NumRows_Click
            AddHandler .btnBarList_CopyWorksheet.Click, AddressOf btnBarList_CopyWorksheet_Click
            AddHandler .btnBarList_DeleteWorksheet.Click, AddressOf btnBarList_DeleteWorksheet_Click
            AddHandler .btnBarList_RenameWorksheet.Click, AddressOf btnBarList_RenameWorksheet_Click
        End With
    End Sub
    ''' <summary>
    ''' Shows the ribbon group only when the workbook's WorkbookID custom property equals
    ''' "BarQuantitiesTable"; WorkbookActivate repeats this so switching between open workbooks
    ''' updates the ribbon too.
    ''' </summary>
    Private Sub WorkbookOpen(ActiveWorkbook As Excel.Workbook)
        Dim isBarQnt As Boolean, GCDP As New GetCustomDocumentProperties

        With Globals.Ribbons.Ribbon1
            If GCDP.WorkbookID = "BarQuantitiesTable" Then isBarQnt = True
            If isBarQnt Then
                .grpBarQuantitiesTable.Visible = True
            Else
                .grpBarQuantitiesTable.Visible = False
            End If
        End With
    End Sub
    Private Sub WorkbookActivate(ActiveWorkbook As Excel.Workbook)
        Dim isBarQnt As Boolean, GCDP As New GetCustomDocumentProperties

        With Globals.Ribbons.Ribbon1
            If GCDP.WorkbookID = "BarQuantitiesTable" Then isBarQnt = True
            If isBarQnt Then
                .grpBarQuantitiesTable.Visible = True
            Else
                .grpBarQuantitiesTable.Visible = False
            End If
        End With
    End Sub
    Private Sub SheetActivate(Sheet As Object)
        Dim GCDP As New GetCustomDocumentProperties

        If GCDP.WorkbookID <> "BarQuantitiesTable" Then Exit Sub


    End Sub
    ''' <summary>
    ''' When a shape name is entered in the bar-bends Shape column, writes how many dimensions that
    ''' shape uses (1 to 4) into the NumDims column of the same row.
    ''' </summary>
    Private Sub SheetChanged(Sheet As Object, Target As Excel.Range)
        Dim GCDP As New GetCustomDocumentProperties
        Dim WS As Excel.Worksheet = Sheet, Shp As Excel.Shape

        If GCDP.WorkbookID <> "BarQuantitiesTable" Then Exit Sub
        If InStr(WS.CodeName, "tabBarList") = 0 Then Exit Sub

        Try
            ' Events are off so that writing the NumDims cell does not raise SheetChanged again.
            XL.EnableEvents = False
            XL.ScreenUpdating = False

            Dim rgAnchor As Excel.Range, rgBarList As Excel.Range
            Dim rgBarBends As Excel.Range, rgShape As Excel.Range
            Dim rgTotal As Excel.Range

            ' Data starts one row below the anchor and ends just above the subtotal row; e.g.
            ' anchor on row 5 and subtotal on row 15 give rows 6 to 14, NumRows = 15 - 6 = 9.
            rgAnchor = WS.Range("AnchorCell_BarList").Offset(1, 0)
            Dim r1 = rgAnchor.Row, r2 = WS.Range("AnchorCell_SubTotal").Row
            Dim NumRows = r2 - r1
            rgBarList = rgAnchor.Resize(NumRows, NumColsInRangeEnum.BarList)
            rgAnchor = WS.Range("AnchorCell_BarBends").Offset(1, 0)
            rgBarBends = rgAnchor.Resize(NumRows, NumColsInRangeEnum.BarBends)

            rgShape = rgBarBends.Columns(BarBendsColIDsEnum.Shape)
            ' Only the first column of the change is tested; an Exit Sub here still runs the
            ' Finally block, so events are turned back on.
            If Target.Column <> rgShape.Column Then Exit Sub

            ' Target(N) walks the changed cells in order, so a multi-row paste into the Shape
            ' column is handled cell by cell.
            For N = 1 To Target.Rows.Count
                If XL.Intersect(Target(N), rgBarBends) Is Nothing Then Continue For

                Dim TestRow = Target(N).Row, TestCol = rgBarList.Column + BarListColIDsEnum.Location - 1

                ' Rows without a Location in the bar-list block, read on the same worksheet row,
                ' are skipped; this relies on both blocks sharing row numbers.
                If WS.Cells(TestRow, TestCol).value = "" Then Continue For

                If rgShape.Column = Target(N).Column Then
                    Dim FlagVal As Boolean = False
                    ' The cell text must match the name of a drawing on the bar-shapes sheet;
                    ' non-text values never match. After Exit For, Shp still refers to the matched
                    ' shape.
                    For Each Shp In Tab.BarShapes.Shapes
                        Dim Val = Target(N).value
                        If TypeOf Val Is String Then
                            If Shp.Name = Val Then
                                FlagVal = True
                                Exit For
                            End If
                        End If
                    Next
                    If Not FlagVal Then Continue For

                    ' Groups shape names by how many of Dim1 to Dim4 they use;
                    ' UpdateRebarQuantities uses the same grouping to decide how many dimensions
                    ' to add.
                    Dim FlagVal2
                    Select Case Shp.Name
                        Case CCSBarQuantities.BarShapeID.Straight
                            FlagVal2 = 1
                        Case CCSBarQuantities.BarShapeID.Hairpin,
                         CCSBarQuantities.BarShapeID.L_Shape,
                         CCSBarQuantities.BarShapeID.SingleBend,
                         CCSBarQuantities.BarShapeID.Varies
                            FlagVal2 = 2
                        Case CCSBarQuantities.BarShapeID.DoubleBend, CCSBarQuantities.BarShapeID.U_Shape,
                         CCSBarQuantities.BarShapeID.LiftingHoop
                            FlagVal2 = 3
                        Case CCSBarQuantities.BarShapeID.OpenStirrup,
                         CCSBarQuantities.BarShapeID.ClosedStirrup
                            FlagVal2 = 4
                    End Select

                    ' Writes the count into the NumDims column of the row where the shape was
                    ' entered.
                    TestRow = Target(N).Row : TestCol = rgBarBends.Column + BarBendsColIDsEnum.NumDims - 1
                    WS.Cells(TestRow, TestCol).value = FlagVal2
                    TestRow = Target(N).Row : TestCol = rgBarList.Column + BarListColIDsEnum.Shape - 1

                    rgTotal = WS.Cells(TestRow, TestCol)
                End If
            Next

        Catch ex As Exception
        Finally
            ' Reached after normal completion, an early Exit Sub, or an exception, which the empty
            ' Catch discards.
            XL.EnableEvents = True
            XL.ScreenUpdating = True
        End Try

    End Sub

    Private Sub btnBarListTable_Update_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs)
        UpdateRebarQuantities()
    End Sub
    ''' <summary>
    ''' Shown modelessly; a click while the form is already visible does nothing.
    ''' </summary>
    Private Sub btnBarListTable_BarBends_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs)
        If frmBarBends.Visible Then Exit Sub
        frmBarBends.Show()
    End Sub

    ''' <summary>
    ''' Grows or shrinks the table to a row count typed by the user, keeping borders, formats, shape
    ''' validation and the subtotal consistent.
    ''' </summary>
    Private Sub btnBarListTable_NumRows_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs)
        Dim WS As Excel.Worksheet = XL.ActiveSheet, Shp As Excel.Shape

        If InStr(WS.CodeName, "tabBarList") = 0 Then Exit Sub
        With WS
            Dim rgAnchor_BarList As Excel.Range = WS.Range("AnchorCell_BarList")
            Dim rgAnchor_BarBends As Excel.Range = WS.Range("AnchorCell_BarBends")

            Dim r1 As Object = .Range("AnchorCell_BarList").Row + 1, r2 As Object = .Range("AnchorCell_SubTotal").Row - 1
            ' Same count as SheetChanged uses: rows strictly between the bar-list anchor and the
            ' subtotal row.
            Dim CurNumRows As Object = r2 - r1 + 1 ' the current number of rows in the table
            Dim NewNumRows, Rslt

            Dim Prompt = "Enter a new number of rows."
            NewNumRows = XL.InputBox(Prompt, "Contoso Bridge Tools", CurNumRows)

            ' Cancelling Excel's InputBox returns False, which compares equal to the text "False".
            If NewNumRows = "False" Then Exit Sub

            Dim InputVal = NewNumRows, Msg$
            ' Select Case False runs the first case whose test is False, i.e. the first failed
            ' check: "abc" fails IsNumeric, while "0" passes that and fails the minimum of 1.
            Select Case False
                Case IsNumeric(InputVal)
                    Msg = "The value entered for number of rows, '" & InputVal & "' ,is not valid."
                    MessageBox.Show(Msg, "Contoso Bridge Tools", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                Case Val(InputVal) >= 1
                    Msg = "The minimum number of rows required is 1."
                    MessageBox.Show(Msg, "Contoso Bridge Tools", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
            End Select
            If InputVal = CurNumRows Then Exit Sub

            ' Shrinking deletes rows and their input, so the user must confirm it first.
            If NewNumRows < CurNumRows Then
                Msg = "Reducing the number of rows may result in a loss of input." & vbNewLine & vbNewLine & "Do you wish to continue?" & vbNewLine
                Rslt = MessageBox.Show(Msg, "Contoso Bridge Tools", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning)
                If Rslt = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
            End If

            NewNumRows = Val(NewNumRows)

            Try
                XL.ScreenUpdating = False : XL.EnableEvents = False

                ' Growing: cells are inserted at the subtotal row, pushing the subtotal down, and
                ' then every affected row and column is given its borders again.
                If NewNumRows > CurNumRows Then
                    Dim Col1 = rgAnchor_BarList.Column, Col2

                    Dim Rw = .Range("AnchorCell_SubTotal").Row ' first row for inserted rows

                    Dim rg = .Cells(Rw, Col1)
                    Dim NumIns = NewNumRows - CurNumRows
                    ' Only the six bar-list columns are shifted here; the bar-bends columns get
                    ' their own insert below.
                    rg = rg.Resize(NumIns, NumColsInRangeEnum.BarList) 'BarList
                    rg.Insert(Excel.XlInsertShiftDirection.xlShiftDown)

                    r1 = rgAnchor_BarList.Row + 1
                    ' r2 is now the last data row of the resized table, e.g. r1 = 6 with 12 rows
                    ' gives r2 = 17.
                    r2 = r1 + (NewNumRows - 1)
                    For N = r1 To r2
                        rg = .Cells(N, rgAnchor_BarList.Column) 'BarList
                        BorderAround(rg, 1, NumColsInRangeEnum.BarList, Excel.XlLineStyle.xlContinuous, Excel.XlBorderWeight.xlThin)
                    Next

                    rg = rgAnchor_BarList
                    ' NumIns is reused and now holds the full new row count, not the number
                    ' inserted; the border passes and the bar-bends insert below use this value.
                    NumIns = (r2 - r1) + 1
                    For Ndx = 1 To 6
                        rg = GetRange(rgAnchor_BarList.Offset(1, Ndx - 1), NumIns, 1)
                        ' The first three bar-list columns get a medium outline and the rest a
                        ' thin one.
                        If Ndx <= 3 Then
                            rg.BorderAround2(LineStyle:=Excel.XlLineStyle.xlContinuous, Weight:=Excel.XlBorderWeight.xlMedium)
                        Else
                            rg.BorderAround2(LineStyle:=Excel.XlLineStyle.xlContinuous, Weight:=Excel.XlBorderWeight.xlThin)
                        End If
                    Next

                    ' The subtotal row has already moved down from the first insert, so this row
                    ' is the new last data row.
                    Rw = .Range("AnchorCell_SubTotal").Row - 1
                    Col2 = rgAnchor_BarBends.Column
                    rg = .Cells(Rw, Col2) 'BarBends
                    rg = rg.Resize(NumIns, NumColsInRangeEnum.BarBends) 'BarBends
                    rg.Insert(Excel.XlInsertShiftDirection.xlShiftDown)

                    BorderAround(rgAnchor_BarList.Offset(1, 0), NumIns, NumColsInRangeEnum.BarList, Excel.XlLineStyle.xlContinuous, Excel.XlBorderWeight.xlMedium)
                    Dim rgSource = GetRange(rgAnchor_BarBends.Offset(1, 0), 1, 10)
                    Dim rgDest = GetRange(rgAnchor_BarBends.Offset(1, 0), NewNumRows, 10)
                    ' Formats of the first bar-bends data row are copied down to every row,
                    ' including the inserted ones.
                    rgSource.Copy()
                    rgDest.PasteSpecial(Excel.XlPasteType.xlPasteFormats)

                    For N = r1 To r2
                        rg = .Cells(N, rgAnchor_BarBends.Column) 'BarBends
                        BorderAround(rg, 1, NumColsInRangeEnum.BarBends, Excel.XlLineStyle.xlContinuous, Excel.XlBorderWeight.xlThin)
                    Next

                    For Ndx = 1 To 10
                        BorderAround(rgAnchor_BarBends.Offset(1, Ndx - 1),
                                     NumIns, 1, Excel.XlLineStyle.xlContinuous, Excel.XlBorderWeight.xlThin)
                    Next

                    BorderAround(rgAnchor_BarBends.Offset(1, 0), NumIns, NumColsInRangeEnum.BarBends, Excel.XlLineStyle.xlContinuous, Excel.XlBorderWeight.xlMedium)

                    ' Offset column 3 is the Shape column; copying its data validation down gives
                    ' every Shape cell the same list of allowed entries.
                    rgSource = rgAnchor_BarBends.Offset(1, 3)
                    rgDest = GetRange(rgSource, NewNumRows, 1)
                    rgSource.Copy()
                    rgDest.PasteSpecial(Excel.XlPasteType.xlPasteValidation, Excel.XlPasteSpecialOperation.xlPasteSpecialOperationNone)

                Else
                    ' r1 becomes the first row to remove, e.g. rows 6 to 15 reduced to 4 rows give
                    ' r1 = 10, so rows 15 down to 10 are deleted.
                    r1 = r1 + NewNumRows
                    ' Deleting from the bottom up keeps the row numbers of rows not yet deleted
                    ' unchanged; whole rows go, so both blocks shrink together.
                    For rw = r2 To r1 Step -1
                        .Rows(rw).EntireRow.Delete(Shift:=Excel.XlDeleteShiftDirection.xlShiftUp)
                    Next
                    BorderAround(rgAnchor_BarList.Offset(1, 0), NewNumRows, NumColsInRangeEnum.BarList, Excel.XlLineStyle.xlContinuous, Excel.XlBorderWeight.xlMedium)
                    BorderAround(rgAnchor_BarBends.Offset(1, 0), NewNumRows, NumColsInRangeEnum.BarBends, Excel.XlLineStyle.xlContinuous, Excel.XlBorderWeight.xlMedium)

                    ' Offset column 5 is the Weight column; the subtotal is summed again over the
                    ' rows that remain.
                    Dim rg = GetRange(rgAnchor_BarList.Offset(1, 5), NewNumRows, 1) 'BarList
                    Dim TotalRows = rg.Rows.Count, RowTotal
                    For N = 1 To TotalRows
                        RowTotal += rg.Cells(N, 1).Value2
                    Next
                    .Range("AnchorCell_SubTotal").Value = RowTotal
                End If

                ' After either resize, drawings whose names appear in BarShapeID.ShapeList are
                ' removed from this sheet; shapes with other names stay.
                For Each shp In WS.Shapes
                    Dim FlagFound As Boolean = False
                    For Ndx = 1 To CCSBarQuantities.BarShapeID.ShapeList.Count
                        If shp.Name = CCSBarQuantities.BarShapeID.ShapeList(Ndx - 1) Then FlagFound = True : Exit For
                    Next
                    If Not FlagFound Then Continue For

                    shp.Delete()
                Next

            Catch ex As Exception
                MessageBox.Show(ex.Message, "Contoso Bridge Tools", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                XL.EnableEvents = True : XL.ScreenUpdating = True
            End Try


        End With


    End Sub
    ''' <summary>
    ''' Structure protection blocks adding sheets, so the workbook is unprotected only for the copy.
    ''' </summary>
    Private Sub btnBarList_CopyWorksheet_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs)
        Dim WB As Excel.Workbook = XL.ActiveWorkbook

        WB.Unprotect(Password)
        WB.ActiveSheet.Copy(After:=XL.ActiveWorkbook.ActiveSheet)
        ' The copy becomes the active sheet, so it is the copy whose tab is colored.
        WB.ActiveSheet.Tab.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.OrangeRed)
        WB.Protect(Password)
    End Sub
    Private Sub btnBarList_DeleteWorksheet_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs)
        Dim WS As Excel.Worksheet = XL.ActiveSheet, Msg, Rslt
        ' The sheet with code name tabBarList_01 is kept so the workbook always has one bar-list
        ' sheet to copy from.
        If WS.CodeName = "tabBarList_01" Then
            Msg = "This worksheet can not be deleted." & vbNewLine
            MessageBox.Show(Msg, "Contoso Bridge Tools", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Msg = "Are you sure you want to delete this worksheet?" & vbNewLine
        ' Button2 makes Cancel the default, so pressing Enter does not delete the sheet.
        Rslt = MessageBox.Show(Msg, "Contoso Bridge Tools", MessageBoxButtons.OKCancel,
                               MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        If Rslt = System.Windows.Forms.DialogResult.Cancel Then Exit Sub

        ' Suppresses Excel's own delete confirmation, since the user has already confirmed; alerts
        ' are switched back on afterwards.
        XL.Application.DisplayAlerts = False
        XL.ActiveWorkbook.Unprotect(Password)
        XL.ActiveWorkbook.ActiveSheet.Delete()

        XL.ActiveWorkbook.Protect(Password)
        XL.Application.DisplayAlerts = True
    End Sub
    ''' <summary>
    ''' Renames the active sheet after refusing a name equal to an existing sheet name; the
    ''' comparison is an exact string match.
    ''' </summary>
    Private Sub btnBarList_RenameWorksheet_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs)
        Dim OldName = XL.ActiveSheet.Name
        Dim Prompt = "Enter a new Worksheet name."
        Dim NewName = XL.InputBox(Prompt, "Contoso Bridge Tools", OldName)

        If NewName = "False" Then Exit Sub

        For Each WS As Excel.Worksheet In XL.ActiveWorkbook.Sheets
            If WS.Name = NewName Then
                Dim Msg = "A Worksheet with the name '" & NewName & "' already exists." & vbNewLine
                MessageBox.Show(Msg, "Contoso Bridge Tools", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
        Next

        XL.ActiveWorkbook.Unprotect(Password)
        XL.ActiveSheet.Name = NewName
        XL.ActiveWorkbook.Protect(Password)
    End Sub
    ''' <summary>
    ''' Rebuilds each bar-list row from its bar-bends inputs (label, count, length, weight) and then
    ''' rewrites the weight subtotal.
    ''' </summary>
    Private Sub UpdateRebarQuantities()
        Dim BarShapeID As New CCSBarQuantities.BarShapeID
        Dim WS As Excel.Worksheet = XL.ActiveSheet

        If InStr(WS.CodeName, "tabBarList") = 0 Then Exit Sub
        Try
            XL.Application.ScreenUpdating = False
            XL.Application.EnableEvents = False

            Dim rgAnchor_BarList As Excel.Range, rgAnchor_BarBends As Excel.Range
            rgAnchor_BarList = WS.Range("AnchorCell_BarList").Offset(1, 0)
            rgAnchor_BarBends = WS.Range("AnchorCell_BarBends").Offset(1, 0)

            ' The last row is found by looking up from the bottom of the sheet in the Location
            ' column, so every row down to the last non-empty cell there is processed.
            Dim r1 = rgAnchor_BarList.Row, r2 = WS.Cells(WS.Rows.Count, rgAnchor_BarList.Column).End(Excel.XlDirection.xlUp).Row
            Dim NumRows = r2 - r1 + 1
            Dim rgBarList As Excel.Range = rgAnchor_BarList.Resize(NumRows, NumColsInRangeEnum.BarList)
            Dim rgBarBends As Excel.Range = rgAnchor_BarBends.Resize(NumRows, NumColsInRangeEnum.BarBends)

            For rwList = 1 To NumRows
                ' Rows without a Location are left untouched, but their existing Weight still
                ' counts in the subtotal below.
                If rgBarList.Value2(rwList, BarListColIDsEnum.Location) = "" Then Continue For
                Dim Tp = rgBarBends.Value2(rwList, BarBendsColIDsEnum.Size)
                Dim Mk = rgBarBends.Value2(rwList, BarBendsColIDsEnum.Mark)
                Dim Nm = rgBarBends.Value2(rwList, BarBendsColIDsEnum.Num)
                Dim Txt = Tp & Mk & Nm
                ' Size, mark and number are joined into the label, e.g. 5, "A" and "01" give 5A01;
                ' the leading apostrophe keeps Excel from turning it into a number.
                rgBarList.Value2(rwList, BarListColIDsEnum.Bar) = "'" & Txt

                Dim NumBars = rgBarBends.Value2(rwList, BarBendsColIDsEnum.NumBars)
                rgBarList.Value2(rwList, BarListColIDsEnum.NumBars) = NumBars
                Dim Shp = rgBarBends.Value2(rwList, BarBendsColIDsEnum.Shape)

                Dim FlagFound = False, Shp2 As Excel.Shape
                ' The shape text is matched by name against the drawings on the bar-shapes sheet;
                ' rows whose shape is not found keep their current length and weight.
                For Each Shp2 In Tab.BarShapes.Shapes
                    If TypeOf Shp Is String Then
                        If Shp2.Name = Shp Then
                            FlagFound = True
                            Exit For
                        End If
                    End If
                Next
                If Not FlagFound Then Continue For

                ' Integer that stays 0 if the name fits no group, in which case no dimensions are
                ' added and the length is 0.
                Dim ShapeNum%
                Select Case Shp2.Name
                    Case CCSBarQuantities.BarShapeID.Straight
                        ShapeNum = 1
                    Case CCSBarQuantities.BarShapeID.Hairpin,
                         CCSBarQuantities.BarShapeID.L_Shape,
                         CCSBarQuantities.BarShapeID.SingleBend,
                         CCSBarQuantities.BarShapeID.Varies
                        ShapeNum = 2
                    Case CCSBarQuantities.BarShapeID.DoubleBend, CCSBarQuantities.BarShapeID.U_Shape,
                         CCSBarQuantities.BarShapeID.LiftingHoop
                        ShapeNum = 3
                    Case CCSBarQuantities.BarShapeID.OpenStirrup,
                         CCSBarQuantities.BarShapeID.ClosedStirrup
                        ShapeNum = 4
                End Select

                ' A 1-by-4 range over Dim1 to Dim4; only the first ShapeNum of these cells are
                ' added.
                Dim r3 = rgBarBends.Cells(rwList, BarBendsColIDsEnum.Dim1).Resize(1, 4)
                Dim LthTot As Object = 0, Dim1
                For N = 1 To ShapeNum
                    Dim1 = r3.Value2(1, N)
                    ' Some legs occur twice in the bar: Hairpin doubles Dim1, OpenStirrup Dim2,
                    ' LiftingHoop Dim1 and Dim3, ClosedStirrup Dim1 and Dim2. Varies halves both
                    ' dimensions, giving their average, e.g. 10 and 14 give 5 + 7 = 12.
                    Select Case Shp
                        Case CCSBarQuantities.BarShapeID.Hairpin
                            If N = 1 Then Dim1 = Dim1 + Dim1
                        Case CCSBarQuantities.BarShapeID.OpenStirrup
                            If N = 2 Then Dim1 = Dim1 + Dim1
                        Case CCSBarQuantities.BarShapeID.LiftingHoop
                            If N = 1 Or N = 3 Then Dim1 = Dim1 + Dim1
                        Case CCSBarQuantities.BarShapeID.Varies
                            Dim1 = Dim1 / 2
                        Case CCSBarQuantities.BarShapeID.ClosedStirrup
                            If N = 1 Or N = 2 Then Dim1 = Dim1 + Dim1
                    End Select
                    LthTot += Dim1
                Next

                rgBarList.Cells(rwList, BarListColIDsEnum.Bar).Value = "'" & Txt
                Dim bpc = GetBarProps(Tp)
                ' The length is rounded up to whole inches before use, and Fix(...) + 1 rounds the
                ' weight up; e.g. a product of 78.2 becomes 79, and an exact 78 also becomes 79.
                Dim Wgt = Fix(NumBars * RoundUpBarLth(LthTot) * BarPropertiesClass.Wgt) + 1
                rgBarList.Cells(rwList, BarListColIDsEnum.NumBars).Value = NumBars
                rgBarList.Cells(rwList, BarListColIDsEnum.Length).Value = FormatBarLth(LthTot)

                rgBarList.Cells(rwList, BarListColIDsEnum.Weight).Value = Wgt

                ' Varies rows show "VARIES" in place of a length, while their weight is still
                ' based on the average length.
                If Shp = BarShapeID.Varies Then rgBarList.Cells(rwList, BarListColIDsEnum.Length).Value = "VARIES"

            Next

            ' r2 is reused as the running weight total over every row of the block.
            r2 = 0
            For N = 1 To NumRows
                r2 += rgBarList.Value2(N, BarListColIDsEnum.Weight)
            Next
            WS.Range("AnchorCell_SubTotal").value = r2
            WS.Range("A1").Select()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Contoso Bridge Tools", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            XL.Application.ScreenUpdating = True
            XL.Application.EnableEvents = True

        End Try

    End Sub
    ''' <summary>
    ''' Turns decimal feet into feet-inches text snapped to whole inches. Within 1/8 inch of a whole
    ''' inch it rounds to the nearest inch; otherwise it rounds up. E.g. 7.44 gives 5.28 inches,
    ''' which becomes 7'-6", and 7.99 gives 8'-0".
    ''' </summary>
    Private Function FormatBarLth(BarLth As Double)
        Dim x1, x2, x3, Ndx%, x
        x1 = Fix(BarLth)

        ' Rounding the fraction to 4 places first removes floating-point noise before it is
        ' converted to inches.
        x2 = Math.Round(BarLth - x1, 4) * 12
        x3 = Math.Round(x2, 3)

        x = 0.125 : Ndx = 0
        Do
            Dim Tp = Math.Abs(x3 - Ndx)
            ' Each whole inch 0 to 12 is checked in turn. Near a whole inch, x2 snaps to it, and
            ' at 12 a foot is carried. Strictly between Ndx and Ndx+1 it is raised to Ndx+1; later
            ' passes leave it there because x2 is no longer above the next Ndx.
            If Tp < x Then
                If Ndx = 12 Then
                    x1 += 1 : x2 = 0
                Else
                    x2 = Ndx
                End If
            ElseIf x2 > Ndx And x2 < (Ndx + 1) Then
                x2 = Ndx + 1
            End If
            Ndx += 1
        Loop Until Ndx > 12
        ' Catches 12 inches reached by rounding up (e.g. 11.5 inches) rather than by the 1/8-inch
        ' snap, carrying it into the next foot.
        If x2 = 12 Then x1 += 1 : x2 = 0

        Return x1 & "'-" & x2 & """"

    End Function
    ''' <summary>
    ''' Same inch snapping as FormatBarLth, but returns decimal feet without a carry step: 7.44
    ''' gives 7 + 6/12 = 7.5, and 12 inches gives x1 + 1.
    ''' </summary>
    Private Function RoundUpBarLth(BarLth As Double)
        Dim x1, x2, x3, Ndx%, x
        x1 = Fix(BarLth)

        x2 = Math.Round(BarLth - x1, 4) * 12
        x3 = Math.Round(x2, 3)

        x = 0.125 : Ndx = 0
        Do
            Dim Tp = Math.Abs(x3 - Ndx)
            If Tp < x Then
                x2 = Ndx
            ElseIf x2 > Ndx And x2 < (Ndx + 1) Then
                x2 = Ndx + 1
            End If
            Ndx += 1
        Loop Until Ndx > 12

        Return x1 + (x2 / 12)

    End Function

    ''' <summary>
    ''' Resizes from the anchor to NumRows by NumCols and draws only the outline of that block, not
    ''' the inner cell borders.
    ''' </summary>
    Sub BorderAround(AnchorCell As Excel.Range, NumRows As Object, NumCols As Object, LineStyle As Excel.XlLineStyle, LineWgt As Excel.XlBorderWeight)
        Dim rg = AnchorCell.Resize(NumRows, NumCols)
        rg.BorderAround2(LineStyle:=LineStyle, Weight:=LineWgt)

    End Sub
End Class
