' Handles ribbon input for the interior strip slab design and recomputes results when the roadway
' width, epoxy setting, bridge length or limit state changes. Each handler first writes its new
' input to a named cell on the InteriorStrip sheet. It then runs a common sequence:
' PopulateInteriorStrip, bar capacities and maximum spacings for bottom and top bars, and
' UpdateResultsTab. After that, GetBarCutOffs supplies the cutoffs used by the capacity plots and
' the camber diagram. CutOffs_BottomBars builds bottom-bar cutoff offsets and extension lengths
' for the end and main spans and adds them to a BarCutOffsClass supplied by the caller.
Imports System.IO
Imports System.Math
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.VisualStudio.Tools.Applications.Runtime
Imports Microsoft.Office.Tools.Ribbon

Partial Public Class InteriorStrip


    ''' <summary>
    ''' RdwyWidth takes the combo text, and BridgeWidth adds 3.1667 to it, so a width of 30 gives
    ''' 33.1667. The summary table title is rebuilt with the new width before the recomputation
    ''' runs.
    ''' </summary>
    Private Sub cboRdwyWidth_Interior_TextChanged(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs)
        With Globals.Ribbons.Ribbon1
            Dim BridgeLth = .cboBridgeLths_Interior.Text
            RdwyWidth = .cboRdwyWidth_Interior.Text

            Tab.InteriorStrip.Range("RdwyWidth").Value = RdwyWidth
            BridgeWidth = RdwyWidth + 3.1667

            Dim str = "CCS Bridge Interior Strip Summary - "
            str = str & RdwyWidth & "' Roadway - Bar Dimensions & Lap Lengths Resluts"
            Tab.Summary.Range("TableTitle").Value = str

            ' Passes the length combo's text, which was read before the width was stored.
            RdwyWidthChanged(BridgeLth)
        End With
    End Sub

    Private Sub btnPrintSlabStdSheets_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs)

    End Sub

    ''' <summary>
    ''' Returns at once if the form is already shown, so a second click does not reconfigure the
    ''' open form. Otherwise it shows only the interior bar-length panel with the interior layout
    ''' image and keeps the form above other windows.
    ''' </summary>
    Private Sub btnBarLayouts_Interior_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs)
        'Bar Diagrams...Interior Form only. 
        If frmLayouts.Visible = True Then Exit Sub
        With frmLayouts
            .TopMost = True
            .pnlInterior_BarLths.Visible = True
            .pnlEdge_BarLths.Visible = False
            .picBarLayouts.Image = My.Resources.BarLayouts_Interior_70_110
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' Any text other than exactly "Yes" is stored as "No". The bridge length is read back from the
    ''' sheet's BridgeLth cell rather than the ribbon, and the plots refresh without checking
    ''' whether the length combo is enabled.
    ''' </summary>
    Private Sub cboEpoxyBars_TextChanged(sender As Object, e As RibbonControlEventArgs)
        With Globals.Ribbons.Ribbon1
            If .cboEpoxyBars_Interior.Text = "Yes" Then
                Tab.InteriorStrip.Range("EpoxyBars").Value = "Yes"
            Else
                Tab.InteriorStrip.Range("EpoxyBars").Value = "No"
            End If

            Dim ActiveWorkbook As Workbook = XL.Application.ActiveWorkbook
            Dim BridgeLth = Tab.InteriorStrip.Range("BridgeLth").Value      'This is called from useraction in the Interior Worksheet.  Otherwise, we need to get it like this. 

            PopulateInteriorStrip(BridgeLth)
            GetBarCapacities_BotBars()
            GetBarCapacities_TopBars()
            GetMaxSpcg_BotBars()
            GetMaxSpcg_TopBars()
            UpdateResultsTab()
            ' The cutoffs are computed after the results tab update, and they feed both the
            ' capacity plots and the camber diagram.
            Dim BarCutOffs As BarCutOffsClass = GetBarCutOffs(BridgeLth)

            '2) Update Capacity Summary diagrams
            Call PopulatePlotSeries(BridgeLth)
            Call PopulateCapacityPlots(BarCutOffs)
            CamberDiagram(BarCutOffs)
        End With
    End Sub

    ''' <summary>
    ''' Recomputes for a new bridge length. Unlike the other handlers, it also runs the fatigue
    ''' checks, and it computes top-bar spacing before bottom-bar spacing.
    ''' </summary>
    Sub BridgeLthChange(ActiveWorkbook As Workbook, ByVal BridgeLth As Object)

        Dim sw As Stopwatch = New Stopwatch()
        sw.Start()

        PopulateInteriorStrip(BridgeLth)
        GetBarCapacities_BotBars()
        GetBarCapacities_TopBars()
        GetMaxSpcg_TopBars()
        GetMaxSpcg_BotBars()
        UpdateResultsTab()

        With Globals.Ribbons.Ribbon1
            ' Returning here skips the plots, cutoffs and fatigue checks, but the sheet values
            ' computed above are already updated.
            If .cboBridgeLths_Interior.Enabled = False Then Exit Sub 'This sub is called when a form is being populated when information is brought over from the store file.
            '1)  Update Bridge Schematic and Bar Layout diagrams
            PopulatePlotSeries(BridgeLth)

            Dim CutOffs As BarCutOffsClass = GetBarCutOffs(BridgeLth)    'Returns a collection of {BarSize,[BarNum,BarLth]} key/value pairs for each BarSize at each Pier.
            PopulateCapacityPlots(CutOffs)
            CamberDiagram(CutOffs)
            Fatigue_BotBars(CutOffs)
            Fatigue_TopBars(CutOffs)
            sw.Stop()
        End With
    End Sub

    ''' <summary>
    ''' Runs the same chain as BridgeLthChange, but without the enabled check or the fatigue checks.
    ''' BridgeLth is untyped and is passed on exactly as the caller supplies it, which from the
    ''' width handler is combo text.
    ''' </summary>
    Sub RdwyWidthChanged(ByVal BridgeLth)

        Dim ActiveWorkbook As Workbook = XL.Application.ActiveWorkbook

        Call PopulateInteriorStrip(BridgeLth)
        Call GetBarCapacities_BotBars()
        Call GetBarCapacities_TopBars()
        Call GetMaxSpcg_BotBars()
        Call GetMaxSpcg_TopBars()
        Call UpdateResultsTab()

        With Globals.Ribbons.Ribbon1
            '1)  Update Capacity Summary diagrams

            Dim CutOffs As BarCutOffsClass = GetBarCutOffs(BridgeLth)    'Returns a collection of {BarSize,[BarNum,BarLth]} key/value pairs for each BarSize at each Pier.
            Call PopulatePlotSeries(BridgeLth)
            Call PopulateCapacityPlots(CutOffs)
            Call CamberDiagram(CutOffs)

        End With
    End Sub

    ''' <summary>
    ''' Only "STR I" and "SRV I" change the load factor cells. Any other string leaves those cells
    ''' unchanged, but the whole recomputation still runs.
    ''' </summary>
    Sub LimitStateChange(ActiveWorkbook As Workbook, ByVal BridgeLth As Object, ByVal LimitState As String)

        If LimitState = "STR I" Then
            Tab.InteriorStrip.Range("GammaDC").Value = 1.25
            ' Under STR I, GammaDW takes the value of bw rather than a literal.
            Tab.InteriorStrip.Range("GammaDW").Value = bw
            Tab.InteriorStrip.Range("GammaLL").Value = 1.75
            Tab.InteriorStrip.Range("GammaTU").Value = 1.2
            Tab.InteriorStrip.Range("LimitState").Value = "STR I "
            Tab.InteriorStrip.Range("LimitStateHeader").Value = "STR I Limit State"
        ElseIf LimitState = "SRV I" Then
            Tab.InteriorStrip.Range("GammaDC").Value = 1
            Tab.InteriorStrip.Range("GammaDW").Value = 1
            Tab.InteriorStrip.Range("GammaLL").Value = 1
            Tab.InteriorStrip.Range("GammaTU").Value = 1.2
            Tab.InteriorStrip.Range("LimitState").Value = "SRV I"
            Tab.InteriorStrip.Range("LimitStateHeader").Value = "SRV I Limit State"
        End If

        PopulateInteriorStrip(BridgeLth)    'Populate Strings for main design parameters for Interior Bridge.
        ' Here the cutoffs are obtained before the capacity and spacing routines run, and they are
        ' reused for the plots below.
        Dim BarCutOffs = GetBarCutOffs(BridgeLth)

        GetBarCapacities_BotBars()
        GetBarCapacities_TopBars()
        GetMaxSpcg_BotBars()
        GetMaxSpcg_TopBars()
        UpdateResultsTab()
        ' Plots refresh only while the length combo is enabled, the same gate that BridgeLthChange
        ' uses.
        If Globals.Ribbons.Ribbon1.cboBridgeLths_Interior.Enabled = True Then
            PopulatePlotSeries(BridgeLth)
            PopulateCapacityPlots(BarCutOffs)
            CamberDiagram(BarCutOffs)
        End If


        ' Screen updating is turned back on whichever limit state branch ran.
        XL.ScreenUpdating = True

    End Sub

    ''' <summary>
    ''' BarCutOffs belongs to the caller and must already exist, because this routine only calls Add
    ''' on it.
    ''' </summary>
    Public Sub CutOffs_BottomBars(ByVal BridgeLth As Object, ByRef BarCutOffs As BarCutOffsClass)

        Dim BarProperties As BarPropertiesClass
        Dim LocateTCOs_List As List(Of Double) = New List(Of Double)
        Dim BarLths_Dict As BarLthsClass = New BarLthsClass
        Dim d, phiMn As Double
        Dim ClassKey As String

        Dim TheoCutOffs As TheoCutOffsClass = New TheoCutOffsClass

        Dim Bars As List(Of Double) = New List(Of Double)
        Dim Bot_ES_Bars As List(Of Double) = New List(Of Double)
        Dim BotBars_MS_Bars As List(Of Double) = New List(Of Double)
        Dim Row As Integer
        Dim Dev, NegMome_TheoTCO, PosMome_TheoTCO, TCO_Offset, NegMome_TCO_Dev, Dia, SlabDepth, BarSpcg As Object
        Dim DevLth As Object
        Dim SpanLth As Object
        Dim BarDev As Double
        Dim DevLthParameters As DevelopmentLth.DevLthParameters = New DevelopmentLth.DevLthParameters
        Dim ActiveWorkbook As Workbook = XL.ActiveWorkbook
        Dim Epoxy As Boolean
        ' Epoxy stays False unless the cell reads exactly "Yes".
        If Tab.InteriorStrip.Range("EpoxyBars").Value = "Yes" Then Epoxy = True
        SlabDepth = GetSlabDepth(BridgeLth)
        With DevLthParameters
            .SlabDepth = SlabDepth
            ' The same 4 and 60 are passed to GetPhiMn below.
            .fc = 4
            .fy = 60
            .Epoxy = Epoxy
            .BarLocation = DevelopmentLth.BarLocationEnum.Bottom
            .WearSurface = WearSurface
        End With


        '*****************************************************************
        'Step 1: Bottom Bars at End and Intermediate supports - Straight 
        '*****************************************************************
        Dim Pier As Integer
        ' Searches only the first nine rows of BridgeLths for an exact match, and Row stays 0 if
        ' none match.
        For Pier = 1 To 9
            If Tab.BarSizes.Range("BridgeLths").Rows(Pier).value = BridgeLth Then
                Row = Pier
                Exit For
            End If
        Next Pier
        Dim RngName As String
        Dim Extension As Object
        Dim BarNum As Double
        ' In that row, columns 1 to 3 hold the end span bars A, B and C, and columns 4 to 6 hold
        ' the main span bars.
        With Tab.BarSizes.Range("BarSizes")
            For i As Integer = 1 To 3
                BarNum = .Item(Row, i).value
                Bot_ES_Bars.Add(BarNum)
            Next i
            For i As Integer = 1 To 3
                BarNum = .Item(Row, i + 3).Value
                BotBars_MS_Bars.Add(BarNum)
            Next i
        End With
        'Get Loc of TCOs for each support
        RngName = "Lth_" & BridgeLth
        ' There is one named range per length; for example, BridgeLth 70 gives "Lth_70". Column 1
        ' is read as the NB response and column 2 as the WB response.
        Dim X As Range = Tab.UltimateMoments.Range(RngName)
        Dim NB_5ft_Rng As Range
        Dim WB_5ft_Rng As Range
        Dim Pos As Object = 1
        Dim j As Integer
        Dim W As Double
        ' j = 1 is the end span and j = 2 the main span. Each reads 11 rows from Pos, and Pos
        ' advances by 11, so the main span reads rows 12 to 22 of X.
        For j = 1 To 2
            Select Case j
                Case = 1
                    RngName = "BotBars_EndSpan"
                    Bars = Bot_ES_Bars
                    NB_5ft_Rng = IntrinsicFunctions.GetRange(X.Cells(Pos, 1), 11, 1)
                    WB_5ft_Rng = IntrinsicFunctions.GetRange(X.Cells(Pos, 2), 11, 1)
                Case = 2
                    RngName = "BotBars_MainSpan"
                    Bars = BotBars_MS_Bars
                    NB_5ft_Rng = IntrinsicFunctions.GetRange(X.Cells(Pos, 1), 11, 1)
                    WB_5ft_Rng = IntrinsicFunctions.GetRange(X.Cells(Pos, 2), 11, 1)
            End Select
            ' W becomes the total area of the three bars, and Dia becomes the largest of their
            ' diameters.
            W = 0
            Dia = 0
            For JJ As Integer = 1 To 3
                BarNum = Bars(JJ - 1)
                BarProperties = GetBarProps(BarNum)
                If BarProperties.Dia > Dia Then Dia = BarProperties.Dia
                W = W + BarProperties.Area
            Next JJ
            ' For example, SlabDepth 18 and Dia 1.0 give d = 18 - 1.5 - 0.75 - 0.5 = 15.25.
            d = SlabDepth - 1.5 - 0.75 - Dia / 2
            ' Index 0 of GetSpanLths is the end span and index 1 is the main span.
            SpanLth = GetSpanLths(BridgeLth)(j - 1)
            BarLths_Dict = New BarLthsClass
            For i As Integer = 1 To 3
                ' Bars A, B and C use spacings of 6, 12 and 18 for their development length.
                If i = 1 Then BarSpcg = 6
                If i = 2 Then BarSpcg = 12
                If i = 3 Then BarSpcg = 18
                BarNum = Bars(i - 1)
                BarProperties = GetBarProps(BarNum)
                With DevLthParameters
                    .BarNum = BarNum
                    .BarSpcg = BarSpcg
                End With
                ' Both lengths are divided by 12 so that they can be added to cutoff locations and
                ' compared with SpanLth.
                BarDev = DevelopmentLth.DevLth(DevLthParameters) / 12
                DevLth = BarExtensionLth(d, BarProperties.Dia, SpanLth, BarLocation.Bottom) / 12
                ' End span bar C is not cut off: its offset is the full span length, and no
                ' theoretical cutoffs are recorded for it.
                If j = 1 And i = 3 Then
                    Dev = SpanLth
                    NegMome_TCO_Dev = 0
                    ClassKey = "Bot_ES_C"
                Else
                    ' Pass k = 1 uses the capacity of all bars still counted in W, and k = 2 uses
                    ' the capacity without the current bar. Each pass takes the last location that
                    ' LocateTCOs returns.
                    For k As Integer = 1 To 2
                        If k = 1 Then
                            phiMn = GetPhiMn(18.0, d, W, 4, 60)
                        Else
                            phiMn = GetPhiMn(18.0, d, W - BarProperties.Area, 4, 60)
                        End If
                        PosMome_TheoTCO = 0
                        NegMome_TheoTCO = 0    'Necessary bc LocateTCOs may not find MaxMu or MinMu if ES is used
                        LocateTCOs_List = LocateTCOs(NB_5ft_Rng, WB_5ft_Rng, phiMn)    'Locates Theo Cutoffs along span length where PhiMn is reached based upon NB response as well as WB response.
                        If k = 1 Then
                            If LocateTCOs_List.Count = 0 Then
                                Dev = 0
                            Else
                                Dev = LocateTCOs_List(LocateTCOs_List.Count - 1) + BarDev 'PosMomeTCO_Dev
                            End If
                        Else
                            ' If this pass finds no location, NegMome_TCO_Dev keeps the value it
                            ' had for the previous bar.
                            If LocateTCOs_List.Count > 0 Then
                                NegMome_TCO_Dev = LocateTCOs_List(LocateTCOs_List.Count - 1) + DevLth 'NegMome_TCO_Dev
                            End If
                        End If
                    Next k
                    If j = 1 Then
                        If i = 1 Then ClassKey = "Bot_ES_A"
                        If i = 2 Then ClassKey = "Bot_ES_B"
                        If i = 3 Then ClassKey = "Bot_ES_C"
                    ElseIf j = 2 Then
                        If i = 1 Then ClassKey = "Bot_MS_A"
                        If i = 2 Then ClassKey = "Bot_MS_B"
                        If i = 3 Then ClassKey = "Bot_MS_C"
                    End If
                    If ClassKey <> "" Then
                        ' The stored list is the one from the k = 2 pass.
                        TheoCutOffs.Add(ClassKey, LocateTCOs_List)
                    End If
                End If
                'Add Negative Moment CutOffs
                If Dev >= NegMome_TCO_Dev Then TCO_Offset = Dev
                ' Together with the line above, this sets TCO_Offset to the larger of Dev and
                ' NegMome_TCO_Dev; for example, 20 and 23 give 23.
                If NegMome_TCO_Dev > Dev Then TCO_Offset = NegMome_TCO_Dev
                If j = 2 And i = 2 Then
                    ' For example, SpanLth 40 and TCO_Offset 34 give 40 - 2 * 6 = 28.
                    TCO_Offset = SpanLth - 2 * (SpanLth - TCO_Offset)   'Cutoff on MainSpan side bc NTS says main span bars hooked into interior support.
                End If
                BarLths_Dict.Add(ClassKey, TCO_Offset)

                ' Because this bar's area is removed, the next bar's k = 1 pass counts only the
                ' bars not yet handled; bar B, for example, sees the area of B and C.
                W = W - BarProperties.Area
            Next i
            ' Stored under BotBars_EndSpan or BotBars_MainSpan, each holding the A, B and C keys
            ' for that span.
            BarCutOffs.Add(RngName, BarLths_Dict)
            Pos = Pos + 11
        Next j


        '*****************************************************************
        'Step 2: Bottom Bar Extension Lengths 
        '*****************************************************************
        Dim BarLthsClass_ExtLths As BarLthsClass = New BarLthsClass
        ' The end span extension uses bar C and the main span extension uses bar A. In each case,
        ' d comes from that bar's own diameter rather than the largest bar.
        For i As Integer = 1 To 2
            If i = 1 Then
                Bars = Bot_ES_Bars
                BarNum = Bars(2)
                BarProperties = GetBarProps(BarNum)
                d = SlabDepth - 1.5 - 0.75 - BarProperties.Dia / 2
                SpanLth = GetSpanLths(BridgeLth)(i - 1)
                Extension = BarExtensionLth(d, BarProperties.Dia, SpanLth, BarLocation.Bottom) / 12
                BarLthsClass_ExtLths.Add("Bot_ES_Ext", Extension)
            Else
                Bars = BotBars_MS_Bars
                BarNum = Bars(0)
                BarProperties = GetBarProps(BarNum)
                d = SlabDepth - 1.5 - 0.75 - BarProperties.Dia / 2
                SpanLth = GetSpanLths(BridgeLth)(i - 1)
                Extension = BarExtensionLth(d, BarProperties.Dia, SpanLth, BarLocation.Bottom) / 12
                BarLthsClass_ExtLths.Add("Bot_MS_Ext", Extension)
            End If
        Next i
        ' Stored under BotBars_ExtLths with the keys Bot_ES_Ext and Bot_MS_Ext.
        BarCutOffs.Add("BotBars_ExtLths", BarLthsClass_ExtLths)
    End Sub

End Class
