' Handles the ribbon events for the edge strip sheet. When a workbook is activated, the code
' checks its custom properties, stamps version and issue properties on workbooks from this tool,
' and shows the edge group only for the edge workbook ID. Each combo box handler reads the
' ribbon's current text and writes its input to named ranges on the EdgeStrip sheet. It then
' reruns the same chain: populate the strip, compute bottom and top bar capacities and maximum
' spacings, update the results tab, and build capacity envelopes only while the bridge length
' combo is enabled.
Imports Microsoft.Office
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

Partial Public Class EdgeStrip

    ''' <summary>
    ''' Holds the road width text last read from the ribbon. It stays Nothing until the road width
    ''' combo first changes.
    ''' </summary>
    Dim RdwyWidth As Object
    ''' <summary>
    ''' Set from the road width plus a fixed offset each time the road width changes.
    ''' </summary>
    Dim BridgeWidth As Object



    ''' <summary>
    ''' Runs the gate checks in order: a missing source, a foreign source or a missing workbook ID
    ''' each exits with the edge group hidden. Past the gates, properties are written for every
    ''' workbook of this source, but only the edge ID turns the group on.
    ''' </summary>
    Private Sub WorkbookActivate(ActiveWorkbook As Excel.Workbook)

        Dim boolEdge As Boolean
        Dim Ribbon As New GetCustomDocumentProperties
        Dim MyRibbon As BridgeToolsRibbon = Globals.Ribbons.Ribbon1

        'You must add a Source, WorkbookID, Major and Minor versions. Next you make it so that it wont crash. You check for the workbook ID. 
        ' The edge group is hidden first, so these early exits leave it hidden for workbooks from
        ' another source.
        MyRibbon.grpSlabStds_Edge.Visible = False
        If IsNothing(Ribbon.Source) Then Exit Sub
        ' Workbooks not produced by this tool are left alone: no properties are stamped.
        If Ribbon.Source <> "EVTAZO_BridgeTools" Then Exit Sub
        If IsNothing(Ribbon.WorkbookID) Then Exit Sub
        If Ribbon.WorkbookID = "CCS_Edge" Then boolEdge = True

        'Add EVTAZO custom document properties
        Dim CustomProp As Core.DocumentProperties = ActiveWorkbook.CustomDocumentProperties
        ' These values are stamped onto the workbook. Each property below is added when the
        ' properties reader returns Nothing for it; otherwise its existing value is overwritten,
        ' so repeated activations keep one property per name.
        Dim MajVersion As Object = 2
        Dim MinVersion As Object = 1
        Dim Revision As Object = 6
        Dim RevDate As Date = #2/27/2024#
        Dim IssuedTo As Object = "Sample Engineering - Jane Doe"
        Dim IssueDate As Date = #4/1/2024#

        'RevDate Custom Document Property
        If IsNothing(Ribbon.RevDate) Then
            CustomProp.Add("RevDate", False, Core.MsoDocProperties.msoPropertyTypeDate, RevDate)
        Else
            Dim RevisionDate As DocumentProperty = CustomProp("RevDate")
            RevisionDate.Value = RevDate
        End If

        'Major Version Custom Document Property
        If IsNothing(Ribbon.MajorVersion) Then
            CustomProp.Add("Major Version", False, Core.MsoDocProperties.msoPropertyTypeNumber, MajVersion)
        Else
            CustomProp("Major Version").Value = MajVersion
        End If

        'Minor Version Custom Document Property
        If IsNothing(Ribbon.MinorVersion) Then
            CustomProp.Add("Minor Version", False, Core.MsoDocProperties.msoPropertyTypeNumber, MinVersion)
        Else
            CustomProp("Minor Version").Value = MinVersion
        End If

        'Revision Custom Document Property
        If IsNothing(Ribbon.Revision) Then
            CustomProp.Add("Revision", False, Core.MsoDocProperties.msoPropertyTypeNumber, Revision)
        Else
            CustomProp("Revision").Value = Revision
        End If

        'Issued To Custom Document Property
        If IsNothing(Ribbon.IssuedTo) Then
            CustomProp.Add("IssuedTo", False, Core.MsoDocProperties.msoPropertyTypeString, IssuedTo)
        Else
            CustomProp("IssuedTo").Value = IssuedTo
        End If

        'Issue Date Custom Document Property
        If IsNothing(Ribbon.IssueDate) Then
            CustomProp.Add("IssueDate", False, Core.MsoDocProperties.msoPropertyTypeDate, IssueDate)
        Else
            CustomProp("IssueDate").Value = IssueDate
        End If

        ' A workbook with a matching source but another ID still gets its properties stamped, yet
        ' keeps the group hidden.
        If boolEdge Then
            MyRibbon.grpSlabStds_Edge.Visible = True
        Else
            MyRibbon.grpSlabStds_Edge.Visible = False
        End If

    End Sub

    Private Sub cboRdwyWidth_TextChanged(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs)

        Dim MyRibbon As BridgeToolsRibbon = Globals.Ribbons.Ribbon1
        ' The bridge length is read as text and passed unchanged into the recalculation chain.
        Dim BridgeLth As Object = MyRibbon.cboBridgeLths_Edge.Text
        RdwyWidth = MyRibbon.cboRdwyWidth_Edge.Text
        Tab.EdgeStrip.Range("RdwyWidth").Value = RdwyWidth
        ' The ribbon text is converted to a number by late-bound addition, so an entry of 30 gives
        ' 33.1667. The sheet cell has already been written on the line before.
        BridgeWidth = RdwyWidth + 3.1667
        RdwyWidthChanged(BridgeLth)

    End Sub

    ''' <summary>
    ''' Passes the limit state text as shown; LimitStateChange acts on only two values.
    ''' </summary>
    Private Sub cboLimitState_TextChanged(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs)
        Dim ActiveWorkbook As Excel.Workbook = XL.ActiveWorkbook
        Dim MyRibbon As BridgeToolsRibbon = Globals.Ribbons.Ribbon1
        Dim BridgeLth As Object = MyRibbon.cboBridgeLths_Edge.Text
        Dim LimitState As String = MyRibbon.cboLimitState_Edge.Text
        LimitStateChange(ActiveWorkbook, BridgeLth, LimitState)
    End Sub

    Private Sub cboBridgeLths_TextChanged(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs)
        Dim ActiveWorkbook As Excel.Workbook = XL.ActiveWorkbook
        Dim MyRibbon As BridgeToolsRibbon = Globals.Ribbons.Ribbon1
        Dim BridgeLth As Object = MyRibbon.cboBridgeLths_Edge.Text
        BridgeLthChange(ActiveWorkbook, BridgeLth)
    End Sub

    Private Sub cboEpoxyBars_TextChanged(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs)

        Dim MyRibbon As BridgeToolsRibbon = Globals.Ribbons.Ribbon1
        ' Any text other than exactly Yes, including an empty box, writes No to the sheet.
        If MyRibbon.cboEpoxyBars_Edge.Text = "Yes" Then
            Tab.EdgeStrip.Range("EpoxyBars").Value = "Yes"
        Else
            Tab.EdgeStrip.Range("EpoxyBars").Value = "No"
        End If
        Dim BridgeLth As Object = MyRibbon.cboBridgeLths_Edge.Text
        PopulateEdgeStrip(BridgeLth)
        GetBarCapacities_BotBars()
        GetBarCapacities_TopBars()
        GetMaxSpcg_BotBars()
        GetMaxSpcg_TopBars()
        UpdateResultsTab()
        ' Envelopes need bar lengths for the chosen bridge length, so they are skipped while the
        ' length combo is disabled.
        If MyRibbon.cboBridgeLths_Edge.Enabled = True Then
            Dim BarLths As BarLthsClass = GetBarLths(BridgeLth)
            GetCapacityEnvelopes(BarLths)
        End If

    End Sub

    Private Sub btnPrintSlabStdSheets_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs)

    End Sub

    Private Sub btnBarLayouts_Edge_Click(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs)
        Dim MyRibbon As BridgeToolsRibbon = Globals.Ribbons.Ribbon1

        ' A second click while the form is open does nothing, so the panel and image settings are
        ' not reapplied.
        If frmLayouts.Visible = True Then Exit Sub

        With frmLayouts
            .TopMost = True
            ' Switches the form to its edge layout by hiding the interior bar length panel and
            ' showing the edge one.
            .pnlInterior_BarLths.Visible = False
            .pnlEdge_BarLths.Visible = True
            .picBarLayouts.Image = My.Resources.BarLayouts_Edge_70
            .Show()
        End With

    End Sub

    ''' <summary>
    ''' Public, so other code can trigger the full recalculation. The workbook argument is not used
    ''' in the body.
    ''' </summary>
    Public Sub BridgeLthChange(ActiveWorkbook As Excel.Workbook, BridgeLth As Object)

        PopulateEdgeStrip(BridgeLth)
        GetBarCapacities_BotBars()
        GetBarCapacities_TopBars()
        GetMaxSpcg_BotBars()
        GetMaxSpcg_TopBars()
        UpdateResultsTab()
        Dim MyRibbon As BridgeToolsRibbon = Globals.Ribbons.Ribbon1
        If MyRibbon.cboBridgeLths_Edge.Enabled = True Then
            Dim BarLths As BarLthsClass = GetBarLths(BridgeLth)
            GetCapacityEnvelopes(BarLths)
        End If

    End Sub

    Public Sub LimitStateChange(ActiveWorkbook As Excel.Workbook, BridgeLth As Object, LimitState As String)

        ' Screen updating is turned off for the many range writes and turned back on after the
        ' last step.
        XL.ScreenUpdating = False
        If LimitState = "STR I" Then
            Tab.EdgeStrip.Range("GammaDC").Value = 1.25
            Tab.EdgeStrip.Range("GammaDW").Value = 1.5
            Tab.EdgeStrip.Range("GammaLL").Value = 1.75
            Tab.EdgeStrip.Range("GammaTU").Value = 1.2
            Tab.EdgeStrip.Range("LimitState").Value = "STR I"
            Tab.EdgeStrip.Range("LimitStateHeader").Value = "STR I Limit State"
        ElseIf LimitState = "SRV I" Then
            Tab.EdgeStrip.Range("GammaDC").Value = 1
            Tab.EdgeStrip.Range("GammaDW").Value = 1
            Tab.EdgeStrip.Range("GammaLL").Value = 1
            Tab.EdgeStrip.Range("GammaTU").Value = 1.2
            Tab.EdgeStrip.Range("LimitState").Value = "SRV I"
            Tab.EdgeStrip.Range("LimitStateHeader").Value = "SRV I Limit State"
        End If
        PopulateEdgeStrip(BridgeLth)
        ' Unlike the other handlers, bar lengths are fetched before the capacity steps, even when
        ' envelopes are skipped.
        Dim BarLths As BarLthsClass = GetBarLths(BridgeLth)
        GetBarCapacities_BotBars()
        GetBarCapacities_TopBars()
        GetMaxSpcg_BotBars()
        GetMaxSpcg_TopBars()
        UpdateResultsTab()
        If Globals.Ribbons.Ribbon1.cboBridgeLths_Edge.Enabled = True Then
            GetCapacityEnvelopes(BarLths)
        End If
        XL.ScreenUpdating = True

    End Sub

    ''' <summary>
    ''' Same recalculation chain as BridgeLthChange, called after the new road width has been
    ''' written to the sheet.
    ''' </summary>
    Private Sub RdwyWidthChanged(BridgeLth As Object)

        PopulateEdgeStrip(BridgeLth)
        GetBarCapacities_BotBars()
        GetBarCapacities_TopBars()
        GetMaxSpcg_BotBars()
        GetMaxSpcg_TopBars()
        UpdateResultsTab()
        Dim MyRibbon As BridgeToolsRibbon = Globals.Ribbons.Ribbon1
        If MyRibbon.cboBridgeLths_Edge.Enabled = True Then
            Dim BarLths As BarLthsClass = GetBarLths(BridgeLth)
            GetCapacityEnvelopes(BarLths)
        End If

    End Sub


End Class
