' Drives the edge-strip slab workbook from Excel and ribbon events. The constructor subscribes the
' handlers, and each handler first checks the workbook's WorkbookID against "CCS_Edge" so that
' other workbooks are ignored. When a matching workbook opens, the slab-standards ribbon group is
' shown, the bridge length is set to 70, the roadway width is taken from the sheet, and
' BridgeLthChange runs. Edits on the bar-sizes sheet are validated, and the enabled state of
' cboBridgeLths_Edge acts as the shared flag for whether all bar sizes are valid. SheetActivate
' reads that flag to warn again, and activating the summary sheet refreshes its table.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.Excel
Imports System.Diagnostics.CodeAnalysis
Imports System.Windows.Forms
Imports Microsoft.Office.Tools.Excel
Imports Microsoft.Office.Tools.Ribbon
Partial Public Class EdgeStrip
    Private Const bw As Double = 1.5833
    Private Const WearSurface As Double = 0
    ' Traffic barrier terms of wDW (PopulateEdgeStrip): a slab bridge has no girders, and the barrier
    ' stands on the slab edge with no curb or width correction.
    Private Const girderSpacing As Double = 0
    Private Const CurbWidth As Double = 0
    Private Const TBWidthCorrection As Double = 0
    'This code runs on the Slab_Strip worksheet ------------------------------------------------------------------------------------
    Dim frmLayouts As New frmBarLayouts
    ''' <summary>
    ''' Access point to the workbook's sheets (EdgeStrip, BarSizes, Results, Summary and others)
    ''' used by every handler below.
    ''' </summary>
    Dim Tab As New WorkSheetCodeName
    ''' <summary>
    ''' Subscriptions are made once per instance, so a second EdgeStrip would attach a second set of
    ''' handlers and run each one twice per event.
    ''' </summary>
    Public Sub New()

        ' XL must be set before any handler fires, since SheetChanged and the others call it
        ' directly.
        XL = Globals.ThisAddIn.Application

        AddHandler Globals.ThisAddIn.WorkbookOpen, AddressOf WorkbookOpen
        AddHandler Globals.ThisAddIn.WorkbookActivate, AddressOf WorkbookActivate
        AddHandler Globals.ThisAddIn.SheetChanged, AddressOf SheetChanged
        AddHandler Globals.ThisAddIn.SheetActiveate, AddressOf SheetActivate

        With Globals.Ribbons.Ribbon1
            AddHandler .cboBridgeLths_Edge.TextChanged, AddressOf cboBridgeLths_TextChanged
            AddHandler .cboLimitState_Edge.TextChanged, AddressOf cboLimitState_TextChanged
            AddHandler .cboRdwyWidth_Edge.TextChanged, AddressOf cboRdwyWidth_TextChanged
            AddHandler .btnPrintSlabStdSheets_Edge.Click, AddressOf btnPrintSlabStdSheets_Click
            AddHandler .btnBarLayouts_Edge.Click, AddressOf btnBarLayouts_Edge_Click
            AddHandler .cboEpoxyBars_Edge.TextChanged, AddressOf cboEpoxyBars_TextChanged
        End With
    End Sub
    Private Sub WorkbookOpen(ByVal ActiveWorkbook As Microsoft.Office.Interop.Excel.Workbook)
        Dim CCS_System As Boolean
        Dim NewVal As Object = 70

        Dim GetCustomDocumentPropertiesClassObject As New GetCustomDocumentProperties

        With Globals.Ribbons.Ribbon1
            ' Only a WorkbookID of "CCS_Edge" marks the deck as CCS. Any other value leaves
            ' CCS_System False and only hides the slab-standards group.
            If GetCustomDocumentPropertiesClassObject.WorkbookID = "CCS_Edge" Then
                CCS_System = True
            End If

            If CCS_System = True Then
                'If the deck is a CCS deck, then show the print slab std. button
                .grpSlabStds_Edge.Visible = True
                ' The combo text and NewVal (70) are set together so the ribbon shows the same
                ' length that BridgeLthChange applies.
                .cboBridgeLths_Edge.Text = "70"
                .cboRdwyWidth_Edge.Text = Tab.EdgeStrip.Range("RdwyWidth").Value
                With Tab.EdgeStrip.Range("BridgeWidth")
                    RdwyWidth = Tab.EdgeStrip.Range("RdwyWidth").Value
                    ' Bridge width is the roadway width plus 3.1667, so a roadway of 30 gives
                    ' 33.1667.
                    BridgeWidth = RdwyWidth + 3.1667
                End With
                BridgeLthChange(ActiveWorkbook, NewVal)
            Else
                'If this is not a standard CCS deck, then hide the print slab std. button
                .grpSlabStds_Edge.Visible = False
            End If
        End With
    End Sub


    Private Sub SheetChanged(ByVal Sheet As Object, ByVal Target As Microsoft.Office.Interop.Excel.Range)
        Dim ActiveBookCalcSht As Microsoft.Office.Interop.Excel.Workbook
        Dim X As Long
        Dim Vals As Range
        Dim ValsIntersect As Range
        Dim OldVal As Object
        Dim Cell As Range
        Dim MsgText As String
        Dim Result As DialogResult
        Dim ValidBarLength As Boolean
        With Globals.Ribbons.Ribbon1
            ' The current length is captured before anything changes, so a valid edit can re-run
            ' BridgeLthChange with the same length at the end.
            OldVal = .cboBridgeLths_Edge.Text
            ActiveBookCalcSht = XL.ActiveWorkbook
            Dim GetCustomDocumentPropertiesClassObject As New GetCustomDocumentProperties

            If GetCustomDocumentPropertiesClassObject.WorkbookID <> "CCS_Edge" Then
                Exit Sub
            End If

            If Sheet.CodeName <> "tabBarSizes" Then
                Exit Sub
            End If

            ' Events stay off while the handler writes formats and "N.A." into cells, so those
            ' writes do not re-enter SheetChanged. Both settings are restored at the end.
            XL.ScreenUpdating = False
            XL.EnableEvents = False
            ValidBarLength = True
            MsgText = "Invlaid Bar Size" & vbNewLine & vbNewLine
            MsgText = MsgText & "Bar Sizes must be a number from 4 to 11."

            ' Any edit touching BotBars_Pier rewrites the first five rows of its first column as
            ' greyed "N.A." cells, replacing whatever was typed there.
            Vals = Tab.BarSizes.Range("BotBars_Pier")
            ValsIntersect = XL.Intersect(Target, Vals)
            If ValsIntersect Is Nothing Then
            Else
                For X = 1 To 5
                    Cell = Vals.Item(X, 1)
                    With Cell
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
            ' A second check of the same BotBars_Pier range fills the first nine rows of its
            ' second column the same way.
            Vals = Tab.BarSizes.Range("BotBars_Pier")
            ValsIntersect = XL.Intersect(Target, Vals)
            If ValsIntersect Is Nothing Then
            Else
                For X = 1 To 9
                    Cell = Vals.Item(X, 2)
                    With Cell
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
            ' For TopBars_MainSpan, only the first nine rows of the second column are reset to
            ' "N.A.".
            Vals = Tab.BarSizes.Range("TopBars_MainSpan")
            ValsIntersect = XL.Intersect(Target, Vals)
            If ValsIntersect Is Nothing Then
            Else
                For X = 1 To 9
                    Cell = Vals.Item(X, 2)
                    With Cell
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
            Vals = Tab.BarSizes.Range("BarSizes")
            ValsIntersect = XL.Intersect(Target, Vals)
            ' When the edit does not touch BarSizes, the result of the last check, held by the
            ' enabled state of cboBridgeLths_Edge, is kept.
            ValidBarLength = True

            If ValsIntersect Is Nothing Then
                ValidBarLength = .cboBridgeLths_Edge.Enabled
            Else
                ' Each cell is judged alone. Numbers from 4 to 11 get the normal formatting, so 8
                ' passes while 3 or 12 turn red on yellow. A cell that reads as empty is also
                ' flagged. Non-numeric text such as "N.A." is left untouched and does not change
                ' the result.
                For Each Cell In Vals
                    If IsNumeric(Cell.Value) = True Then
                        If Cell.Value < 4 Or Cell.Value > 11 Then
                            ValidBarLength = False
                            Cell.Font.Color = Drawing.Color.Red
                            Cell.Interior.Color = Drawing.Color.Yellow
                        Else
                            Cell.Font.Color = Drawing.Color.Black
                            Cell.Interior.ThemeColor = XlThemeColor.xlThemeColorAccent2
                            Cell.Interior.TintAndShade = 0.6
                            Cell.Interior.ThemeColor = XlThemeColor.xlThemeColorAccent2
                            Cell.Interior.TintAndShade = 0.6
                            Cell.Interior.PatternColor = XlThemeColor.xlThemeColorAccent2
                            Cell.Interior.PatternTintAndShade = 0.6
                        End If
                    ElseIf Cell.Value = vbNullString Then
                        ValidBarLength = False
                        Cell.Font.Color = Drawing.Color.Red
                        Cell.Interior.Color = Drawing.Color.Yellow
                    End If
                Next
            End If
            ' An invalid result locks the length, limit-state and print controls and hides the
            ' four result sheets, so no result built from bad sizes is shown. The disabled length
            ' combo is what SheetActivate and the next edit read back.
            If ValidBarLength = False Then
                Result = MessageBox.Show(MsgText, "Zallerel DOT Bridge Tools", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                .cboBridgeLths_Edge.Enabled = False
                .cboLimitState_Edge.Enabled = False
                .btnPrintSlabStdSheets_Edge.Enabled = False
                Tab.Results.Visible = XlSheetVisibility.xlSheetHidden
                Tab.CapacityEnvelopes.Visible = XlSheetVisibility.xlSheetHidden
                Tab.IntrmdResults.Visible = XlSheetVisibility.xlSheetHidden
                Tab.Summary.Visible = XlSheetVisibility.xlSheetHidden
            Else
                .cboBridgeLths_Edge.Enabled = True
                .cboLimitState_Edge.Enabled = True
                .btnPrintSlabStdSheets_Edge.Enabled = True
                Tab.Results.Visible = XlSheetVisibility.xlSheetVisible
                Tab.CapacityEnvelopes.Visible = XlSheetVisibility.xlSheetVisible
                Tab.IntrmdResults.Visible = XlSheetVisibility.xlSheetVisible
                Tab.Summary.Visible = XlSheetVisibility.xlSheetVisible
                ' Recalculation runs only on the valid path, using the length captured on entry,
                ' so the ribbon value and the sheets stay in step.
                Call BridgeLthChange(ActiveBookCalcSht, OldVal)
            End If
            XL.EnableEvents = True
            XL.ScreenUpdating = True
        End With
    End Sub


    ''' <summary>
    ''' Activation does no validation itself; it relies on the state that SheetChanged left in
    ''' cboBridgeLths_Edge.
    ''' </summary>
    Private Sub SheetActivate(ByVal Sheet As Object)
        Dim GetCustomDocumentPropertiesClassObject As New GetCustomDocumentProperties
        Dim Results As MsgBoxResult
        Dim MsgText As String

        With Globals.Ribbons.Ribbon1
            If GetCustomDocumentPropertiesClassObject.WorkbookID <> "CCS_Edge" Then
                Exit Sub
            End If
            If Sheet.CodeName = "tabBarSizes" Then
                ' A disabled length combo means the last check failed, so the user is warned each
                ' time they return to the bar-sizes sheet until the sizes are corrected.
                If .cboBridgeLths_Edge.Enabled = False Then
                    MsgText = "Invlaid Bar Size" & vbNewLine & vbNewLine
                    MsgText = MsgText & "One or more invalid bar sizes have been detected." & vbNewLine
                    Results = MessageBox.Show(MsgText, "Zallerel DOT Bridge Tools", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                End If
            ElseIf Sheet.CodeName = "tabSummary" Then
                ' The summary table is rebuilt every time tabSummary is shown, so it reflects the
                ' latest inputs.
                Call PopulateSummaryTable()
            End If
        End With
    End Sub

End Class
