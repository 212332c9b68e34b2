Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

Partial Public Class EdgeStrip

    ''' <summary>
    ''' Fills and writes the cut-off and lap lengths, then the inflection points and headers. Only
    ''' the bar lengths are returned; the lap lengths reach the caller through the results sheet
    ''' alone.
    ''' </summary>
    Public Function GetBarLths(BridgeLth As Object) As BarLthsClass

        '
        ' This function serves as the master function for setting both bar lengths and lap lengths.  Both of these items
        ' are determined for the EXTERIOR GIRDER only
        '

        Dim BarLths As BarLthsClass
        ' Each bar length starts at -1. Any entry the cut-off routines leave unset is passed to
        ' FormatBarDim as -1 rather than as a blank.
        BarLths = New BarLthsClass
        Dim LapLths As LapLthsClass
        ' Lap lengths start at 0, not -1. An unset lap therefore prints as a zero length.
        LapLths = New LapLthsClass

        ' Dimension original variables
        Dim InflectPtsList As SortedList(Of String, List(Of Double))

        '
        ' Initialize BarLthsList
        '
        With BarLths
            'Top mat long bars
            'Edge Strip - STR I
            .add("Top_ES_D", -1)      'ES Deck
            .add("Top_ES_E", -1)      'ES Edge Beam

            'Center and mult stringers
            .add("Top_MS_D", -1)      'MS Deck
            .add("Top_MS_E", -1)      'MS Edge Beam

            'Bottom mat long bars
            'Edge Strip - All
            .add("Bot_ES_D", -1)      'ES Girders

            'Center and mult stringers
            .add("Bot_MS_D", -1)      'MS Girders

        End With  'BarLths

        '
        ' Initialize LapLthsList
        '
        With LapLths
            .add("Bot_LapA", 0)      'Bot Int Lap Region A
            .add("Top_LapA", 0)      'Top Int Lap Region A
            .add("Top_LapB", 0)      'Top Int Lap Region B

        End With


        ' The active workbook is captured here, before the cut-off routines run. It is used later
        ' to read the inflection points.
        Dim XLBook As Excel.Workbook = XL.ActiveWorkbook

        '
        ' Call routines
        '
        CutOffs_BottomBars(BridgeLth, BarLths, LapLths)                'Calculate cut-off lengths | External girder
        ' Both routines write into the same BarLths and LapLths objects. Nothing is written to the
        ' sheet until both have finished, so the results hold the combined outcome.
        CutOffs_TopBars(BridgeLth, BarLths, LapLths)                 'Calculate cut-off lengths | External girder

        '
        ' Writeout BarLths to EdgeStrip results with proper numeric formating
        '
        With Tab.Results
            ' Every range name written below must exist on the results sheet. A missing name makes
            ' Range fail and stops the remaining writes.
            .Range("Bot_ES_D").Value = FormatBarDim(BarLths!Bot_ES_D)
            .Range("Bot_ES_E").Value = FormatBarDim(BarLths!Bot_ES_E)
            .Range("Bot_MS_D").Value = FormatBarDim(BarLths!Bot_MS_D)
            .Range("Bot_MS_E").Value = FormatBarDim(BarLths!Bot_MS_E)

            .Range("Top_ES_D").Value = FormatBarDim(BarLths!Top_ES_D)
            .Range("Top_ES_E").Value = FormatBarDim(BarLths!Top_ES_E)
            .Range("Top_MS_D").Value = FormatBarDim(BarLths!Top_MS_D)
            .Range("Top_MS_E").Value = FormatBarDim(BarLths!Top_MS_E)

            .Range("Bot_LapA").Value = FormatBarDim(LapLths!Bot_LapA)
            .Range("Top_LapA").Value = FormatBarDim(LapLths!Top_LapA)
            .Range("Top_LapB").Value = FormatBarDim(LapLths!Top_LapB)

        End With


        '*************************************************************************************************************************
        '
        ' Write out inflection point values to Intermediate results
        With Tab.IntrmdResults
            '
            ' Get Inflection point listings of unique values sorted from lowest to highest
            Dim str As String
            Dim InflectPtsList_Temp As List(Of Double)
            ' Each list is expected to hold unique values, sorted lowest first. The indexer throws
            ' for any key that is not present, so all eight keys read below must be returned.
            InflectPtsList = GetInflectionPts(XLBook)

            'Header inflection point file
            str = "Edge Strip - Intermediate Results - " & BridgeLth & "' Bridge"
            ' This value is read from the sheet on each call. For example, a length of 120 and a
            ' width of 32 give "Edge Strip - Intermediate Results - 120' Bridge - J32".
            str = str & " - J" & Tab.EdgeStrip.Range("RdwyWidth").Value


            ' BridgeLth is an Object concatenated with &. Any value that converts to text is
            ' accepted.
            .Range("Header_BridgeLth").Value = str


            '**************************************************************************************************
            '                                STRENGTH
            '**************************************************************************************************

            InflectPtsList_Temp = InflectPtsList("MaxM_ES_STR")
            ' At most two points are shown per limit state. Zero points give "-" in both cells,
            ' one point gives "-" in the second cell, and only the first two values are kept when
            ' there are more.
            Select Case InflectPtsList_Temp.Count
                Case 0 'No inflection points
                    ' Cells(1, 1) and Cells(1, 2) count from the top-left of the named range, so
                    ' each range needs two adjacent columns.
                    .Range("InflectPts_Max_ES_STR").Cells(1, 1) = "-"
                    .Range("InflectPts_Max_ES_STR").Cells(1, 2) = "-"

                Case 1 'One valued inflection point with a large empty spot (e.g. For a three span beam with max positive moment in center span, no inflection points are shown in the end spans)
                    .Range("InflectPts_Max_ES_STR").Cells(1, 1) = InflectPtsList("MaxM_ES_STR")(0)
                    .Range("InflectPts_Max_ES_STR").Cells(1, 2) = "-"

                Case Else
                    .Range("InflectPts_Max_ES_STR").Cells(1, 1) = InflectPtsList("MaxM_ES_STR")(0)
                    .Range("InflectPts_Max_ES_STR").Cells(1, 2) = InflectPtsList("MaxM_ES_STR")(1)

            End Select


            InflectPtsList_Temp = InflectPtsList("MaxM_MS_STR")
            ' Same zero/one/many layout as the edge strip block, for the multi-stringer region.
            Select Case InflectPtsList_Temp.Count
                Case 0 'No inflection points
                    .Range("InflectPts_Max_MS_STR").Cells(1, 1) = "-"
                    .Range("InflectPts_Max_MS_STR").Cells(1, 2) = "-"

                Case 1 'One valued inflection point with a large empty spot (e.g. For a three span beam with max positive moment in center span, no inflection points are shown in the end spans)
                    .Range("InflectPts_Max_MS_STR").Cells(1, 1) = InflectPtsList("MaxM_MS_STR")(0)
                    .Range("InflectPts_Max_MS_STR").Cells(1, 2) = "-"

                Case Else
                    .Range("InflectPts_Max_MS_STR").Cells(1, 1) = InflectPtsList("MaxM_MS_STR")(0)
                    .Range("InflectPts_Max_MS_STR").Cells(1, 2) = InflectPtsList("MaxM_MS_STR")(1)

            End Select


            '**************************************************************************************************
            '                                Min Moment
            '**************************************************************************************************
            'Min STRENGTH
            InflectPtsList_Temp = InflectPtsList("MinM_ES_STR")
            ' Min-moment points use the same two-cell layout. They go to their own named ranges,
            ' so max and min never overwrite each other.
            Select Case InflectPtsList_Temp.Count
                Case 0 'No inflection points
                    .Range("InflectPts_Min_ES_STR").Cells(1, 1) = "-"
                    .Range("InflectPts_Min_ES_STR").Cells(1, 2) = "-"

                Case 1 'One valued inflection point with a large empty spot (e.g. For a three span beam with max positive moment in center span, no inflection points are shown in the end spans)
                    .Range("InflectPts_Min_ES_STR").Cells(1, 1) = InflectPtsList("MinM_ES_STR")(0)
                    .Range("InflectPts_Min_ES_STR").Cells(1, 2) = "-"

                Case Else
                    .Range("InflectPts_Min_ES_STR").Cells(1, 1) = InflectPtsList("MinM_ES_STR")(0)
                    .Range("InflectPts_Min_ES_STR").Cells(1, 2) = InflectPtsList("MinM_ES_STR")(1)

            End Select


            InflectPtsList_Temp = InflectPtsList("MinM_MS_STR")
            Select Case InflectPtsList_Temp.Count
                Case 0 'No inflection points
                    .Range("InflectPts_Min_MS_STR").Cells(1, 1) = "-"
                    .Range("InflectPts_Min_MS_STR").Cells(1, 2) = "-"

                Case 1 'One valued inflection point with a large empty spot (e.g. For a three span beam with max positive moment in center span, no inflection points are shown in the end spans)
                    .Range("InflectPts_Min_MS_STR").Cells(1, 1) = InflectPtsList("MinM_MS_STR")(0)
                    .Range("InflectPts_Min_MS_STR").Cells(1, 2) = "-"

                Case Else
                    .Range("InflectPts_Min_MS_STR").Cells(1, 1) = InflectPtsList("MinM_MS_STR")(0)
                    .Range("InflectPts_Min_MS_STR").Cells(1, 2) = InflectPtsList("MinM_MS_STR")(1)

            End Select


            '**************************************************************************************************
            '                                SERVICE
            '**************************************************************************************************
            'Max SERVICE
            '
            InflectPtsList_Temp = InflectPtsList("MaxM_ES_SRV")
            ' Service limit state points follow the same rules as the strength ones above.
            Select Case InflectPtsList_Temp.Count
                Case 0 'No inflection points
                    .Range("InflectPts_Max_ES_SRV").Cells(1, 1) = "-"
                    .Range("InflectPts_Max_ES_SRV").Cells(1, 2) = "-"

                Case 1 'One valued inflection point with a large empty spot (e.g. For a three span beam with max positive moment in center span, no inflection points are shown in the end spans)
                    .Range("InflectPts_Max_ES_SRV").Cells(1, 1) = InflectPtsList("MaxM_ES_SRV")(0)
                    .Range("InflectPts_Max_ES_SRV").Cells(1, 2) = "-"

                Case Else
                    .Range("InflectPts_Max_ES_SRV").Cells(1, 1) = InflectPtsList("MaxM_ES_SRV")(0)
                    .Range("InflectPts_Max_ES_SRV").Cells(1, 2) = InflectPtsList("MaxM_ES_SRV")(1)

            End Select


            InflectPtsList_Temp = InflectPtsList("MaxM_MS_SRV")
            Select Case InflectPtsList_Temp.Count
                Case 0 'No inflection points
                    .Range("InflectPts_Max_MS_SRV").Cells(1, 1) = "-"
                    .Range("InflectPts_Max_MS_SRV").Cells(1, 2) = "-"

                Case 1 'One valued inflection point with a large empty spot (e.g. For a three span beam with max positive moment in center span, no inflection points are shown in the end spans)
                    .Range("InflectPts_Max_MS_SRV").Cells(1, 1) = InflectPtsList("MaxM_MS_SRV")(0)
                    .Range("InflectPts_Max_MS_SRV").Cells(1, 2) = "-"

                Case Else
                    .Range("InflectPts_Max_MS_SRV").Cells(1, 1) = InflectPtsList("MaxM_MS_SRV")(0)
                    .Range("InflectPts_Max_MS_SRV").Cells(1, 2) = InflectPtsList("MaxM_MS_SRV")(1)

            End Select

            '***************************************
            ' Min SERVICE
            InflectPtsList_Temp = InflectPtsList("MinM_ES_SRV")
            Select Case InflectPtsList_Temp.Count
                Case 0 'No inflection points
                    .Range("InflectPts_Min_ES_SRV").Cells(1, 1) = "-"
                    .Range("InflectPts_Min_ES_SRV").Cells(1, 2) = "-"

                Case 1 'One valued inflection point with a large empty spot (e.g. For a three span beam with max positive moment in center span, no inflection points are shown in the end spans)
                    .Range("InflectPts_Min_ES_SRV").Cells(1, 1) = InflectPtsList("MinM_ES_SRV")(0)
                    .Range("InflectPts_Min_ES_SRV").Cells(1, 2) = "-"

                Case Else
                    .Range("InflectPts_Min_ES_SRV").Cells(1, 1) = InflectPtsList("MinM_ES_SRV")(0)
                    .Range("InflectPts_Min_ES_SRV").Cells(1, 2) = InflectPtsList("MinM_ES_SRV")(1)

            End Select


            InflectPtsList_Temp = InflectPtsList("MinM_MS_SRV")
            Select Case InflectPtsList_Temp.Count
                Case 0 'No inflection points
                    .Range("InflectPts_Min_MS_SRV").Cells(1, 1) = "-"
                    .Range("InflectPts_Min_MS_SRV").Cells(1, 2) = "-"

                Case 1 'One valued inflection point with a large empty spot (e.g. For a three span beam with max positive moment in center span, no inflection points are shown in the end spans)
                    .Range("InflectPts_Min_MS_SRV").Cells(1, 1) = InflectPtsList("MinM_MS_SRV")(0)
                    .Range("InflectPts_Min_MS_SRV").Cells(1, 2) = "-"

                Case Else
                    .Range("InflectPts_Min_MS_SRV").Cells(1, 1) = InflectPtsList("MinM_MS_SRV")(0)
                    .Range("InflectPts_Min_MS_SRV").Cells(1, 2) = InflectPtsList("MinM_MS_SRV")(1)

            End Select

        End With
        '*************************************************************************************************************************


        '
        ' Write out lap lengths to intermediate results sheet
        '
        Dim LapStr_STR1 As String
        ' The lap header takes the width from the RdwyWidth field, not from the sheet cell used
        ' above. For example, it gives "Lap Lengths - Edge Strip - 120' Bridge - J32 - STR I".
        LapStr_STR1 = "Lap Lengths - Edge Strip - " & BridgeLth & "' Bridge - J"
        LapStr_STR1 = LapStr_STR1 & RdwyWidth & " - STR I"

        Tab.IntrmdResults.Range("Header_LapLths").Value = LapStr_STR1


        '*************************************************************************************************************************
        '
        'Return BarLths fxn

        GetBarLths = BarLths


    End Function


End Class
