' Sets up the task pane when a workbook opens, refreshes its data when certain worksheets are
' activated, shows the version dialog and adds spans. Each sheet-activate handler first calls
' ValidVertProfile, which checks the profile table beside its anchor cell, highlights bad cells
' and hides the pane on failure, so the later work runs only after that table passes. WorkbookOpen
' checks the workbook's custom document properties, rebuilds the shared Tab sheet map and fills
' the span and beam-line combo boxes from the input sheets. btnAddSpan_Click gathers span data
' through a dialog, writes a stirrup column and passes the values to UpdateSpans.
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class HaunchElevsTaskPane
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Checks every row of the three columns right of the anchor cell and keeps going after a
    ''' failure, so all bad cells are highlighted in one pass; returns False if any cell failed.
    ''' </summary>
    Private Function ValidVertProfile() As Boolean

        Dim Rng As Excel.Range
        Dim WrkSht As Excel.Worksheet = Tab.VertProfile
        Dim FrstRow, LastRow, FrstCol, LastCol
        Dim ThisColor As New clsHighlightColorEnum
        Dim StrMsg As String
        Dim ValidInput As Boolean = True

        Rng = WrkSht.Range("AnchorCell")
        FrstRow = Rng.Row
        ' The last row is found by searching up from the bottom of the anchor's own column, so the
        ' last filled anchor cell bounds the scan even if there are gaps. For example, an anchor
        ' at row 5 with entries through row 20 checks rows 5 to 20.
        LastRow = WrkSht.Cells(WrkSht.Rows.Count, Rng.Column).End(Excel.XlDirection.xlUp).Row
        FrstCol = Rng.Offset(0, 1).Column
        ' The scan covers FrstCol, FrstCol+1 and LastCol = FrstCol+2; the anchor column itself is
        ' not checked.
        LastCol = FrstCol + 2

        'Only Stations must exist, throughout the first 3 columns' range
        For R_Indx = FrstRow To LastRow Step 1
            For C_Indx = FrstCol To LastCol Step 1
                Rng = WrkSht.Cells(R_Indx, C_Indx)
                If C_Indx = LastCol Then
                    ' In the curve length column the first and last rows (blanked on every edit of
                    ' the table) and blank cells may hold anything. Only filled middle cells must be
                    ' numeric.
                    If R_Indx = FrstRow OrElse R_Indx = LastRow OrElse Rng.Value Is Nothing Then
                        'bypass this cell
                    Else
                        If Not IsNumeric(Rng.Value) Then
                            HighlightRange(WrkSht, Rng, ThisColor.CellError)
                            ValidInput = False
                        End If
                    End If
                Else
                    ' The station and elevation columns have no exemptions: every row, first and
                    ' last included, must hold a number, and a blank fails.
                    If Not IsNumeric(Rng.Value) Or IsNothing(Rng.Value) Then
                        HighlightRange(WrkSht, Rng, ThisColor.CellError)
                        ValidInput = False
                    End If
                End If
            Next
        Next

        ' The message is shown once, however many cells failed. The profile sheet is then
        ' activated so the highlighted cells are in view.
        If Not ValidInput Then
            StrMsg = "The Vertical Profile input is either incomplete or is not valid." & vbCrLf
            MessageBox.Show(StrMsg, "Northwind Bridge Tools", MessageBoxButtons.OK, MessageBoxIcon.Error)
            GetTaskPane(Me.GetType().Name).Visible = False
            Tab.VertProfile.Activate()
        End If

        Return ValidInput

    End Function

    ''' <summary>
    ''' Its only action is validation; ValidVertProfile has already reported any failure.
    ''' </summary>
    Private Sub SheetActivate_ElevLines(ByVal WrkSht As Excel.Worksheet)

        If Not ValidVertProfile() Then Exit Sub


    End Sub

    Private Sub SheetActivate_ElevsTables(ByVal WrkSht As Excel.Worksheet)

        If Not ValidVertProfile() Then Exit Sub


        ' ScreenUpdating is turned off only after validation passes, so the early exit never
        ' leaves it off.
        XL.ScreenUpdating = False

        'try this first before allowing for a bunch of code to run
        ClearExistingTables()

        ' Tables are assembled only when beam lines are listed; existing tables are cleared either
        ' way.
        If cboBeamLine.Items.Count > 0 Then
            SetElevTablesAnchorCellLocations()
            AssembleTopSlabElevTable()
            AssembleBLHaunchElevTable()
            AssembleBeamSeatElevTable()
        End If

        XL.ScreenUpdating = True

    End Sub

    ''' <summary>
    ''' Rebuilds the haunch tab's span and beam-line lists, selects the first entry of each, and
    ''' draws span 1 through UpdateHaunchWorksheet.
    ''' </summary>
    Private Sub SheetActivate_HaunchElevs(ByVal WrkSht As Excel.Worksheet)

        If Not ValidVertProfile() Then Exit Sub

        Dim Rng_BL As Excel.Range
        Dim FrstRow As Integer
        Dim LastRow As Integer
        Dim FrstCol As Integer
        Dim SpanNum As Integer
        Dim BmLineItem
        Dim BmLineValue
        Dim Entry As Integer

        Rng_BL = Tab.Input_Span.Range("AnchorCell")
        FrstRow = Rng_BL.Row
        ' When the cells below the anchor row are empty, End(xlDown) lands on the sheet's last row
        ' and LastRow becomes 2. The loop below then runs no times if the anchor sits below row 2.
        LastRow = Rng_BL.Offset(0, 2).End(Excel.XlDirection.xlDown).Row
        If LastRow = Tab.Input_Span.Rows.Count Then LastRow = 2
        SpanNum = 1

        XL.ScreenUpdating = False
        ' Excel events stay off while the combo boxes are refilled and UpdateHaunchWorksheet
        ' writes to the sheet; both settings are restored at the end.
        XL.EnableEvents = False

        'since this is being called on activate, we need to make sure we 'have' everything before switching.
        If Not IsNothing(Rng_BL.Offset(0, 2).Value) Then

            ' The span list is cleared and refilled only when the first span cell has a value;
            ' otherwise the earlier items stay. Rows 4 to 7 would give spans 1 to 4.
            cboSpanNum_HaunchTab.Items.Clear()
            For count = FrstRow To LastRow Step 1
                cboSpanNum_HaunchTab.Items.Add(SpanNum)
                SpanNum = SpanNum + 1
            Next
        End If

        Rng_BL = Tab.Input_BeamLine.Range("AnchorCell").Offset(0, 3)

        FrstRow = Rng_BL.Row
        LastRow = Rng_BL.End(Excel.XlDirection.xlDown).Row
        If LastRow = Tab.Input_Span.Rows.Count Then LastRow = 2

        'since this is on activate, ensure we have what we need before moving on 
        '   (not really needed, but a message would be nice)
        Dim ElevLine As New clsElevLineType
        Dim ColID As New clsColID_BeamLines

        FrstCol = Tab.Input_BeamLine.Range("AnchorCell").Offset(0, 1).Column

        cboBeamLine_HaunchTab.Items.Clear()
        For RowIndx = FrstRow To LastRow Step 1
            ' The one ElevLine object is reused for each row. A row's ID is added only when its
            ' type equals BeamLine.
            BmLineItem = Tab.Input_BeamLine.Cells(RowIndx, FrstCol + ColID.ElevLineID).value
            ElevLine.Type = Tab.Input_BeamLine.Cells(RowIndx, FrstCol + ColID.ElevLine).value
            If ElevLine.Type = clsElevLineType.ElevLineType.BeamLine Then cboBeamLine_HaunchTab.Items.Add(BmLineItem)
        Next

        Entry = 1
        ' With no beam lines, vbNullString is passed on as the beam line.
        If cboBeamLine_HaunchTab.Items.Count = 0 Then
            BmLineValue = vbNullString
        Else
            cboBeamLine_HaunchTab.SelectedIndex = 0
            BmLineValue = cboBeamLine_HaunchTab.Text
        End If

        'this should, technically, set the value of both comboboxes
        cboSpanNum_HaunchTab.Text = Entry

        ' Always draws span 1 with the first beam line found.
        UpdateHaunchWorksheet(Entry, BmLineValue)

        XL.ScreenUpdating = True
        XL.EnableEvents = True

    End Sub

    ''' <summary>
    ''' Exits unless both the Source and WorkbookID custom properties match their expected values,
    ''' so other workbooks are left untouched.
    ''' </summary>
    Private Sub WorkbookOpen(ByVal ActiveWorkbook As Excel.Workbook)

        Dim CusDocProps As GetCustomDocumentProperties
        Dim Value As Integer

        CusDocProps = New GetCustomDocumentProperties

        'these tests should never be necessary due to having the workbook newly opened
        If IsNothing(CusDocProps) Then Exit Sub
        If IsNothing(CusDocProps.Source) Then Exit Sub
        If IsNothing(CusDocProps.WorkbookID) Then Exit Sub

        If CusDocProps.Source <> "EVTAZO_BridgeTools" Then Exit Sub
        If CusDocProps.WorkbookID <> "HaunchElevs" Then Exit Sub

        UpdateVersionInfo(ActiveWorkbook)

        ' Tab is reassigned here, and the later steps and other handlers read their worksheets
        ' through it.
        Tab = New WorkSheetCodeName

        Tab.VertProfile.Activate()

        cboSpanNum.Items.Clear()
        cboBeamLine.Items.Clear()

        cboSpanNum.Text = ""
        lblBeamSize.Text = ""
        lblBeginSta.Text = ""
        lblNumDivs.Text = ""
        lblSkew.Text = ""

        'set Beamline details items    
        Dim WrkSht As Excel.Worksheet = Tab.Input_BeamLine
        ' Beam line IDs are read from three columns right of the anchor, down to the last filled
        ' cell found from the sheet's bottom, and blank cells in between are added too.
        Dim Rng_BL = WrkSht.Range("AnchorCell").Offset(0, 3)
        Dim ColIndx As Integer = Rng_BL.Column
        Dim FrstRow As Integer = Rng_BL.Row
        Dim LastRow As Integer = WrkSht.Cells(WrkSht.Rows.Count, ColIndx).End(Excel.XlDirection.xlUp).Row
        Dim RowIndx As Integer
        Dim BmLineValue

        cboBeamLine.Items.Clear()
        For RowIndx = FrstRow To LastRow Step 1
            BmLineValue = Tab.Input_BeamLine.Cells(RowIndx, ColIndx).Value
            cboBeamLine.Items.Add(BmLineValue)
        Next

        'set spannum details box
        cboSpanNum.Items.Clear()
        Rng_BL = Tab.Input_Span.Range("AnchorCell")

        ' This tests the Range object returned by Offset, not its value.
        If Not IsNothing(Rng_BL.Offset(0, 2)) Then
            FrstRow = Rng_BL.Row
            LastRow = Rng_BL.Offset(0, 2).End(Excel.XlDirection.xlDown).Row
            ' If End(xlDown) overshoots to the last sheet row, the last filled row of column 3 is
            ' found from the bottom instead.
            If LastRow = Tab.Input_Span.Rows.Count Then _
            LastRow = Tab.Input_Span.Cells(LastRow, 3).End(Excel.XlDirection.xlUp).Row

            Value = 1
            For SpnIndx = FrstRow To LastRow Step 1
                cboSpanNum.Items.Add(Value)
                Value = Value + 1
            Next

            ' Selects span 1 whenever at least one span was listed.
            If cboSpanNum.Items.Count > 0 Then cboSpanNum.Text = 1
        End If

        cboSpanNum_HaunchTab.Items.Clear()
        'If the first is set, than the second is also set!
        If cboSpanNum.Items.Count > 0 Then
            cboSpanNum_Changed(1)
            pnlElevLines.Visible = True

            If cboBeamLine.Items.Count > 0 Then
                Tab.Haunches.Visible = Excel.XlSheetVisibility.xlSheetVisible
                Tab.DeckCrossSection.Visible = Excel.XlSheetVisibility.xlSheetVisible
                cboBeamLine_Changed(1)
            End If

        End If

        ' Opening ends with the profile sheet selected and the pane hidden.
        Tab.VertProfile.Select()
        Dim HaunchElevsTaskPaneCont As Microsoft.Office.Tools.CustomTaskPane = GetTaskPane(Me.GetType().Name)
        HaunchElevsTaskPaneCont.Visible = False

    End Sub

    ''' <summary>
    ''' Shows the version fields from the document's custom properties in a modal dialog.
    ''' </summary>
    Private Sub HaunchElevsTaskPane_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles Me.MouseDoubleClick

        Dim frm As New frmVersionInfo
        Dim CusDocProps As New GetCustomDocumentProperties

        With frm
            .Text = "Elevations And Haunches"
            .txtMajorVersion.Text = CusDocProps.MajorVersion
            .txtMinorVersion.Text = CusDocProps.MinorVersion
            .txtRevision.Text = CusDocProps.Revision
            .txtRevisionDate.Text = CusDocProps.RevDate
        End With

        frm.ShowDialog()

    End Sub

    Private Sub btnAddSpan_Click(sender As Object, e As EventArgs) Handles btnAddSpan.Click

        Dim frm As New frmAddSpan
        Dim SpanNum, BmType, BmSize, TemplateRng
        Dim AnchorSta, NumDivs, Skew, SpanType, DiaphType
        Dim ColIndx As Integer
        Dim SpcgVal As Object
        Dim DecimalPrecision As Object
        Dim StrMsg As String
        Dim DlgAns As DialogResult
        Dim SlabDepth As Object
        Dim ColCount As Integer

        ' The new span number is one past the spans already listed.
        SpanNum = cboSpanNum.Items.Count + 1

        With frm.cboBeamType
            .Items.Clear()
            .Items.Add("A")
            .Items.Add("B")
            .Items.Add("C")
            .Items.Add("D")
            .Items.Add("BTB")
            .Items.Add("BTC")
            .Items.Add("BTD")
            .Items.Add("BTE")
        End With

        Tab = New WorkSheetCodeName

        With frm.cboBeamSize
            ' Sizes come from the BeamType_A range whatever type is later chosen.
            TemplateRng = Tab.BeamProps.Range("BeamType_A")
            ColCount = TemplateRng.Rows.Count
            .Items.Clear()
            For indx = 1 To ColCount Step 1
                BmSize = TemplateRng.Item(indx, 1).value
                .Items.Add(BmSize)
            Next
        End With

        With frm.cboSpanType
            .Items.Clear()
            .Items.Add("End")
            .Items.Add("Interior")
            .Items.Add("Simple")
        End With

        With frm.cboDiaphType
            .Items.Clear()
            .Items.Add("Steel")
            .Items.Add("Concrete")
        End With

        frm.Text = "Northwind Bridge Tools"

' The dialog is shown again until the checks pass or the user cancels. The form is not disposed
' between passes, so earlier entries stay in place.
GetFormInfo:

        DlgAns = frm.ShowDialog

        If DlgAns = DialogResult.Cancel Then
            frm.Dispose()
            Exit Sub
        Else
            With frm
                BmType = .cboBeamType.Text
                BmSize = .cboBeamSize.Text
                AnchorSta = .txtBeginSta.Text
                NumDivs = .txtNumDivisions.Text
                Skew = .txtSkew.Text
                SpanType = .cboSpanType.Text
                DiaphType = .cboDiaphType.Text
                SpcgVal = .txtBeamSpcg.Text
                SlabDepth = .txtSlabDepth.Text
            End With
        End If

        ' Checks run in order and only the first failure is reported. Beam type, size, diaphragm
        ' type and begin station are not checked.
        If SpanType = "" Then
            StrMsg = "Please Select a Span Type."
        ElseIf Skew = "" Or Not IsNumeric(Skew) Then
            StrMsg = "The Skew Angle value Is Not a valid number."
        ElseIf SlabDepth = "" Or Not IsNumeric(SlabDepth) Then
            StrMsg = "The Slab Depth value Is Not a valid number."
        ElseIf SpcgVal = "" Or Not IsNumeric(SpcgVal) Then
            StrMsg = "The Beam Spacing value Is Not a valid number."
        ElseIf NumDivs = "" Or Not IsNumeric(NumDivs) Then
            StrMsg = "The Number Of Divisions value Is Not a valid number."
        End If


        If StrMsg <> vbNullString Then
            MessageBox.Show(StrMsg, "Northwind Bridge Tools", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Cleared so the next pass starts with no message.
            StrMsg = vbNullString
            GoTo GetFormInfo
        End If

        frm.Dispose()

        ' Types A to D get 4.5 and every other type gets 5; this value fills each division row
        ' below.
        Select Case BmType
            Case "A", "B", "C", "D"
                DecimalPrecision = 4.5
            Case Else
                DecimalPrecision = 5
        End Select

        With Tab.Input_Stirrups
            ' The column index equals the span number, so span 3 writes column 3.
            ColIndx = SpanNum
            .Cells(1, ColIndx) = "Span " & SpanNum

            ' NumDivs is text and VB converts it for the addition. NumDivs "4" puts 5 in row 2 and
            ' fills rows 3 to 7, five cells.
            .Cells(2, ColIndx) = NumDivs + 1
            .Cells(2, ColIndx).BorderAround(LineStyle:=Excel.XlLineStyle.xlContinuous)
            .Cells(2, ColIndx).HorizontalAlignment = Excel.Constants.xlCenter
            .Columns(ColIndx).Borders(Excel.XlBordersIndex.xlEdgeRight).LineStyle = Excel.XlLineStyle.xlContinuous

            With .Cells(1, ColIndx).Interior
                .ThemeColor = Excel.XlThemeColor.xlThemeColorAccent4
                .TintAndShade = 0.8
            End With

            With .Cells(1, ColIndx).Font
                .ThemeColor = Excel.XlThemeColor.xlThemeColorAccent5
                .TintAndShade = 0
            End With

            .Cells(1, ColIndx).HorizontalAlignment = Excel.Constants.xlCenter

            .Cells(1, ColIndx).BorderAround(LineStyle:=Excel.XlLineStyle.xlContinuous)

            For RowIndx = 3 To NumDivs + 3 Step 1
                .Cells(RowIndx, ColIndx).value = DecimalPrecision
            Next
        End With

        ' The Haunches and ElevTables sheets are shown only when beam lines exist.
        If cboBeamLine.Items.Count > 0 Then
            Tab.Haunches.Visible = Excel.XlSheetVisibility.xlSheetVisible
            Tab.ElevTables.Visible = Excel.XlSheetVisibility.xlSheetVisible
        End If

        ' The raw dialog text values are passed on unconverted, apart from SpanNum.
        UpdateSpans(SpanNum, BmSize, AnchorSta, NumDivs, SpcgVal, Skew, SpanType, DiaphType, BmType, SlabDepth)

    End Sub

End Class
