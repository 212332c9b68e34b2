' Builds an estimate workbook's "Estimated Quantities" and "Reference Notes" sheets from the item
' rows of its first sheet and of any sheets whose names start with "Alternate". It also keeps two
' ribbon buttons enabled only when the workbook looks like a master sheet. Workbook-open,
' workbook-activate and sheet-activate handlers detect a master by the exact title text in cell C3
' of the first sheet, then switch the buttons on or off. The add button rebuilds both output
' sheets, optionally first importing an alternate sheet from another workbook, and always writes
' quantities before notes. All Excel access goes through the shared XL application object, which
' the constructor sets.
Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop.Excel.Constants
Imports Microsoft.Office.Core

Public Class Masterworks

    ''' <summary>
    ''' Used only in AddRefNotesSheet, where non-breaking spaces in note text become ordinary
    ''' spaces.
    ''' </summary>
    Const vbSpace As Char = Chr(32)

    ''' <summary>
    ''' Read from the add-in's ribbon when the instance is built, so the ribbon must already exist
    ''' before this class is constructed.
    ''' </summary>
    Private Ribbon As BridgeToolsRibbon = Globals.Ribbons.Ribbon1
    ''' <summary>
    ''' Sets XL before wiring any handler, because every handler and helper below reaches Excel
    ''' through it. Each ribbon button handler is added once per instance, so a second instance
    ''' would run the click logic twice.
    ''' </summary>
    Public Sub New()
        XL = Globals.ThisAddIn.Application
        AddHandler Globals.ThisAddIn.WorkbookOpen, AddressOf WorkbookOpen
        AddHandler Globals.ThisAddIn.WorkbookActivate, AddressOf WorkbookActivate
        AddHandler Globals.ThisAddIn.SheetActiveate, AddressOf SheetActivate
        AddHandler Ribbon.btnAddQuantitiesSheets.Click, AddressOf btnAddQuantitiesSheets_Click
        AddHandler Ribbon.btnUpdateQuantitiesTitle.Click, AddressOf btnUpdateQntsTitle_Click
    End Sub

    ''' <summary>
    ''' Re-evaluates only the update-title button on every sheet change, always looking at the first
    ''' sheet of the active workbook rather than at the sheet just activated.
    ''' </summary>
    Private Sub SheetActivate(Sht As Object)
        Dim GetCustomDocumentProperties As New GetCustomDocumentProperties
        Dim MasterSheetBol As Boolean
        Dim EstdQntsSheet As Worksheet = XL.ActiveWorkbook.Sheets(1)
        Dim BrdgLineTitle As String = "ESTIMATED PROJECT QUANTITIES AND REFERENCE NOTES"

        With Ribbon
            ' A number in C3 means the first sheet is not a master sheet; the handler leaves both
            ' buttons in whatever state they already had.
            If IsNumeric(EstdQntsSheet.Range("C3").Value) Then Exit Sub

            ' Only an exact match of the full title string marks the workbook as a master; any
            ' other text leaves MasterSheetBol False.
            If EstdQntsSheet.Range("C3").Value = BrdgLineTitle Then MasterSheetBol = True

            Dim QntsSheetBol As Boolean
            ' Stops at the first sheet whose name is exactly "Estimated Quantities"; the button
            ' needs both this sheet and the master title.
            For Each ws As Worksheet In XL.ActiveWorkbook.Sheets
                If ws.Name = "Estimated Quantities" Then QntsSheetBol = True : Exit For
            Next
            With .btnUpdateQuantitiesTitle
                If MasterSheetBol = True Then
                    If QntsSheetBol = True Then
                        .Enabled = True
                    Else
                        .Enabled = False
                    End If
                Else
                    .Enabled = False
                End If
            End With
        End With

    End Sub

    ''' <summary>
    ''' Lets the user pick a title from the form's list box and writes it, upper-cased, into cell A1
    ''' of the "Estimated Quantities" sheet, replacing the merged heading that AddEstdQntsSheet puts
    ''' there.
    ''' </summary>
    Private Sub btnUpdateQntsTitle_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs)
        Dim frmUpdateQuantitiesTitle As New frmUpdateQuantitiesTitle
        With frmUpdateQuantitiesTitle
            Dim EstQntsTitles As System.Windows.Forms.ListBox = .lstEstQntsTitles

            ' The sheet is looked up by name before the dialog opens. The activation handlers
            ' enable this button only after finding that sheet.
            Dim EstdQntsSheet As Worksheet = XL.ActiveWorkbook.Sheets("Estimated Quantities")
            Dim DR = .ShowDialog
            If DR = DialogResult.Cancel Then Exit Sub
            ' Closing the form without choosing an entry changes nothing, the same as Cancel.
            If EstQntsTitles.SelectedItems.Count = 0 Then Exit Sub
            EstdQntsSheet.Range("A1").Value = UCase(EstQntsTitles.SelectedItem)
        End With
    End Sub

    ''' <summary>
    ''' Runs when a workbook is opened. It tags a one-sheet master candidate, sets both buttons and
    ''' refreshes the version properties of a master workbook.
    ''' </summary>
    Private Sub WorkbookOpen(ActiveWorkbook As Workbook)
        Dim GetCustomDocumentProperties As New GetCustomDocumentProperties
        Dim MasterSheetBol As Boolean
        Dim EstdQntsSheet As Worksheet = ActiveWorkbook.Sheets(1)
        Dim BrdgLineTitle As String = "ESTIMATED PROJECT QUANTITIES AND REFERENCE NOTES"

        With Ribbon
            ' Unlike WorkbookActivate, a numeric C3 here exits without disabling the buttons, so
            ' they keep the state left by the previous workbook.
            If IsNumeric(EstdQntsSheet.Range("C3").Value) Then Exit Sub

            If EstdQntsSheet.Range("C3").Value = BrdgLineTitle Then MasterSheetBol = True
            ' Only a workbook with exactly one sheet whose first sheet has no custom properties
            ' yet gets the "MasterSheet" ID, so reopening a tagged file adds no second property.
            If ActiveWorkbook.Sheets.Count = 1 Then
                Dim MasterWorksSheet = CType(ActiveWorkbook.Sheets(1), Worksheet)
                If MasterWorksSheet.CustomProperties.Count = 0 Then
                    MasterWorksSheet.CustomProperties.Add(Name:="WorkSheetID", Value:="MasterSheet")
                End If
            End If
            ' The add button depends only on the master title, whereas the update-title button
            ' below also needs the quantities sheet.
            If MasterSheetBol = True Then
                .btnAddQuantitiesSheets.Enabled = True
            Else
                .btnAddQuantitiesSheets.Enabled = False
            End If

            Dim QntsSheetBol As Boolean
            For Each ws As Worksheet In ActiveWorkbook.Sheets
                If ws.Name = "Estimated Quantities" Then QntsSheetBol = True : Exit For
            Next

            ' Version document properties are written only to master workbooks, each time one is
            ' opened.
            If MasterSheetBol = True Then UpdateVersionInfo(ActiveWorkbook)

            With .btnUpdateQuantitiesTitle
                If MasterSheetBol = True Then
                    If QntsSheetBol = True Then
                        .Enabled = True
                    Else
                        .Enabled = False
                    End If
                Else
                    .Enabled = False
                End If
            End With
        End With
    End Sub

    ''' <summary>
    ''' Same checks as WorkbookOpen, run whenever a workbook gains focus, so the ribbon follows the
    ''' workbook the user switches to.
    ''' </summary>
    Private Sub WorkbookActivate(ActiveWorkbook As Workbook)
        Dim GetCustomDocumentProperties As New GetCustomDocumentProperties
        Dim MasterSheetBol As Boolean
        Dim EstdQntsSheet As Worksheet = ActiveWorkbook.Sheets(1)
        Dim BrdgLineTitle As String = "ESTIMATED PROJECT QUANTITIES AND REFERENCE NOTES"

        With Ribbon
            ' Here a numeric C3 explicitly turns both buttons off before leaving, so nothing stays
            ' enabled from a previously active master.
            If IsNumeric(EstdQntsSheet.Range("C3").Value) Then
                .btnAddQuantitiesSheets.Enabled = False
                .btnUpdateQuantitiesTitle.Enabled = False
                Exit Sub
            End If

            If EstdQntsSheet.Range("C3").Value = BrdgLineTitle Then MasterSheetBol = True
            If ActiveWorkbook.Sheets.Count = 1 Then
                Dim MasterWorksSheet = CType(ActiveWorkbook.Sheets(1), Worksheet)
                If MasterWorksSheet.CustomProperties.Count = 0 Then
                    MasterWorksSheet.CustomProperties.Add(Name:="WorkSheetID", Value:="MasterSheet")

                End If
            End If
            If MasterSheetBol = True Then
                .btnAddQuantitiesSheets.Enabled = True
            Else
                .btnAddQuantitiesSheets.Enabled = False
            End If

            Dim QntsSheetBol As Boolean
            For Each ws As Worksheet In ActiveWorkbook.Sheets
                If ws.Name = "Estimated Quantities" Then QntsSheetBol = True : Exit For
            Next

            If MasterSheetBol = True Then UpdateVersionInfo(ActiveWorkbook)

            With .btnUpdateQuantitiesTitle
                If MasterSheetBol = True Then
                    If QntsSheetBol = True Then
                        .Enabled = True
                    Else
                        .Enabled = False
                    End If
                Else
                    .Enabled = False
                End If
            End With
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds the output sheets of the active workbook. It asks before overwriting, may import an
    ''' alternate sheet, then writes Estimated Quantities before Reference Notes and finishes with
    ''' the quantities sheet active.
    ''' </summary>
    Private Sub btnAddQuantitiesSheets_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs)
        Dim ActiveWorkbook As Workbook = XL.ActiveWorkbook
        Dim OwrtMsg As String
        Dim DR As DialogResult

        Dim frmAddAltWrkSht As New frmAddAltWrkSht
        Dim wbopen As Workbook
        Dim FileOpenDialog As New OpenFileDialog


        ' The warning is shown at most once; Exit For leaves after the first matching sheet
        ' whether or not the user agreed.
        For Each ws In ActiveWorkbook.Worksheets
            If ws.Name = "Estimated Quantities" Or ws.Name = "Reference Notes" Then
                OwrtMsg = "This workbook already contains an 'Estimated Quantities'" & vbNewLine
                OwrtMsg += "and a 'Reference Notes' worksheet. These sheets will be overwritten." & vbNewLine & vbNewLine
                OwrtMsg += "Do you want to continue?" & vbNewLine

                DR = MessageBox.Show(OwrtMsg, "Bridge Tools", _
                       MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                ' Answering No leaves the workbook untouched; nothing has been deleted yet.
                If DR = DialogResult.No Then Exit Sub
                Exit For
            End If
        Next

        Dim GetCustomDocumentProperties As New GetCustomDocumentProperties
        Dim DocumentProps As DocumentProperties = ActiveWorkbook.CustomDocumentProperties
        Dim AltQntsSht As Boolean
        ' AltQntsSht is True only when an output sheet already exists, so the alternate-import
        ' form appears only on a rebuild, not on the first run.
        For Each ws In ActiveWorkbook.Worksheets
            If ws.Name = "Estimated Quantities" Or ws.Name = "Reference Notes" Then AltQntsSht = True : Exit For
        Next
        With frmAddAltWrkSht
            Dim ExistingAltSheets = .cboExistingAltQntsSheets
            Dim ReplaceExisting = .optReplaceExisiting
            Dim AddNewSheet = .optAddNewSheet

            If AltQntsSht = True Then
                Dim SName As String
                Dim AltNames As New List(Of String)
                ' Alternate sheets are recognised by the name starting with "Alternate", the same
                ' prefix test used everywhere else in this class.
                For Each ws In ActiveWorkbook.Sheets
                    If InStr(ws.Name, "Alternate") = 1 Then
                        ' J3 gives each alternate's label; " :" is stripped, so "Alternate 2" with
                        ' J3 "DECK :" is listed as "Alternate 2 - DECK".
                        SName = ws.Range("J3").value
                        SName = Replace(SName, " :", "")
                        ExistingAltSheets.Items.Add(ws.Name & " - " & SName)
                        ' AltNames is filled in the same order as the combo box items, so a combo
                        ' index maps straight to a sheet name.
                        AltNames.Add(ws.Name)
                    End If
                Next

                ' With no alternates the replace option and the list are disabled, leaving adding
                ' a new sheet as the only usable choice.
                If ExistingAltSheets.Items.Count > 0 Then
                    ExistingAltSheets.SelectedIndex = 0
                Else
                    ExistingAltSheets.Enabled = False
                    ReplaceExisting.Enabled = False
                End If
                DR = frmAddAltWrkSht.ShowDialog
                ' Cancel here aborts the whole rebuild; the existing output sheets stay as they
                ' were.
                If DR = DialogResult.Cancel Then Exit Sub


                Dim IsChecked = .chkImportAltSheet.Checked
                ' Re-read after the modal form closes, because the active workbook is what the
                ' rest of the method writes to.
                ActiveWorkbook = XL.ActiveWorkbook
                If IsChecked = True Then
                    Dim Filter = "Excel Files(*.xlsx)|*.xlsx"
                    FileOpenDialog.Multiselect = False
                    FileOpenDialog.Filter = Filter
                    DR = FileOpenDialog.ShowDialog
                    If DR = DialogResult.Cancel Then Exit Sub

                    Dim AltQntsWbk = FileOpenDialog.FileName

                    ' The chosen file is opened with screen updates off and its window hidden, so
                    ' the source workbook never shows while its first sheet is copied.
                    XL.ScreenUpdating = False
                    wbopen = XL.Workbooks.Open(AltQntsWbk)
                    XL.ActiveWindow.Visible = False
                    XL.ScreenUpdating = True

                    If AddNewSheet.Checked = True Then
                        ' Neither branch runs when no option is checked; the opened workbook is
                        ' then left open and hidden.
                        AddAltWrkSht(ActiveWorkbook, wbopen)
                    ElseIf ReplaceExisting.Checked = True Then
                        ' The target sheet name is taken from the sheet names collected in list
                        ' order, so it matches the selected entry.
                        Dim AltTab As String = AltNames(ExistingAltSheets.SelectedIndex)
                        ReplaceAltWrkSht(ActiveWorkbook, wbopen, AltTab)
                    End If
                End If
            End If
        End With
        ' Runs whether or not an alternate was imported. Reference Notes must come second because
        ' AddRefNotesSheet places its sheet after "Estimated Quantities".
        AddEstdQntsSheet(ActiveWorkbook)
        AddRefNotesSheet(ActiveWorkbook)
        ' Activates the quantities sheet; the loop only exits early once it is found.
        For Each ws In ActiveWorkbook.Worksheets
            If ws.Name = "Estimated Quantities" Then
                ws.Activate()
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Swaps an existing alternate sheet for the first sheet of the imported workbook while keeping
    ''' the same name and tab position.
    ''' </summary>
    Private Sub ReplaceAltWrkSht(ActiveWorkbook As Workbook, AltWrkbook As Workbook, AltWrkShtName As Object)
        Dim TempWrkSht As Worksheet = ActiveWorkbook.Sheets(AltWrkShtName)
        ' The old sheet is renamed first so its name is free; copying a sheet into a workbook that
        ' already has that name would give the copy a suffixed name instead.
        TempWrkSht.Name = "Replace Sheet"

        Dim AltWrkSht As Worksheet = AltWrkbook.Sheets(1)
        ' Renames the sheet inside the source workbook, which is closed below with alerts off, so
        ' that rename does not trigger a save prompt.
        AltWrkSht.Name = AltWrkShtName
        AltWrkSht.Copy(After:=ActiveWorkbook.Sheets("Replace Sheet"))

        ' Alerts are off for both the delete confirmation and the close prompt, then turned back
        ' on so later Excel prompts still appear.
        XL.DisplayAlerts = False
        TempWrkSht.Delete()
        AltWrkbook.Close()
        XL.DisplayAlerts = True
    End Sub
    ''' <summary>
    ''' Copies the first sheet of the imported workbook into the active one as the next free
    ''' "Alternate N" sheet and tags it with a WorkSheetID equal to its new name.
    ''' </summary>
    Private Sub AddAltWrkSht(ActiveWorkbook As Workbook, AltWrkbook As Workbook)

        Dim EstQntsSht As Worksheet
        Dim AltWrkShtName As String
        Dim SheetCount As Integer
        Dim AltWrkSht As Worksheet

        Dim AltSheets As New List(Of String)
        For Each ws As Worksheet In ActiveWorkbook.Worksheets
            If InStr(ws.Name, "Alternate") = 1 Then AltSheets.Add(ws.Name)
        Next

        ' The search starts at the count of existing alternates, so gaps in the numbering below
        ' that count are not reused.
        SheetCount = AltSheets.Count
        ' Example: with "Alternate 1" and "Alternate 2" present, the new sheet is "Alternate 3".
        ' The number is raised until the name is not already taken.
        Do While AltSheets.Contains("Alternate " & SheetCount + 1)
            SheetCount += 1
        Loop
        AltWrkShtName = "Alternate " & SheetCount + 1

        AltWrkSht = AltWrkbook.Sheets(1)
        AltWrkSht.Name = AltWrkShtName

        ' The first alternate goes right after the first (master) sheet; later ones go after the
        ' last alternate found in worksheet order.
        If AltSheets.Count = 0 Then
            AltWrkSht.Copy(after:=ActiveWorkbook.Sheets(1))
        Else
            AltWrkSht.Copy(after:=ActiveWorkbook.Worksheets(AltSheets.Last))
        End If

        ' The copy is found again by name in the target workbook, because the reference held above
        ' still points to the source workbook's sheet.
        EstQntsSht = ActiveWorkbook.Sheets(AltWrkShtName)
        EstQntsSht.CustomProperties.Add(Name:="WorkSheetID", Value:=AltWrkShtName)

        XL.DisplayAlerts = False
        AltWrkbook.Close()
        XL.DisplayAlerts = True
    End Sub
    ''' <summary>
    ''' Recreates "Estimated Quantities" right after the first worksheet. It writes a title row, a
    ''' header row and one numbered row per item row of the first sheet, then appends every
    ''' alternate sheet's rows below.
    ''' </summary>
    Private Sub AddEstdQntsSheet(ActiveWorkbook As Workbook)

        XL.ScreenUpdating = False

        Dim EstimatedQntsSheetName = "Estimated Quantities"
        ' The first worksheet is taken as the master source, whatever its name.
        Dim BrgeEstQntsSheet As Worksheet = ActiveWorkbook.Worksheets(1)

        ' Alerts are off so deleting an old quantities sheet raises no confirmation.
        XL.DisplayAlerts = False

        For Each ws In ActiveWorkbook.Worksheets
            If ws.Name = "Estimated Quantities" Then ws.Delete()
        Next

        XL.DisplayAlerts = True

        ' Worksheets.Add makes the new sheet active, which is why ActiveSheet is the sheet just
        ' added.
        ActiveWorkbook.Worksheets.Add(After:=BrgeEstQntsSheet)
        Dim EstdQntsSheet = CType(ActiveWorkbook.ActiveSheet, Worksheet)
        EstdQntsSheet.Name = EstimatedQntsSheetName
        EstdQntsSheet.CustomProperties.Add(Name:="WorkSheetID", Value:="EstQnts")

        ' ActiveWindow shows the new sheet at this point, so gridlines are hidden only there.
        XL.ActiveWindow.DisplayGridlines = False
        Dim FirstAbv As Integer = 9

        Dim LrowAbv As Integer = FirstAbv
        ' Item rows start at row 9 and end at the first blank (or empty-string) cell in column B.
        ' Example: rows 9 to 12 filled gives LrowAbv 13 and LstRow 4.
        Do Until BrgeEstQntsSheet.Cells(LrowAbv, 2).value = Nothing
            LrowAbv += 1
        Loop

        '      Last row in Masterworks sheet with a abutment Item in it.
        Dim LstRow As Integer = LrowAbv - FirstAbv
        With EstdQntsSheet
            ' Row 1, columns 1 to 5, becomes one merged, boxed title cell.
            With GetRange(EstdQntsSheet, 1, 1, 1, 5)
                With .Cells(1, 1) : .Value = "ESTIMATED BRIDGE QUANTITIES" : End With
                .HorizontalAlignment = xlCenter
                .VerticalAlignment = xlCenter
                .MergeCells = True
                .BorderAround(XlLineStyle.xlContinuous, XlBorderWeight.xlMedium, XlColorIndex.xlColorIndexAutomatic)
                .RowHeight = 33.75
                With .Font
                    .Name = "Engineering Vert Bold"
                    .Size = 26
                    .Bold = False
                End With
            End With
        End With

        '      add items to Estimated quantites worksheet.
        With BrgeEstQntsSheet
            ' Each source range runs from row 9 to the first blank row inclusive, but the loop
            ' below reads only its first LstRow cells by 1-based index.
            Dim Item As Range = GetRange(BrgeEstQntsSheet, FirstAbv, LrowAbv, 4, 4)
            Dim ItemCode As Range = GetRange(BrgeEstQntsSheet, FirstAbv, LrowAbv, 5, 5)
            Dim Loc As Range = GetRange(BrgeEstQntsSheet, FirstAbv, LrowAbv, 6, 6)
            Dim Total As Range = GetRange(BrgeEstQntsSheet, FirstAbv, LrowAbv, 7, 7)

            With EstdQntsSheet
                ' Header row 2; item rows start at row 3.
                With .Cells(2, 1) : .Value = "ITEM NO." : End With
                With .Cells(2, 2) : .Value = "ITEM CODE" : End With
                With .Cells(2, 3) : .Value = "ITEM" : End With
                With .Cells(2, 4) : .Value = "UNIT" : End With
                With .Cells(2, 5) : .Value = "TOTAL" : End With

            End With
            With EstdQntsSheet
                With .Range("A2", "E2")
                    With .Font
                        .Size = 14
                        .Name = "Engineering Vert"
                    End With
                    .HorizontalAlignment = xlCenter
                    .VerticalAlignment = xlCenter
                    .RowHeight = 21.75
                    ' Every header cell gets its own thin box, and then the whole row's bottom
                    ' edge is changed to a double line.
                    For Each Cell In .Cells
                        Cell.BorderAround(XlLineStyle.xlContinuous)
                    Next

                    .Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlDouble
                End With
                Dim i As Integer
                Dim FirstStartRw As Integer
                Dim ItemNum As Integer = 1

                FirstStartRw = 3

                ' Last output row; with LstRow 4 the items fill rows 3 to 6. With no items LBrid
                ' is 2 and the loop writes nothing.
                Dim LBrid As Integer = LstRow + FirstStartRw - 1
                With EstdQntsSheet
                    For i = FirstStartRw To LBrid
                        .Cells(i, 1).Value = ItemNum
                        ' Source columns D, E, F and G feed output columns B, C, D and E, with
                        ' line feeds removed from each value.
                        .Cells(i, 2).Value = Replace(Item(ItemNum).Value, vbLf, "")
                        .Cells(i, 3).Value = Replace(ItemCode(ItemNum).Value, vbLf, "")

                        Dim Unit As String = Loc(ItemNum).value
                        ' RSet right-aligns into a field four characters longer, adding four
                        ' leading spaces: "LF" becomes "    LF".
                        Unit = RSet(Unit, Len(Unit) + 4)
                        .Cells(i, 4).Value = Replace(Unit, vbLf, "")
                        .Cells(i, 5).Value = Replace(Total(ItemNum).Value, vbLf, "")
                        .Rows(i).RowHeight = 21.75
                        .Rows(i).VerticalAlignment = xlCenter
                        .Rows(i).Font.Name = "Engineering Vert"
                        .Rows(i).Font.Size = 14
                        .Rows(i).Font.Bold = False

                        ItemNum += 1
                    Next
                End With

                With EstdQntsSheet

                    Dim Itms As Range = .Range(.Cells(FirstStartRw, 1), .Cells(LBrid, 1))
                    Dim ItE As Range = .Range(.Cells(FirstStartRw, 2), .Cells(LBrid, 2))
                    Dim Desc As Range = .Range(.Cells(FirstStartRw, 3), .Cells(LBrid, 3))
                    Dim Unt As Range = .Range(.Cells(FirstStartRw, 4), .Cells(LBrid, 4))
                    Dim Tot As Range = .Range(.Cells(FirstStartRw, 5), .Cells(LBrid, 5))
                    Itms.HorizontalAlignment = xlCenter
                    ItE.HorizontalAlignment = xlCenter
                    Tot.HorizontalAlignment = xlCenter

                    ' Each item cell gets a thin box, then the block from the header row to the
                    ' last item gets a medium outline.
                    Dim RngEst As Range = GetRange(EstdQntsSheet, FirstStartRw, LBrid, 1, 5)

                    For Each Rng In RngEst
                        Rng.BorderAround(XlLineStyle.xlContinuous)
                    Next

                    RngEst = GetRange(EstdQntsSheet, FirstStartRw - 1, LBrid, 1, 5)

                    RngEst.BorderAround(XlLineStyle.xlContinuous, XlBorderWeight.xlMedium)


                    ' Fixed widths for the five columns: number, code, item text, unit and total.
                    With .Columns(1)
                        .ColumnWidth = 15.29
                    End With
                    With .Columns(2)
                        .ColumnWidth = 25
                    End With

                    With .Columns(3)
                        .ColumnWidth = 120
                    End With

                    With .Columns(4)
                        .ColumnWidth = 16
                    End With

                    With .Columns(5)
                        .ColumnWidth = 17
                    End With

                End With
            End With
        End With
        ' Alternates are appended only after the main table is written, because AppendAltEstQnts
        ' finds the table end by scanning column A from row 3, the first item row.
        For Each Sht In ActiveWorkbook.Sheets
            ' Each alternate is appended in workbook sheet order, below whatever the previous one
            ' wrote.
            If InStr(Sht.Name, "Alternate") = 1 Then
                AppendAltEstQnts(ActiveWorkbook, Sht)
            End If
        Next
        XL.ScreenUpdating = True
    End Sub
    ''' <summary>
    ''' Recreates "Reference Notes" after the quantities sheet. It lists each distinct item code
    ''' once, with every item number that uses the code and a note built from the item name and
    ''' description.
    ''' </summary>
    Private Sub AddRefNotesSheet(ActiveWorkbook As Workbook)
        Dim EstdQntsItems As New List(Of EstQntsItemClass)

        Dim BrgeEstQntsSheet As Worksheet = ActiveWorkbook.Worksheets(1)

        XL.DisplayAlerts = False

        For Each ws In ActiveWorkbook.Worksheets
            If ws.Name = "Reference Notes" Then ws.Delete()
        Next

        XL.DisplayAlerts = True

        Dim EstdQntsSht As Worksheet
        For Each ws In ActiveWorkbook.Sheets
            ' Locates the quantities sheet that AddEstdQntsSheet just built, because the new notes
            ' sheet is placed after it.
            If ws.Name = "Estimated Quantities" Then EstdQntsSht = ws : Exit For
        Next

        ' Added through the application's Worksheets, so it lands in whichever workbook is active;
        ' the new sheet then becomes ActiveSheet.
        XL.Worksheets.Add(After:=EstdQntsSht)
        Dim ActiveSht As Worksheet = XL.ActiveSheet
        ActiveSht.Name = "Reference Notes"
        ActiveSht.CustomProperties.Add(Name:="WorkSheetID", Value:="RefNotes")
        XL.ActiveWindow.DisplayGridlines = False

        With ActiveSht
            .Columns(1).ColumnWidth = 13.57
            .Columns(2).ColumnWidth = 25
            .Columns(3).ColumnWidth = 160
        End With

        Dim FirstAbv As Integer = 9
        Dim Lrow As Integer
        Dim LastRow As Integer

        Dim LrowAbv As Integer = FirstAbv
        ' Same row-9-to-first-blank scan as AddEstdQntsSheet, so both sheets see the same master
        ' rows.
        Do Until BrgeEstQntsSheet.Cells(LrowAbv, 2).value = Nothing
            LrowAbv += 1
        Loop

        Dim FirstRow = 1
        Lrow = FirstRow
        LastRow = LrowAbv - FirstAbv

        With BrgeEstQntsSheet
            Dim Item = GetRange(BrgeEstQntsSheet, FirstAbv, LrowAbv, 4, 4)
            Dim itmcd = GetRange(BrgeEstQntsSheet, FirstAbv, LrowAbv, 5, 5)
            Dim dsc = GetRange(BrgeEstQntsSheet, FirstAbv, LrowAbv, 8, 8)

            FirstAbv = 9
            Lrow = FirstAbv

            With BrgeEstQntsSheet

                ' Column D becomes the item code (constructor argument), column H the note and
                ' column E the name.
                Do Until .Cells(Lrow, 2).Value = Nothing
                    Dim ItemNote = .Cells(Lrow, 4).value
                    Dim Desc = .Cells(Lrow, 8).Value
                    Dim ItemName = .Cells(Lrow, 5).value


                    Dim ThisItem As New EstQntsItemClass(ItemNote)
                    ThisItem.ItemNote = Desc
                    ThisItem.ItemName = ItemName
                    EstdQntsItems.Add(ThisItem)
                    Lrow += 1
                Loop
            End With
        End With
        ' EstdQnts holds the same objects as the master items, not copies, so the numbers added
        ' later show up in both lists.
        Dim EstdQnts As New List(Of EstQntsItemClass)

        For Each ThisEQ In EstdQntsItems
            EstdQnts.Add(ThisEQ)
        Next

        Dim AltEstdQntItems As New List(Of EstQntsItemClass)

        ' Alternate items go into AltEstdQntItems and also into EstdQntsItems, extending the full
        ' list in sheet order; that order drives the numbering below.
        For Each sht In ActiveWorkbook.Sheets

            If InStr(sht.Name, "Alternate") = 1 Then
                FirstAbv = 9
                Lrow = FirstAbv
                With sht
                    Dim ItemNote
                    Dim Desc
                    Dim ItemName
                    Do Until .Cells(Lrow, 2).Value = Nothing
                        ItemNote = .Cells(Lrow, 4).value
                        Desc = .Cells(Lrow, 8).Value
                        ItemName = .Cells(Lrow, 5).value


                        Dim ThisItem As New EstQntsItemClass(ItemNote)
                        ThisItem.ItemNote = Desc
                        ThisItem.ItemName = ItemName
                        AltEstdQntItems.Add(ThisItem)
                        EstdQntsItems.Add(ThisItem)
                        Lrow += 1
                    Loop
                End With
            End If
        Next

        Dim ItemCodeARry As New List(Of Object)
        Dim FoundItemCode As Boolean

        ' An alternate item gets its own notes row only if its code is in neither the master list
        ' nor the entries added so far, so each new code appears once.
        For Each AltItem In AltEstdQntItems
            For Each BrdgeItem In EstdQnts
                If AltItem.ItemCode = BrdgeItem.ItemCode Then
                    FoundItemCode = True
                    Exit For
                End If
            Next

            If FoundItemCode = False Then
                If ItemCodeARry.Contains(AltItem.ItemCode) Then
                    Continue For
                Else
                    ItemCodeARry.Add(AltItem.ItemCode)
                    Dim NewItem As New EstQntsItemClass(AltItem.ItemCode)
                    NewItem.ItemName = AltItem.ItemName
                    NewItem.ItemNote = AltItem.ItemNote
                    ' The new entry shares the alternate item's ItemNums list object, so numbers
                    ' added to the alternate later appear on this entry too.
                    NewItem.ItemNums = AltItem.ItemNums
                    EstdQnts.Add(NewItem)
                End If
            End If
            FoundItemCode = False
        Next

        ' For each item, every 1-based position in the full list with the same code is added to
        ' its ItemNums. Example: codes A, B, A give the first and third items [1, 3] and the
        ' second [2].
        For Each EstItem In EstdQntsItems
            Dim Icount As Integer = EstdQntsItems.Count
            For i = 1 To Icount
                EstdQntsItems(i - 1).ItemNum = i
                If EstdQntsItems(i - 1).ItemCode = EstItem.ItemCode Then EstItem.ItemNums.Add(i)
            Next
        Next

        ' The merged title spans row 1 across the three note columns.
        Dim RngFirstRow As Range = GetRange(ActiveSht.Cells(1, 1), 1, 3)
        With RngFirstRow
            With .Cells(1, 1) : .Value = "ESTIMATE REFERENCE INFORMATION" : End With
            .HorizontalAlignment = xlCenter
            .VerticalAlignment = xlCenter
            .MergeCells = True
            .BorderAround(XlLineStyle.xlContinuous, XlBorderWeight.xlMedium)
            .RowHeight = 33.75
            With .Font
                .Name = "Engineering Vert Bold"
                .Size = 26
                .Bold = False
            End With
        End With

        FirstAbv = 2
        ' The three column headers sit in row 2 and get thin boxes, a double bottom line and
        ' centred text.
        Dim RngSecRow As Range = GetRange(ActiveSht.Cells(FirstAbv, 1), 1, 3)
        With ActiveSht
            With .Cells(FirstAbv, 1) : .Value = "ITEM NO." : End With
            With .Cells(FirstAbv, 2) : .Value = "ITEM CODE" : End With
            With .Cells(FirstAbv, 3) : .Value = "ITEM DESCRIPTION" : End With
        End With
        With RngSecRow
            For Each Cell In .Cells
                Cell.BorderAround(XlLineStyle.xlContinuous, XlBorderWeight.xlThin)
            Next
            .HorizontalAlignment = xlCenter
            .Borders(XlBordersIndex.xlEdgeBottom).LineStyle = XlLineStyle.xlDouble
            .VerticalAlignment = xlCenter
            .RowHeight = 24.75
            With .Font
                .Name = "Engineering Vert"
                .Size = 14
                .Bold = False
            End With
        End With

        FirstAbv += 1
        Lrow = FirstAbv

        Dim Itema As Object
        ' One row per entry of EstdQnts, starting at row 3. ItemNums always holds at least the
        ' item's own position, so Itema is set fresh for each row.
        For Each EstItem In EstdQnts
            ' Joins the numbers with ", "; [1, 3] is written as "1, 3".
            For i = 1 To EstItem.ItemNums.Count
                If i = 1 Then
                    Itema = EstItem.ItemNums(i - 1)
                Else
                    Itema = Itema & ", " & EstItem.ItemNums(i - 1)
                End If
            Next

            With ActiveSht
                .Cells(Lrow, 1).Value = Itema
                .Cells(Lrow, 1).Font.Name = "Engineering Vert Bold"
                .Cells(Lrow, 1).Font.Bold = False

                Dim Name1 = CType(EstItem.ItemName, String)
                ' Line feeds are removed from the name so the bold prefix below covers exactly its
                ' characters.
                Name1 = Replace(Name1, vbLf, Nothing)
                Dim Note = CType(EstItem.ItemNote, String)
                Dim NoBreakSpace = Chr(160)
                Dim NoBreakSpaceAt = InStr(Note, NoBreakSpace)

                If NoBreakSpaceAt > 0 Then Note = Replace(Note, NoBreakSpace, vbSpace)
                Dim RngCell As Range = .Cells(Lrow, 3)
                ' A single-character note or "- -" is treated as having no text, so the cell shows
                ' the name and then "- -".
                If Len(Note) = 1 Or Note = "- -" Then
                    Note = Name1 & vbLf & "- -"
                Else
                    ' Empty lines are dropped and other lines are joined with no separator. A line
                    ' holding one space marks a paragraph break, which is skipped at the start and
                    ' when a break is already pending.
                    Dim Notes = Split(Note, vbLf)
                    Dim Notelen = Notes.Count

                    Note = " "
                    For i = 1 To Notes.Count
                        Dim line = Notes(i - 1)
                        If line = "" Then
                            Continue For
                        ElseIf line = " " Then
                            If Right(Note, 2) = vbLf & vbLf Then Continue For
                            If Note = " " Then Continue For
                            Note = Note & line & vbLf & vbLf
                        Else
                            Note += line
                        End If
                    Next
                    ' Example: lines "P1", " ", "P2", " " build " P1 " + LF LF + "P2 " + LF LF.
                    ' LTrim drops the leading space. Reversing and replacing with Count:=2 removes
                    ' the last two line feeds in the text, giving "P1 " + LF LF + "P2 ". If the
                    ' note has no trailing blank line, nothing is removed.
                    Note = LTrim(Note)
                    If Right(Note, 2) = vbLf & vbLf Then
                        Note = StrReverse(Note)
                        Note = Replace(Note, vbLf, "", Count:=2)
                        Note = StrReverse(Note)
                    End If
                    ' The cell text is always the name, a line feed, the cleaned note and a
                    ' closing line feed.
                    Note = Name1 + vbLf & Note & vbLf

                End If
                With RngCell
                    ' The text is written through Formula2R1C1 and shown top-aligned.
                    .Formula2R1C1 = Note
                    .VerticalAlignment = xlTop

                    .Font.Name = "Engineering Vert"
                    ' Only the first Len(Name1) characters, which are the name, get the bold
                    ' typeface name; the rest stays regular.
                    .Characters(1, Len(Name1)).Font.Name = "Engineering Vert Bold"
                    .Characters(1, Len(Name1)).Font.Bold = False

                    .Font.Size = 14
                    .Font.Bold = False
                End With

                ' Column B shows the code taken from column D of the source sheets.
                Dim Item As String = EstItem.ItemCode
                With .Cells(Lrow, 2)
                    .Value = Item
                    .Font.Name = "Engineering Vert Bold"
                    .Font.Bold = False
                End With
            End With
            Lrow += 1
        Next

        ' Lrow was advanced past the last written row, so it is stepped back before the column
        ' ranges are built.
        Lrow = Lrow - 1
        Dim RefNoteNum = GetRange(ActiveSht, FirstAbv, Lrow, 1, 1)
        With RefNoteNum
            .HorizontalAlignment = xlCenter
            .VerticalAlignment = xlTop
            .Font.Name = "Engineering Vert Bold"
            .Font.Size = 14
            .Font.Bold = False
            .WrapText = True
        End With
        For Each Cell In RefNoteNum
            Cell.BorderAround(XlLineStyle.xlContinuous, XlBorderWeight.xlThin)
        Next

        Dim RngItmCds = GetRange(ActiveSht, FirstAbv, Lrow, 2, 2)
        With RngItmCds
            .HorizontalAlignment = xlCenter
            .VerticalAlignment = xlTop
            .Font.Name = "Engineering Vert Bold"
            .Font.Size = 14
            .Font.Bold = False
        End With
        For Each Cell In RngItmCds
            Cell.BorderAround(XlLineStyle.xlContinuous, XlBorderWeight.xlThin)
        Next

        Dim RngItmNotes = GetRange(ActiveSht, FirstAbv, Lrow, 3, 3)
        For Each Cell In RngItmNotes
            Cell.BorderAround(XlLineStyle.xlContinuous, XlBorderWeight.xlThin)
        Next

        ' Moves back to row 1 so the medium outline encloses the title, the headers and all note
        ' rows.
        FirstAbv = FirstAbv - 2
        Dim RefInfoBorder = GetRange(ActiveSht, FirstAbv, Lrow, 1, 3)
        RefInfoBorder.BorderAround(XlLineStyle.xlContinuous, XlBorderWeight.xlMedium)

    End Sub

    ''' <summary>
    ''' Appends one alternate sheet's items to the bottom of "Estimated Quantities" under a merged
    ''' header row holding the sheet's G8 text. Item numbers continue from the last number already
    ''' in column A.
    ''' </summary>
    Private Sub AppendAltEstQnts(ActiveWorkbook As Workbook, AltWrkSht As Worksheet)

        Dim EstQntsSht As Worksheet
        Dim Lrow As Object

        Dim Itms As Range
        Dim ItE As Range
        Dim Desc As Range
        Dim Unt As Range
        Dim Tot As Range

        Dim WsNm As String = AltWrkSht.Name
        Dim CpyName As String
        'The sheet name the table was copied from

        'In the copy sheet find the last filled row of data.
        Dim AltSheets As New List(Of String)

        ' The sheet is fetched again by name from the target workbook, so later cell reads use
        ' that workbook's copy.
        AltWrkSht = ActiveWorkbook.Sheets(WsNm)


        Dim FirstAbv As Integer = 9
        Dim LrowAbv As Integer = FirstAbv

        Dim LstWrkShtRw As Integer


        ' Same scan as for the master: from row 9 to the first blank cell in column B.
        Do Until AltWrkSht.Cells(LrowAbv, 2).value = Nothing
            LrowAbv += 1
        Loop

        LstWrkShtRw = LrowAbv - 1

        ' The column B value in the last filled row is used as the row count to copy; if it is 5,
        ' rows 9 to 13 are taken.
        Lrow = AltWrkSht.Cells(LstWrkShtRw, 2).value
        CpyName = AltWrkSht.Range("G8").Value

        With AltWrkSht
            ' Source columns C to G; column C is used only for its cell count, and D to G are
            ' copied.
            Itms = GetRange(.Cells(FirstAbv, 3), Lrow, 1)
            ItE = GetRange(.Cells(FirstAbv, 4), Lrow, 1)
            Desc = GetRange(.Cells(FirstAbv, 5), Lrow, 1)
            Unt = GetRange(.Cells(FirstAbv, 6), Lrow, 1)
            Tot = GetRange(.Cells(FirstAbv, 7), Lrow, 1)
        End With

        For Each isht In ActiveWorkbook.Sheets
            If isht.Name = "Estimated Quantities" Then EstQntsSht = isht : Exit For
        Next

        FirstAbv = 3
        'First row to input data into.
        LrowAbv = FirstAbv
        ' The first blank cell in column A from row 3 is where the header goes, and the cell above
        ' it holds the last item number written so far.
        Do Until EstQntsSht.Cells(LrowAbv, 1).Value = Nothing
            LrowAbv += 1
        Loop
        Lrow = EstQntsSht.Cells(LrowAbv - 1, 1).Value

        'Formats the Estimated Quantities Alternate Header
        With EstQntsSht

            ' The header row takes column A's next free cell. Its merged text is not empty, so a
            ' later alternate's scan passes over it.
            .Cells(LrowAbv, 1).value = CpyName
            With GetRange(.Cells(LrowAbv, 1), 1, 5)
                .MergeCells = True
                .BorderAround(XlLineStyle.xlContinuous, XlBorderWeight.xlThin)
                .Borders(XlBordersIndex.xlEdgeTop).Weight = XlBorderWeight.xlThin
                .HorizontalAlignment = xlCenter
                .RowHeight = 21.75
                .VerticalAlignment = xlCenter
                With .Font
                    .Name = "Engineering Vert"
                    .Size = 14
                    .Bold = False
                End With
            End With

            '        Adds the contents of the range copied from the alternate sheet.
            Dim AltrntItemNum As Integer
            ' Numbering resumes after the previous last number; with 12 there, the first alternate
            ' row is 13.
            AltrntItemNum = Lrow

            FirstAbv = LrowAbv + 1 'collects the numbers to insert
            ' Rows run from just below the header for Itms.Count rows; a header at row 15 with 4
            ' items fills rows 16 to 19.
            LrowAbv = FirstAbv + Itms.Count - 1
            Dim ItemNum As Integer = 1

            For i = FirstAbv To LrowAbv
                AltrntItemNum = AltrntItemNum + 1
                .Cells(i, 1).Value = AltrntItemNum
                ' Same column mapping and unit padding as the master rows in AddEstdQntsSheet.
                .Cells(i, 2).Value = Replace(ItE(ItemNum).Value, vbLf, "")
                .Cells(i, 3).Value = Replace(Desc(ItemNum).Value, vbLf, "")

                Dim Unit As Object = Unt(ItemNum).Value
                Unit = RSet(Unit, Len(Unit) + 4)
                .Cells(i, 4).Value = Replace(Unit, vbLf, "")
                .Cells(i, 5).Value = Replace(Tot(ItemNum).Value, vbLf, "")
                .Rows(i).RowHeight = 21.75
                .Rows(i).VerticalAlignment = xlCenter
                .Rows(i).Font.Name = "Engineering Vert"
                .Rows(i).Font.Size = 14
                .Rows(i).Font.Bold = False

                ItemNum += 1
            Next
        End With

        With EstQntsSht
            'Change the range for the data that was added so it will inherit the right formatting.
            Dim AddedItem As Range = .Range(.Cells(FirstAbv, 1), .Cells(LrowAbv, 1))
            Dim AddedNo As Range = .Range(.Cells(FirstAbv, 2), .Cells(LrowAbv, 2))
            Dim AddedDesc As Range = .Range(.Cells(FirstAbv, 3), .Cells(LrowAbv, 3))
            Dim AddedUnit As Range = .Range(.Cells(FirstAbv, 4), .Cells(LrowAbv, 4))
            Dim AddedTotal As Range = .Range(.Cells(FirstAbv, 5), .Cells(LrowAbv, 5))

            AddedItem.HorizontalAlignment = xlCenter
            AddedItem.BorderAround(XlLineStyle.xlContinuous, XlBorderWeight.xlThin)
            AddedNo.HorizontalAlignment = xlCenter
            AddedNo.BorderAround(XlLineStyle.xlContinuous, XlBorderWeight.xlThin)
            AddedDesc.BorderAround(XlLineStyle.xlContinuous, XlBorderWeight.xlThin)
            AddedUnit.BorderAround(XlLineStyle.xlContinuous, XlBorderWeight.xlThin)
            AddedTotal.HorizontalAlignment = xlCenter
            AddedTotal.BorderAround(XlLineStyle.xlContinuous, XlBorderWeight.xlThin)

            Dim RngAdd As Range
            For i = FirstAbv To LrowAbv
                RngAdd = .Range(.Cells(i, 1), .Cells(i, 5))
                ' Each added row gets its own thin outline across all five columns, on top of the
                ' per-column boxes above.
                RngAdd.BorderAround2(XlLineStyle.xlContinuous, XlBorderWeight.xlThin)
            Next

            ' The medium outline is redrawn from row 1 down to the new last row, so it grows with
            ' each appended alternate.
            Dim TrueEstQntsRange As Range = GetRange(.Cells(1, 1), LrowAbv, 5)
            TrueEstQntsRange.BorderAround(XlLineStyle.xlContinuous, XlBorderWeight.xlMedium)

        End With
    End Sub

    ''' <summary>
    ''' Writes fixed version values into the workbook's custom document properties, adding each one
    ''' when the helper reports it as Nothing and overwriting it otherwise. Any "ProgNum" property
    ''' is deleted first.
    ''' </summary>
    Private Sub UpdateVersionInfo(ActiveWorkbook As Workbook)
        Dim GetCustomDocumentProperties As New GetCustomDocumentProperties
        Dim DocumentProps As DocumentProperties = ActiveWorkbook.CustomDocumentProperties
        Dim MajVer As Object
        Dim MinVer As Object
        Dim RevNum As Object
        Dim RevDate As Date

        ' Stops after deleting the first "ProgNum" match, so the loop never indexes past the
        ' shortened collection.
        For i = 1 To DocumentProps.Count
            If DocumentProps(i).Name = "ProgNum" Then DocumentProps(i).Delete() : Exit For
        Next

        ' These constants are written into every master workbook each time it is opened or
        ' activated.
        MajVer = 2
        MinVer = 0
        RevNum = 1 'Replaced with current revision #
        RevDate = #6/20/2023# 'replace with current date revision #

        'Updates the value of the of All version information on the title block sheet
        With GetCustomDocumentProperties
            ' Each of the six properties uses the same test: missing ones are added with the right
            ' type and existing ones get their value replaced.
            If IsNothing(.Source) = True Then
                DocumentProps.Add("Source", False, MsoDocProperties.msoPropertyTypeString, "EVTAZO_BridgeTools")
            Else
                DocumentProps("Source").Value = "EVTAZO_BridgeTools"
            End If
            If IsNothing(.WorkbookID) = True Then
                DocumentProps.Add("WorkbookID", False, MsoDocProperties.msoPropertyTypeString, "Masterworks")
            Else
                DocumentProps("WorkbookID").Value = "Masterworks"
            End If
            If IsNothing(.RevDate) = True Then
                DocumentProps.Add("RevDate", False, MsoDocProperties.msoPropertyTypeDate, RevDate)
            Else
                DocumentProps("RevDate").Value = RevDate
            End If
            If IsNothing(.MajorVersion) = True Then
                DocumentProps.Add("Major Version", False, MsoDocProperties.msoPropertyTypeNumber, MajVer)
            Else
                DocumentProps("Major Version").Value = MajVer
            End If
            If IsNothing(.MinorVersion) = True Then
                DocumentProps.Add("Minor Version", False, MsoDocProperties.msoPropertyTypeNumber, MinVer)
            Else
                DocumentProps("Minor Version").Value = MinVer
            End If
            If IsNothing(.Revision) = True Then
                DocumentProps.Add("Revision", False, MsoDocProperties.msoPropertyTypeNumber, RevNum)
            Else
                DocumentProps("Revision").Value = RevNum
            End If
        End With
    End Sub


    ''' <summary>
    ''' One item row from a source sheet: a read-only code, a name, a note and the list of item
    ''' numbers that share its code.
    ''' </summary>
    Class EstQntsItemClass
        ''' <summary>
        ''' The code can be set only here; ItemNums starts as an empty list so numbers can be added
        ''' without a null check.
        ''' </summary>
        Sub New(ByVal ItemCode As Object)
            mItemCode = ItemCode
            mItemNums = New List(Of Object)
        End Sub

        ReadOnly Property ItemCode As Object
            Get
                Return mItemCode
            End Get
        End Property

        Property ItemNote As Object
            Set(value As Object)
                mItemNote = value
            End Set
            Get
                Return mItemNote
            End Get
        End Property

        Property ItemNum As Object
            Set(value As Object)
                mItemNum = value
            End Set
            Get
                Return mItemNum
            End Get
        End Property


        Property ItemName As Object
            Set(value As Object)
                mItemName = value
            End Set
            Get
                Return mItemName
            End Get
        End Property

        ''' <summary>
        ''' The setter replaces the list reference, so two items can end up sharing one list, as
        ''' AddRefNotesSheet relies on.
        ''' </summary>
        Property ItemNums As List(Of Object)
            Set(value As List(Of Object))
                mItemNums = value
            End Set
            Get
                Return mItemNums
            End Get
        End Property

        Private mItemCode As Object
        Private mItemNums As List(Of Object)
        Private mItemNote As Object
        Private mItemNum As Object
        Private mItemName As Object
    End Class
End Class
