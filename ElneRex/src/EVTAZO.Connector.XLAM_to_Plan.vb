' Writes bar cut-off capacity results into Excel and then updates the capacity charts that read
' from those cells. Top-bar and bottom-bar segment lists are computed from the active workbook for
' the end span and the main span. Each list is written twice: once as a stepped plot series on
' CapacityEnvelopeDataSeries, and once as a per-segment detail table on CapacityEnvelopeCharts.
' The four named charts then get titles built from bridge length and RdwyWidth, and an x-axis
' maximum equal to the matching span length.
Imports Microsoft.Office.Interop
Imports System.Windows.Forms

Partial Public Class InteriorStrip

    Private Sub PopulateCapacityPlots(BarCutOffs As BarCutOffsClass)

        ' The active workbook is the one handed to both envelope builders, so that workbook must
        ' be the one holding the strip's input.
        Dim Wkbk = ProgramDeclarations.XL.ActiveWorkbook
        Dim Rng As Excel.Range

        '///Capacity Envelope
        Dim TopBarCutOff = CapacityEnvelopes_TopBars(Wkbk, BarCutOffs)
        ' Both results are looked up by the keys "End Span" and "Main Span", and each key yields
        ' an indexed list of segments.
        Dim BotBarCutOff = CapacityEnvelopes_BotBars(Wkbk, BarCutOffs)

        '///Write Capacity Envelope Data
        With Tab.CapacityEnvelopeDataSeries
            ' Indexing a Range by (row, column) counts from its top-left cell starting at 1, so
            ' Rng(1, 1) is the first cell of the named range Top_ES.
            Rng = .Range("Top_ES")
            Dim Data = TopBarCutOff.Item("End Span")
            Dim i As Integer
            i = 1
            ' Each segment fills two rows, (X1, PhiMn) and (X2, PhiMn), so the plot draws a flat
            ' step across the segment. The segment index is i = (j + 1) / 2: j = 1 gives rows 1–2
            ' from Data(0), and j = 9 gives rows 9–10 from Data(4). The top end-span list
            ' therefore needs at least 5 segments.
            For j = 1 To 10 Step 2
                '///Capacity Envelope Series
                Rng(j, 1) = Data(i - 1).X1
                Rng(j + 1, 1) = Data(i - 1).X2
                Rng(j, 2) = Data(i - 1).PhiMn
                Rng(j + 1, 2) = Data(i - 1).PhiMn
                i = i + 1
            Next
#Region "///Special Series"
            '///Demand Envelope for Details - Special Series
            With Tab.CapacityEnvelopeCharts
                ' The detail table has one row per segment, unlike the two rows per segment in the
                ' step series above, so this loop indexes Data directly with j - 1.
                Rng = .Range("Series_Top_ES")
                For j = 1 To 5
                    Rng(j, 1) = Data(j - 1).X1
                    Rng(j, 2) = Data(j - 1).Mu1
                    Rng(j, 3) = Data(j - 1).X2
                    Rng(j, 4) = Data(j - 1).Mu2
                    Rng(j, 5) = Data(j - 1).XMax
                    Rng(j, 6) = Data(j - 1).MuMax
                    Rng(j, 7) = Data(j - 1).BarList
                    Rng(j, 8) = Data(j - 1).Ast
                    Rng(j, 9) = Data(j - 1).PhiMn
                    ' Column 10 is the demand-to-capacity ratio |MuMax / PhiMn|. For example,
                    ' MuMax = -30 and PhiMn = 40 give 0.75.
                    Rng(j, 10) = Math.Abs(Data(j - 1).MuMax / Data(j - 1).PhiMn)
                Next
            End With
#End Region
            Data = New List(Of BarCapacitySegment)
            Data = TopBarCutOff.Item("Main Span")
            Rng = .Range("Top_MS")
            i = 1
            ' The main span holds 7 top-bar segments, which fill 14 rows of Top_MS.
            For j = 1 To 14 Step 2
                Rng(j, 1) = Data(i - 1).X1
                Rng(j + 1, 1) = Data(i - 1).X2
                Rng(j, 2) = Data(i - 1).PhiMn
                Rng(j + 1, 2) = Data(i - 1).PhiMn
                i = i + 1
            Next
#Region "///Special Series"
            With Tab.CapacityEnvelopeCharts
                Rng = .Range("Series_Top_MS")
                For j = 1 To 7
                    Rng(j, 1) = Data(j - 1).X1
                    Rng(j, 2) = Data(j - 1).Mu1
                    Rng(j, 3) = Data(j - 1).X2
                    Rng(j, 4) = Data(j - 1).Mu2
                    Rng(j, 5) = Data(j - 1).XMax
                    Rng(j, 6) = Data(j - 1).MuMax
                    Rng(j, 7) = Data(j - 1).BarList
                    Rng(j, 8) = Data(j - 1).Ast
                    Rng(j, 9) = Data(j - 1).PhiMn
                    Rng(j, 10) = Math.Abs(Data(j - 1).MuMax / Data(j - 1).PhiMn)
                Next
            End With
#End Region
            '///Bottom Bar Cut Off
            Data = New List(Of BarCapacitySegment)
            Data = BotBarCutOff.Item("End Span")
            With Tab.CapacityEnvelopeDataSeries
                Rng = .Range("Bot_ES")
                i = 1
                ' The bottom end span uses 3 segments, which fill 6 rows. Each span and bar layer
                ' has its own fixed segment count, and the named ranges are sized to match those
                ' counts.
                For j = 1 To 6 Step 2
                    Rng(j, 1) = Data(i - 1).X1
                    Rng(j + 1, 1) = Data(i - 1).X2
                    Rng(j, 2) = Data(i - 1).PhiMn
                    Rng(j + 1, 2) = Data(i - 1).PhiMn
                    i = i + 1
                Next
#Region "///Special Series"
                With Tab.CapacityEnvelopeCharts
                    Rng = .Range("Series_Bot_ES")
                    For j = 1 To 3
                        Rng(j, 1) = Data(j - 1).X1
                        Rng(j, 2) = Data(j - 1).Mu1
                        Rng(j, 3) = Data(j - 1).X2
                        Rng(j, 4) = Data(j - 1).Mu2
                        Rng(j, 5) = Data(j - 1).XMax
                        Rng(j, 6) = Data(j - 1).MuMax
                        Rng(j, 7) = Data(j - 1).BarList
                        Rng(j, 8) = Data(j - 1).Ast
                        Rng(j, 9) = Data(j - 1).PhiMn
                        Rng(j, 10) = Math.Abs(Data(j - 1).MuMax / Data(j - 1).PhiMn)
                    Next
                End With
#End Region
                Data = New List(Of BarCapacitySegment)
                Data = BotBarCutOff.Item("Main Span")
                Rng = .Range("Bot_MS")
                i = 1
                ' The bottom main span uses 5 segments, which fill 10 rows of Bot_MS.
                For j = 1 To 10 Step 2
                    Rng(j, 1) = Data(i - 1).X1
                    Rng(j + 1, 1) = Data(i - 1).X2
                    Rng(j, 2) = Data(i - 1).PhiMn
                    Rng(j + 1, 2) = Data(i - 1).PhiMn
                    i = i + 1
                Next
#Region "///Special Series"
                With Tab.CapacityEnvelopeCharts
                    Rng = .Range("Series_Bot_MS")
                    For j = 1 To 5
                        Rng(j, 1) = Data(j - 1).X1
                        Rng(j, 2) = Data(j - 1).Mu1
                        Rng(j, 3) = Data(j - 1).X2
                        Rng(j, 4) = Data(j - 1).Mu2
                        Rng(j, 5) = Data(j - 1).XMax
                        Rng(j, 6) = Data(j - 1).MuMax
                        Rng(j, 7) = Data(j - 1).BarList
                        Rng(j, 8) = Data(j - 1).Ast
                        Rng(j, 9) = Data(j - 1).PhiMn
                        Rng(j, 10) = Math.Abs(Data(j - 1).MuMax / Data(j - 1).PhiMn)
                    Next
                End With
#End Region
            End With

        End With

        ' The span lengths read here become the x-axis maximum of each chart, so every plot ends
        ' exactly at its span's length.
        Dim Max_ES As Double = Tab.InteriorStrip.Range("SpanLth_End").Value
        Dim Max_MS As Double = Tab.InteriorStrip.Range("SpanLth_Main").Value
        Dim BridgeLth As Double = Tab.InteriorStrip.Range("BridgeLth").Value

        ' A finished title reads as the prefix, the bridge length, "' Bridge - J", RdwyWidth, " -
        ' " and then "End Span" or "Main Span". For example, BridgeLth = 60 gives "... Bottom Bars
        ' - 60' Bridge - J" & RdwyWidth & " - End Span".
        Dim Title_Bot As String = "Interior Strip - Moment Capacity - Bottom Bars - " & BridgeLth & "' Bridge - J"
        Dim Title_Top As String = "Interior Strip - Moment Capacity - Top Bars - " & BridgeLth & "' Bridge - J"

        Title_Bot &= RdwyWidth & " - "
        Title_Top &= RdwyWidth & " - "
        ' Shapes are matched by exact name, and only chart-type shapes are checked. Any chart
        ' whose name differs from the four listed keeps its old title and axis scale.
        For i = 1 To Tab.CapacityEnvelopeCharts.Shapes.Count
            If Tab.CapacityEnvelopeCharts.Shapes(i).Type = Microsoft.Office.Core.MsoShapeType.msoChart Then
                If Tab.CapacityEnvelopeCharts.Shapes(i).Name = "Capacity Plot - Bot ES" Then
                    Tab.CapacityEnvelopeCharts.Shapes(i).Chart.ChartTitle.Caption = Title_Bot & "End Span"
                    ' End-span charts use SpanLth_End as the x-axis maximum, and main-span charts
                    ' use SpanLth_Main.
                    Tab.CapacityEnvelopeCharts.Shapes(i).Chart.Axes(Excel.XlAxisType.xlCategory).MaximumScale = Max_ES
                ElseIf Tab.CapacityEnvelopeCharts.Shapes(i).Name = "Capacity Plot - Bot MS" Then
                    Tab.CapacityEnvelopeCharts.Shapes(i).Chart.ChartTitle.Caption = Title_Bot & "Main Span"
                    Tab.CapacityEnvelopeCharts.Shapes(i).Chart.Axes(Excel.XlAxisType.xlCategory).MaximumScale = Max_MS
                ElseIf Tab.CapacityEnvelopeCharts.Shapes(i).Name = "Capacity Plot - Top ES" Then
                    Tab.CapacityEnvelopeCharts.Shapes(i).Chart.ChartTitle.Caption = Title_Top & "End Span"
                    Tab.CapacityEnvelopeCharts.Shapes(i).Chart.Axes(Excel.XlAxisType.xlCategory).MaximumScale = Max_ES
                ElseIf Tab.CapacityEnvelopeCharts.Shapes(i).Name = "Capacity Plot - Top MS" Then
                    Tab.CapacityEnvelopeCharts.Shapes(i).Chart.ChartTitle.Caption = Title_Top & "Main Span"
                    Tab.CapacityEnvelopeCharts.Shapes(i).Chart.Axes(Excel.XlAxisType.xlCategory).MaximumScale = Max_MS
                End If
            End If
        Next

    End Sub

End Class
