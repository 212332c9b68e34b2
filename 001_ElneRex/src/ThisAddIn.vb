Imports Excel = Microsoft.Office.Interop.Excel

Public Class ThisAddIn

    ' The Application's events, relayed under the names and signatures the job classes subscribe to.
    Public Event WorkbookOpen(Wb As Excel.Workbook)
    Public Event WorkbookActivate(Wb As Excel.Workbook)
    Public Event SheetChanged(Sh As Object, Target As Excel.Range)
    Public Event SheetActiveate(Sh As Object)
    Public Event SheetBeforeRightClick(Sh As Object, Target As Excel.Range, Cancel As Boolean)

    Private mInteriorStrip As InteriorStrip
    Friend tskStakingCoords As Microsoft.Office.Tools.CustomTaskPane
    Friend tskHaunchElevs As Microsoft.Office.Tools.CustomTaskPane

    Private Sub ThisAddIn_Startup() Handles Me.Startup
        ProgramDeclarations.XL = Application

        Dim DesignApps As New EVTAZO_DesignApps
        Dim MasterworksJob As New Masterworks
        Dim BarQuantities As New BarQuantitiesTable
        Dim CCSQuantities As New CCSBarQuantities
        Dim PileBents As New PileBentReactions
        Dim DevLth As New DevelopmentLthCalculator
        tskStakingCoords = CustomTaskPanes.Add(New StakingCoordsTaskPane, "Staking Diagram Coordinates")

        AddHandler Application.WorkbookOpen, AddressOf Application_WorkbookOpen
        AddHandler Application.WorkbookActivate, Sub(Wb) RaiseEvent WorkbookActivate(Wb)
        AddHandler Application.SheetChange, Sub(Sh, Target) RaiseEvent SheetChanged(Sh, Target)
        AddHandler Application.SheetActivate, Sub(Sh) RaiseEvent SheetActiveate(Sh)
        AddHandler Application.SheetBeforeRightClick, Sub(Sh, Target, ByRef Cancel) RaiseEvent SheetBeforeRightClick(Sh, Target, Cancel)
    End Sub

    ''' <summary>
    ''' The slab-strip classes bind the active workbook when they are built, so each is made when the
    ''' first workbook of its kind opens, before the event is passed on.
    ''' </summary>
    Private Sub Application_WorkbookOpen(Wb As Excel.Workbook)
        Dim WorkbookID As String = Nothing
        For Each Prop In Wb.CustomDocumentProperties
            If Prop.Name = "WorkbookID" Then WorkbookID = CStr(Prop.Value)
        Next
        If WorkbookID = "CCS_Interior" AndAlso mInteriorStrip Is Nothing Then
            mInteriorStrip = New InteriorStrip
        End If
        RaiseEvent WorkbookOpen(Wb)
    End Sub

    Private Sub ThisAddIn_Shutdown() Handles Me.Shutdown
    End Sub

End Class
