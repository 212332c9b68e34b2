Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.VisualBasic.CompilerServices
Imports UtilityClassLibrary.Utility

Partial Public Class InteriorStrip

  ''' <summary>
  ''' Sets the four chart titles and x-axis limits, fills dead-load moments for both spans, then
  ''' copies the Mu and axle series onto PlotSeries. GetSpanLths must return at least two lengths:
  ''' end span first, then main span.
  ''' </summary>
  Private Sub PopulatePlotSeries(BridgeLth As Double)
    Dim WB As Workbook = XL.ActiveWorkbook
    Dim SpanLths As List(Of Double) = GetSpanLths(BridgeLth)

    'to set the max scale on x axis of plot
    Dim EndSpanLth As Double = SpanLths(0)
    Dim MainSpanLth As Double = SpanLths(1)

    'chart titles
    Dim STRTitle As String = "Interior Strip - STR I - Moment Envelopes - " & BridgeLth & "' Bridge - J"
    Dim SRVTitle As String = "Interior Strip - SRV I - Moment Envelopes - " & BridgeLth & "' Bridge - J"
    STRTitle &= RdwyWidth & " - "
    SRVTitle &= RdwyWidth & " - "

    Dim ADL, UnitDLSlab, MuMax1, MuMax2, MuMin1, MuMin2 As Excel.Range
    Dim MuMin1DescES, MuMin2DescMS As Object
    Dim FEnvelope, PlotSeries As Worksheet

    ' Shapes are counted from 1, but ElementAtOrDefault counts from 0. Charts with any other name
    ' keep their title and scale.
    For i = 1 To Tab.MomentEnvelopes.Shapes.Count
      Dim Shp As Object = Tab.MomentEnvelopes.Shapes.Cast(Of Object)().ElementAtOrDefault(i - 1)
      If Shp.Type = Microsoft.Office.Core.MsoShapeType.msoChart Then
        If Shp.Name = "Moment Envelopes - STR I - End Span" Then
          Shp.Chart.ChartTitle.Caption = STRTitle & "End Span"
          Shp.Chart.Axes(XlAxisType.xlCategory).MaximumScale = EndSpanLth
        ElseIf Shp.Name = "Moment Envelopes - STR I - Main Span" Then
          Shp.Chart.ChartTitle.Caption = STRTitle & "Main Span"
          Shp.Chart.Axes(XlAxisType.xlCategory).MaximumScale = MainSpanLth
        ElseIf Shp.Name = "Moment Envelopes - SRV I - End Span" Then
          Shp.Chart.ChartTitle.Caption = SRVTitle & "End Span"
          Shp.Chart.Axes(XlAxisType.xlCategory).MaximumScale = EndSpanLth
        ElseIf Shp.Name = "Moment Envelopes - SRV I - Main Span" Then
          Shp.Chart.ChartTitle.Caption = SRVTitle & "Main Span"
          Shp.Chart.Axes(XlAxisType.xlCategory).MaximumScale = MainSpanLth
        End If
      End If
      Shp = Nothing
    Next

    'to get the slab depth from the Interior Strip worksheet
    Dim Dt As Double = Tab.InteriorStrip.Range("SlabDepth").Value
    'the acutal slab DL (klf)
    Dim BeamSpacing As Double = (Dt / 12) * BridgeWidth
    Dim ts As Double = 7.1
    Dim FillDepth As Double = (BeamSpacing + ts) * 0.15 'fill between slabs (ksf)
    'loop twice for both end span and main span
    'end span = 1, main span = 2
    For j = 1 To 2
      If j = 1 Then
        ADL = Tab.PlotSeries.Range("M_DL_ES")
        UnitDLSlab = Tab.InteriorStrip.Range("M_UnitDL_ES")
      Else
        ADL = Tab.PlotSeries.Range("M_DL_MS")
        UnitDLSlab = Tab.InteriorStrip.Range("M_UnitDL_MS")
      End If

      ' Both ranges are read by linear index, so each needs at least 11 cells.
      For i = 1 To 11
        'i equalt to axle location, starting from the left of center of gravity of truck
        'reserve the left vertical columns for future lookup
        ADL(i).value = FillDepth * UnitDLSlab(i).value
      Next

    Next
    'copy the mu values for graphing
    With Tab.InteriorStrip
      MuMax1 = .Range("MuMax1")
      MuMax2 = .Range("MuMax2")
      MuMin1 = .Range("MuMin1")
      MuMin2 = .Range("MuMin2")
    End With

    MuMin1DescES = MuMin1.Item(10).value
    MuMin2DescMS = MuMin1.Item(11).value

    With Tab.PlotSeries
      ' Whole-array copy; same-named ranges on both sheets must match in shape.
      .Range("MuMax1").Value2 = MuMax1.Value2
      .Range("MuMax2").Value2 = MuMax2.Value2
      .Range("MuMin1").Value2 = MuMin1.Value2
      .Range("MuMin2").Value2 = MuMin2.Value2
    End With
    'copy the axle series information for graphing
    FEnvelope = Tab.FatigueEnvelopes
    PlotSeries = Tab.PlotSeries
    ' FatigueEnvelopes needs names such as "Lth_60_ES" and "Lth_60_MS", with max in column 1 and
    ' min in column 2.
    Dim LthText As String = "Lth_" & BridgeLth & "_"
    Dim LthTextES As String = LthText & "ES"
    Dim LthTextMS As String = LthText & "MS"

    For i = 1 To 11
      PlotSeries.Range("AxlesMax_ES").Item(i).value = FEnvelope.Range(LthTextES).Item(i, 1).value
      PlotSeries.Range("AxlesMin_ES").Item(i).value = FEnvelope.Range(LthTextES).Item(i, 2).value
      PlotSeries.Range("AxlesMax_MS").Item(i).value = FEnvelope.Range(LthTextMS).Item(i, 1).value
      PlotSeries.Range("AxlesMin_MS").Item(i).value = FEnvelope.Range(LthTextMS).Item(i, 2).value
    Next
  End Sub

End Class
