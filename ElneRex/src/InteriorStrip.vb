' Hooks the add-in's workbook and sheet events and several ribbon controls, and acts only on
' workbooks whose custom document properties mark them as this workbook type. On open and activate
' it decides whether the ribbon group is shown, and on activate it also stamps version and issue
' properties into the workbook. Edits on the bar sizes sheet reset certain top-bar cells to N.A.
' and check every bar size against the 4 to 11 range. The result locks or unlocks the ribbon
' controls and the result sheets. The Enabled state of the bridge lengths combo box is the shared
' record of whether the bar sizes last passed that check. Ribbon combo changes and valid bar edits
' all end in BridgeLthChange or LimitStateChange, using the active workbook and the current bridge
' length text.
Option Explicit On

Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Tools.Ribbon

Partial Public Class InteriorStrip

    ''' <summary>
    ''' Late-bound holders, filled only in WorkbookOpen from the RdwyWidth named range on the
    ''' interior strip sheet.
    ''' </summary>
    Dim RdwyWidth As Object
    Dim BridgeWidth As Object
    ''' <summary>
    ''' Gives access to the workbook's sheets by code name; every named-range lookup and sheet show
    ''' or hide in this class goes through it.
    ''' </summary>
    Dim Tab As New WorkSheetCodeName
    Dim frmLayouts As New frmBarLayouts

    Const bw As Double = 1.5            'Brideg Rail Width (ft)
    Const WearSurface As Double = 3 / 4 '36" roadway, plus 3/4 inch (WS + WP5 + Future Grinding)

    ''' <summary>
    ''' XL is assigned before any handler is attached, because the sheet handlers use XL. The
    ''' handlers fire for every workbook, so each one filters on the document properties itself.
    ''' </summary>
    Public Sub New()
        XL = Globals.ThisAddIn.Application
        AddHandler Globals.ThisAddIn.SheetChanged, AddressOf SheetChanged
        AddHandler Globals.ThisAddIn.WorkbookOpen, AddressOf WorkbookOpen
        AddHandler Globals.ThisAddIn.SheetActiveate, AddressOf SheetActivate
        AddHandler Globals.ThisAddIn.WorkbookActivate, AddressOf WorkbookActivate
        With Globals.Ribbons.Ribbon1
            AddHandler .btnBarLayouts_Interior.Click, AddressOf btnBarLayouts_Interior_Click
            AddHandler .cboLimitState_Interior.TextChanged, AddressOf cboLimitState_TextChanged
            AddHandler .cboBridgeLths_Interior.TextChanged, AddressOf cboBridgeLths_TextChanged
            AddHandler .btnPrintSlabStdSheets_Interior.Click, AddressOf btnPrintSlabStdSheets_Click
            AddHandler .cboRdwyWidth_Interior.TextChanged, AddressOf cboRdwyWidth_Interior_TextChanged
            AddHandler .cboEpoxyBars_Interior.TextChanged, AddressOf cboEpoxyBars_TextChanged
        End With
    End Sub

    ''' <summary>
    ''' Shows the ribbon group only when WorkbookID equals CCS_Interior. It seeds the roadway width
    ''' combo and fields from the sheet, then loads the default 70 ft bridge length.
    ''' </summary>
    Private Sub WorkbookOpen(ByVal ActiveWorkbook As Workbook)
        Dim blnResult As Boolean
        Dim strValue As Object = CInt(70)                               'Set default bar length to 70ft.
        Dim objDocProp As New GetCustomDocumentProperties               'Get custom document properties
        With Globals.Ribbons.Ribbon1
            If objDocProp.WorkbookID = "CCS_Interior" Then blnResult = True
            If blnResult Then
                .grpSlabStds_Interior.Visible = True
                .cboBridgeLths_Interior.Text = "70"                     'Set default bar length to 70 ft
                ' The combo text and the RdwyWidth field both come from the same named range, so
                ' the ribbon and the field start out matching.
                .cboRdwyWidth_Interior.Text = Tab.InteriorStrip.Range("RdwyWidth").Value
                RdwyWidth = Tab.InteriorStrip.Range("RdwyWidth").Value  'Set RdwyWidth variable (general code uses RdwyWidth to get width)
                BridgeWidth = RdwyWidth + 3.1667                        'Set Bridge Width ( BridgeWidth = Roadway Width + Traffic Barriers Width + (2 * future overlay thickness) )
                ' Passes the Integer 70, while the other callers pass combo text; strValue is
                ' Object, so both kinds reach BridgeLthChange.
                BridgeLthChange(ActiveWorkbook, strValue)               'Set default Bridge Length to 70ft
            Else
                .grpSlabStds_Interior.Visible = False
            End If
        End With
    End Sub

    ''' <summary>
    ''' Hides the group first, then shows it again only for a workbook whose Source and WorkbookID
    ''' both match.
    ''' </summary>
    Private Sub WorkbookActivate(ByVal ActiveWorkbook As Workbook)
        Dim blnResult As Boolean
        Dim objDocProp As New GetCustomDocumentProperties           'Get custom document properties
        With Globals.Ribbons.Ribbon1
            ' The ribbon group is hidden first, so these early exits leave it hidden for workbooks
            ' from another source.
            .grpSlabStds_Interior.Visible = False
            If IsNothing(objDocProp.Source) Then Exit Sub
            If objDocProp.Source <> "EVTAZO_BridgeTools" Then Exit Sub
            If IsNothing(objDocProp.WorkbookID) Then Exit Sub
            ' Any workbook from the matching Source reaches the property writes below, even when
            ' its WorkbookID differs; blnResult only controls visibility.
            If objDocProp.WorkbookID = "CCS_Interior" Then blnResult = True

            'Populate Document Information (sets version number to main excell sheet)
            Dim doc As DocumentProperties = ActiveWorkbook.CustomDocumentProperties
            ' These values are fixed in code and written on every activation, so a workbook's
            ' stored version always reflects the add-in that last activated it.
            Dim MajorV As Object = 2
            Dim MinorV As Object = 1
            Dim Revision As Object = 6
            Dim RevDate As Date = #2/27/2024#
            Dim IssuedTo As Object = "Pelratec Consultants - Pat Sample"
            Dim IssueDate As Date = #4/1/2024#

            'Write file properties
            If IsNothing(objDocProp.MajorVersion) Then
                doc.Add("Major Version", False, MsoDocProperties.msoPropertyTypeNumber, MajorV)
            Else
                doc("Major Version").Value = MajorV
            End If
            If IsNothing(objDocProp.MinorVersion) Then
                doc.Add("Minor Version", False, MsoDocProperties.msoPropertyTypeNumber, MinorV)
            Else
                doc("Minor Version").Value = MinorV
            End If
            If IsNothing(objDocProp.Revision) Then
                doc.Add("Revision", False, MsoDocProperties.msoPropertyTypeNumber, Revision)
            Else
                doc("Revision").Value = Revision
            End If
            If IsNothing(objDocProp.RevDate) Then
                doc.Add("RevDate", False, MsoDocProperties.msoPropertyTypeDate, RevDate)
            Else
                doc("RevDate").Value = RevDate
            End If
            If IsNothing(objDocProp.IssuedTo) Then
                doc.Add("IssuedTo", False, MsoDocProperties.msoPropertyTypeString, IssuedTo)
            Else
                doc("IssuedTo").Value = IssuedTo
            End If
            If IsNothing(objDocProp.IssueDate) Then
                doc.Add("IssueDate", False, MsoDocProperties.msoPropertyTypeDate, IssueDate)
            Else
                doc("IssueDate").Value = IssueDate
            End If

            'Show or hide workbook
            If blnResult Then                                       'if workbook is the correct workbook type...
                .grpSlabStds_Interior.Visible = True                '...Make ribbon tab visible...
            Else
                .grpSlabStds_Interior.Visible = False              '...else, if any other worbook is open make group invisible.
            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs on every sheet activation but only acts on this workbook type. It warns on the bar
    ''' sizes sheet and rebuilds the summary table when the summary sheet is shown.
    ''' </summary>
    Private Sub SheetActivate(ByVal Sheet As Object)
        Dim objDocProp As New GetCustomDocumentProperties           'Get custom document properties
        With Globals.Ribbons.Ribbon1
            If objDocProp.WorkbookID <> "CCS_Interior" Then Exit Sub       'Only runs for this spreadsheet type
            If Sheet.CodeName = "tabBarSizes" Then
                ' A disabled bridge lengths combo is how SheetChanged records a failed bar size
                ' check, so the warning repeats until the sizes are corrected.
                If Not .cboBridgeLths_Interior.Enabled Then                 'Only give message when macro has disabled fields due to error
                    Dim msg As String
                    msg = "Invlaid Bar Size" & vbNewLine & vbNewLine
                    msg &= "One or more invalid bar sizes have been detected." & vbNewLine
                    MessageBox.Show(msg, "Zallerel DOT Bridge Tools", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            ElseIf Sheet.CodeName = Tab.Summary.CodeName Then           'Activate sheet event... move from the worksheet_Activate into this sub for efficiency.
                PopulateSummaryTable()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Handles edits to the bar sizes sheet. It marks dependent top-bar cells N.A., rechecks all
    ''' bar sizes and sets the ribbon and sheets from the outcome. When the sizes are valid it
    ''' reloads through BridgeLthChange.
    ''' </summary>
    Private Sub SheetChanged(ByVal Sheet As Object, ByVal Target As Range)
        Dim objDocProp As New GetCustomDocumentProperties       'Get custom document properties
        Dim XLB As Excel.Workbook = XL.ActiveWorkbook
        With Globals.Ribbons.Ribbon1

            ' Captured before the early exits; it is the bridge length reused by the reload at the
            ' end.
            Dim strValue As Object = .cboBridgeLths_Interior.Text
            If objDocProp.WorkbookID <> "CCS_Interior" Then Exit Sub                                        'Only runs for this spreadsheet type
            If Sheet.CodeName <> "tabBarSizes" Then Exit Sub

            Dim msg As String
            msg = "Invlaid Bar Size" & vbNewLine & vbNewLine
            msg &= "Bar Sizes must be a number from 4 to 11."

            ' Events are off so the cell writes below do not raise SheetChanged again. Screen
            ' updating is paused for the bulk formatting, and both are turned back on at the end.
            XL.EnableEvents = False
            XL.ScreenUpdating = False
            Dim XL_Rng As Range = Tab.BarSizes.Range("TopBars_Abut")
            ' Intersect gives Nothing when the edit lies wholly outside the range, which skips the
            ' reset.
            Dim RngBar As Range = XL.Intersect(Target, XL_Rng)
            Dim Bar As Range
            If RngBar IsNot Nothing Then
                ' Any edit touching TopBars_Abut overwrites rows 6 to 9 of its second column with
                ' N.A. and greyed styling, even if the edited cell is one of them.
                For row As Integer = 6 To 9
                    Dim cell As Range = XL_Rng.Item(row, 2)
                    With cell
                        .Value = "N.A."
                        .Font.ThemeColor = XlThemeColor.xlThemeColorDark1
                        .Font.TintAndShade = -0.5
                        .Interior.ThemeColor = XlThemeColor.xlThemeColorAccent2
                        .Interior.TintAndShade = 0.6
                        .Interior.PatternColor = XlThemeColor.xlThemeColorAccent2
                        .Interior.PatternTintAndShade = 0.6
                    End With
                Next
            End If
            XL_Rng = Tab.BarSizes.Range("TopBars_MainSpan") 'Changed from TopBars_MainSpan!LF7:LI10
            RngBar = XL.Intersect(Target, XL_Rng)
            If RngBar IsNot Nothing Then
                ' Step 2 visits columns 1 and 3 only, so 18 cells (9 rows by 2 columns) of
                ' TopBars_MainSpan are reset.
                For col As Integer = 1 To 3 Step 2
                    For row As Integer = 1 To 9
                        Dim cell As Range = XL_Rng.Item(row, col)
                        With cell
                            .Value = "N.A."
                            .Font.ThemeColor = XlThemeColor.xlThemeColorDark1
                            .Font.TintAndShade = -0.5
                            .Interior.ThemeColor = XlThemeColor.xlThemeColorAccent2
                            .Interior.TintAndShade = 0.6
                            .Interior.PatternColor = XlThemeColor.xlThemeColorAccent2
                            .Interior.PatternTintAndShade = 0.6
                        End With
                    Next
                Next
            End If
            XL_Rng = Tab.BarSizes.Range("BarSizes")
            RngBar = XL.Intersect(Target, XL_Rng)
            ' True means the sizes are valid. When the edit misses BarSizes, the flag copies the
            ' combo's current Enabled state, so an earlier failure persists until a BarSizes cell
            ' is edited and all sizes pass.
            Dim blnBarSizeError As Boolean = True
            If RngBar Is Nothing Then blnBarSizeError = .cboBridgeLths_Interior.Enabled
            If RngBar IsNot Nothing Then
                ' Checks every cell of BarSizes, not only the edited ones, so one bad cell
                ' anywhere fails the whole check. For example, 3 or 12 fails, while 4 and 11 pass
                ' and get their normal styling back.
                For Each Bar In XL_Rng
                    If IsNumeric(Bar.Value) Then
                        If Bar.Value < 4 Or Bar.Value > 11 Then
                            blnBarSizeError = False
                            Bar.Font.Color = Color.Red
                            Bar.Interior.Color = Color.Yellow
                        Else
                            Bar.Font.Color = Color.Black
                            Bar.Interior.ThemeColor = XlThemeColor.xlThemeColorAccent2
                            Bar.Interior.TintAndShade = 0.6
                            Bar.Interior.ThemeColor = XlThemeColor.xlThemeColorAccent2
                            Bar.Interior.TintAndShade = 0.6
                            Bar.Interior.PatternColor = XlThemeColor.xlThemeColorAccent2
                            Bar.Interior.PatternTintAndShade = 0.6
                        End If
                    ElseIf Bar.Value = Nothing Then
                        blnBarSizeError = False
                        Bar.Font.Color = Color.Red
                        Bar.Interior.Color = Color.Yellow
                    End If
                Next
            End If

            'Restore functionality when bar sizes are populated without error. Reload worksheets so everything is updated.
            If Not blnBarSizeError Then
                MessageBox.Show(msg, "Zallerel DOT Bridge Tools", MessageBoxButtons.OK, MessageBoxIcon.Error)       'Show on inproper input
                .cboBridgeLths_Interior.Enabled = False                                                 'Disable bridge lengths from being altered
                .cboLimitState_Interior.Enabled = False                                                 'Disable limit state since it is linked
                .btnPrintSlabStdSheets_Interior.Enabled = False
                Tab.Results.Visible = XlSheetVisibility.xlSheetHidden                     'Turn off results worksheets
                Tab.CapacityEnvelopeCharts.Visible = XlSheetVisibility.xlSheetHidden      'Turn off Charts worksheets
                Tab.IntrmdResults.Visible = XlSheetVisibility.xlSheetHidden               'Turn off results worksheets
                Tab.Fatigue.Visible = XlSheetVisibility.xlSheetHidden                     'Turn off Charts worksheets
                Tab.Summary.Visible = XlSheetVisibility.xlSheetHidden                     'Turn off Charts worksheets
            Else
                .cboBridgeLths_Interior.Enabled = True
                .cboLimitState_Interior.Enabled = True
                .btnPrintSlabStdSheets_Interior.Enabled = True
                Tab.Results.Visible = XlSheetVisibility.xlSheetVisible                    'Turn on results worksheets
                Tab.CapacityEnvelopeCharts.Visible = XlSheetVisibility.xlSheetVisible     'Turn on Charts worksheets
                Tab.IntrmdResults.Visible = XlSheetVisibility.xlSheetVisible              'Turn on results worksheets
                Tab.Fatigue.Visible = XlSheetVisibility.xlSheetVisible                    'Turn on Charts worksheets
                Tab.Summary.Visible = XlSheetVisibility.xlSheetVisible                    'Turn on Charts worksheets
                BridgeLthChange(XLB, strValue)                                            'Reload worksheet to update changes
            End If
            XL.EnableEvents = True
            XL.ScreenUpdating = True
        End With
    End Sub

    ''' <summary>
    ''' Uses the combo's own text as the new bridge length and applies it to whichever workbook is
    ''' active.
    ''' </summary>
    Private Sub cboBridgeLths_TextChanged(sender As Object, e As RibbonControlEventArgs)
        Dim strValue As Object = sender.Text
        Dim XLB As Excel.Workbook = XL.ActiveWorkbook

        BridgeLthChange(XLB, strValue)
    End Sub

    ''' <summary>
    ''' A limit state change also needs the current bridge length, so both combo texts are passed
    ''' together.
    ''' </summary>
    Private Sub cboLimitState_TextChanged(sender As Object, e As RibbonControlEventArgs)
        Dim XLB As Excel.Workbook = XL.ActiveWorkbook
        With Globals.Ribbons.Ribbon1
            Dim strValue As Object = .cboBridgeLths_Interior.Text
            Dim LimitState As String = .cboLimitState_Interior.Text

            LimitStateChange(XLB, strValue, LimitState)
        End With
        Exit Sub
    End Sub

End Class
