' Computes reinforcing bar cut-off locations for the interior strip and writes them, with lap
' lengths and moment inflection points, to two worksheets. GetBarCutOffs drives everything: three
' helper routines fill one shared BarCutOffsClass, and the pier routine also fills a LapLthsClass.
' Named groups are then read back out, and each value goes through FormatBarDim into a named range
' on the results sheet. Inflection points come from GetInflectionPts on the active workbook as
' lists keyed by moment case, and each list fills a two-cell range on the intermediate results
' sheet.
Option Explicit On

Imports System.Object
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft.Office.Interop.Excel
Imports System.Windows.Forms
Imports System.Math
Imports System.String

Partial Public Class InteriorStrip

#Region "Cut Off Locations"
    ''' <summary>
    ''' BridgeLth has no declared type, so it arrives as Object and is handed unchanged to all three
    ''' cut-off helpers before being overwritten further down for the header text.
    ''' </summary>
    Public Function GetBarCutOffs(ByVal BridgeLth) As BarCutOffsClass
        Dim LapLths As LapLthsClass = New LapLthsClass
        Dim BarCutOffs As BarCutOffsClass = New BarCutOffsClass

        ' The workbook is captured here only so it can be passed to GetInflectionPts after the
        ' cut-off helpers have run.
        Dim wb As Workbook = XL.ActiveWorkbook
        ' All three helper calls must finish before the With block below, because it reads the
        ' groups these calls place into BarCutOffs.
        Call CutOffs_BottomBars(BridgeLth, BarCutOffs)
        ' Only the pier routine receives LapLths, so the three lap values written at the end of
        ' the results block depend on this call alone.
        Call CutOffs_TopBars_Piers(BridgeLth, BarCutOffs, LapLths)
        Call CutOffs_TopBars_Abutment(BridgeLth, BarCutOffs)

        Dim SL As SortedList(Of String, List(Of Double))
        ' SortedList's indexer throws KeyNotFoundException for an absent key, so each of the eight
        ' moment-case keys read below must be present in what GetInflectionPts returns.
        SL = GetInflectionPts(wb)

        With Tab.Results
            ' Each group is fetched once into BarCutOff_Result and its entries are then read by
            ' key, with the group and key sharing the same end-span or main-span naming.
            Dim BarCutOff_Result = BarCutOffs("BotBars_EndSpan")
            .Range("Bot_ES_A").Value = FormatBarDim(BarCutOff_Result("Bot_ES_A"))
            .Range("Bot_ES_B").Value = FormatBarDim(BarCutOff_Result("Bot_ES_B"))
            .Range("Bot_ES_C").Value = FormatBarDim(BarCutOff_Result("Bot_ES_C"))

            BarCutOff_Result = BarCutOffs("BotBars_MainSpan")
            .Range("Bot_MS_A").Value = FormatBarDim(BarCutOff_Result("Bot_MS_A"))
            .Range("Bot_MS_B").Value = FormatBarDim(BarCutOff_Result("Bot_MS_B"))
            .Range("Bot_MS_C").Value = FormatBarDim(BarCutOff_Result("Bot_MS_A"))

            BarCutOff_Result = BarCutOffs("TopBars_Piers_EndSpan")
            .Range("Top_ES_A").Value = FormatBarDim(BarCutOff_Result("Top_ES_A"))
            .Range("Top_ES_B").Value = FormatBarDim(BarCutOff_Result("Top_ES_B"))
            .Range("Top_ES_C").Value = FormatBarDim(BarCutOff_Result("Top_ES_C"))

            BarCutOff_Result = BarCutOffs("TopBars_Piers_MainSpan")
            .Range("Top_MS_A").Value = FormatBarDim(BarCutOff_Result("Top_MS_A"))
            .Range("Top_MS_B").Value = FormatBarDim(BarCutOff_Result("Top_MS_B"))
            .Range("Top_MS_C").Value = FormatBarDim(BarCutOff_Result("Top_MS_C"))

            BarCutOff_Result = BarCutOffs("TopBars_Abutments")
            .Range("Top_Abut_A").Value = FormatBarDim(BarCutOff_Result("Top_Abut_A"))

            ' Extension lengths for the end and main spans sit in their own group rather than with
            ' the span bars above.
            BarCutOff_Result = BarCutOffs("BotBars_ExtLths")
            .Range("Bot_ES_Ext").Value = FormatBarDim(BarCutOff_Result("Bot_ES_Ext"))
            .Range("Bot_MS_Ext").Value = FormatBarDim(BarCutOff_Result("Bot_MS_Ext"))

            ' Lap lengths come from LapLths, not BarCutOffs, and pass through the same
            ' FormatBarDim formatting as the cut-offs.
            .Range("Lap_ES_B").Value = FormatBarDim(LapLths("Lap_ES_B"))
            .Range("Lap_MS_B").Value = FormatBarDim(LapLths("Lap_MS_B"))
            .Range("Lap_ES_C").Value = FormatBarDim(LapLths("Lap_ES_C"))
        End With

        With Tab.IntrmdResults
            ' The parameter is replaced with the sheet's BridgeLth value, so the header reflects
            ' the sheet even if the caller passed something else; with a value of 60 the header
            ' reads "Interior Strip - Intermediate Results - 60' Bridge". The helpers above have
            ' already used the original argument.
            BridgeLth = Tab.InteriorStrip.Range("BridgeLth").Value
            Dim BridgeText As String = "Interior Strip - Intermediate Results - " & BridgeLth & "' Bridge"
            .Range("Header_BridgeLth").Value = BridgeText
            ' Each moment case follows the same rule: an empty list writes "-" to both cells, one
            ' point fills the first cell and writes "-" to the second, and two or more fill both
            ' cells with the first two points and ignore any others. For example, a list holding
            ' only 12.5 gives 12.5 and "-".
            If SL("MaxM_ES_STR").count = 0 Then
                .Range("InflectPts_Max_ES_STR").Cells(1, 1) = "-"
                .Range("InflectPts_Max_ES_STR").Cells(1, 2) = "-"
            ElseIf SL("MaxM_ES_STR").count = 1 Then
                .Range("InflectPts_Max_ES_STR").Cells(1, 1) = SL("MaxM_ES_STR")(0)
                .Range("InflectPts_Max_ES_STR").Cells(1, 2) = "-"
            Else
                .Range("InflectPts_Max_ES_STR").Cells(1, 1) = SL("MaxM_ES_STR")(0)
                .Range("InflectPts_Max_ES_STR").Cells(1, 2) = SL("MaxM_ES_STR")(1)
            End If

            If SL("MaxM_MS_STR").count = 0 Then
                .Range("InflectPts_Max_MS_STR").Cells(1, 1) = "-"
                .Range("InflectPts_Max_MS_STR").Cells(1, 2) = "-"
            ElseIf SL("MaxM_MS_STR").count = 1 Then
                .Range("InflectPts_Max_MS_STR").Cells(1, 1) = SL("MaxM_MS_STR")(0)
                .Range("InflectPts_Max_MS_STR").Cells(1, 2) = "-"
            Else
                .Range("InflectPts_Max_MS_STR").Cells(1, 1) = SL("MaxM_MS_STR")(0)
                .Range("InflectPts_Max_MS_STR").Cells(1, 2) = SL("MaxM_MS_STR")(1)
            End If

            If SL("MinM_ES_STR").count = 0 Then
                .Range("InflectPts_Min_ES_STR").Cells(1, 1) = "-"
                .Range("InflectPts_Min_ES_STR").Cells(1, 2) = "-"
            ElseIf SL("MinM_ES_STR").count = 1 Then
                .Range("InflectPts_Min_ES_STR").Cells(1, 1) = SL("MinM_ES_STR")(0)
                .Range("InflectPts_Min_ES_STR").Cells(1, 2) = "-"
            Else
                .Range("InflectPts_Min_ES_STR").Cells(1, 1) = SL("MinM_ES_STR")(0)
                .Range("InflectPts_Min_ES_STR").Cells(1, 2) = SL("MinM_ES_STR")(1)
            End If

            If SL("MinM_MS_STR").count = 0 Then
                .Range("InflectPts_Min_MS_STR").Cells(1, 1) = "-"
                .Range("InflectPts_Min_MS_STR").Cells(1, 2) = "-"
            ElseIf SL("MinM_MS_STR").count = 1 Then
                .Range("InflectPts_Min_MS_STR").Cells(1, 1) = SL("MinM_MS_STR")(0)
                .Range("InflectPts_Min_MS_STR").Cells(1, 2) = "-"
            Else
                .Range("InflectPts_Min_MS_STR").Cells(1, 1) = SL("MinM_MS_STR")(0)
                .Range("InflectPts_Min_MS_STR").Cells(1, 2) = SL("MinM_MS_STR")(1)
            End If

            ' The service cases below are handled with exactly the same zero, one or two-plus rule
            ' as the strength cases above.
            If SL("MaxM_ES_SRV").count = 0 Then
                .Range("InflectPts_Max_ES_SRV").Cells(1, 1) = "-"
                .Range("InflectPts_Max_ES_SRV").Cells(1, 2) = "-"
            ElseIf SL("MaxM_ES_SRV").count = 1 Then
                .Range("InflectPts_Max_ES_SRV").Cells(1, 1) = SL("MaxM_ES_SRV")(0)
                .Range("InflectPts_Max_ES_SRV").Cells(1, 2) = "-"
            Else
                .Range("InflectPts_Max_ES_SRV").Cells(1, 1) = SL("MaxM_ES_SRV")(0)
                .Range("InflectPts_Max_ES_SRV").Cells(1, 2) = SL("MaxM_ES_SRV")(1)
            End If

            If SL("MaxM_MS_SRV").count = 0 Then
                .Range("InflectPts_Max_MS_SRV").Cells(1, 1) = "-"
                .Range("InflectPts_Max_MS_SRV").Cells(1, 2) = "-"
            ElseIf SL("MaxM_MS_SRV").count = 1 Then
                .Range("InflectPts_Max_MS_SRV").Cells(1, 1) = SL("MaxM_MS_SRV")(0)
                .Range("InflectPts_Max_MS_SRV").Cells(1, 2) = "-"
            Else
                .Range("InflectPts_Max_MS_SRV").Cells(1, 1) = SL("MaxM_MS_SRV")(0)
                .Range("InflectPts_Max_MS_SRV").Cells(1, 2) = SL("MaxM_MS_SRV")(1)
            End If

            If SL("MinM_ES_SRV").count = 0 Then
                .Range("InflectPts_Min_ES_SRV").Cells(1, 1) = "-"
                .Range("InflectPts_Min_ES_SRV").Cells(1, 2) = "-"
            ElseIf SL("MinM_ES_SRV").count = 1 Then
                .Range("InflectPts_Min_ES_SRV").Cells(1, 1) = SL("MinM_ES_SRV")(0)
                .Range("InflectPts_Min_ES_SRV").Cells(1, 2) = "-"
            Else
                .Range("InflectPts_Min_ES_SRV").Cells(1, 1) = SL("MinM_ES_SRV")(0)
                .Range("InflectPts_Min_ES_SRV").Cells(1, 2) = SL("MinM_ES_SRV")(1)
            End If

            If SL("MinM_MS_SRV").count = 0 Then
                .Range("InflectPts_Min_MS_SRV").Cells(1, 1) = "-"
                .Range("InflectPts_Min_MS_SRV").Cells(1, 2) = "-"
            ElseIf SL("MinM_MS_SRV").count = 1 Then
                .Range("InflectPts_Min_MS_SRV").Cells(1, 1) = SL("MinM_MS_SRV")(0)
                .Range("InflectPts_Min_MS_SRV").Cells(1, 2) = "-"
            Else
                .Range("InflectPts_Min_MS_SRV").Cells(1, 1) = SL("MinM_MS_SRV")(0)
                .Range("InflectPts_Min_MS_SRV").Cells(1, 2) = SL("MinM_MS_SRV")(1)
            End If
        End With

        ' The object returned is the same one the helpers filled; the worksheet writes above only
        ' read from it and do not change it.
        Return BarCutOffs
    End Function
#End Region

#Region "Reinf. Design"

#End Region

#Region "Ductility Check"

#End Region

End Class
