Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Runtime.Serialization.Formatters.Binary

Public Class ThisAddIn

    ' The Application's events, relayed under the names and signatures the job classes subscribe to.
    Public Event WorkbookOpen(Wb As Excel.Workbook)
    Public Event WorkbookActivate(Wb As Excel.Workbook)
    Public Event SheetChanged(Sh As Object, Target As Excel.Range)
    Public Event SheetActiveate(Sh As Object)
    Public Event SheetBeforeRightClick(Sh As Object, Target As Excel.Range, Cancel As Boolean)

    Private mInteriorStrip As InteriorStrip
    Private mEdgeStrip As EdgeStrip
    Friend tskStakingCoords As Microsoft.Office.Tools.CustomTaskPane
    Friend tskHaunchElevs As Microsoft.Office.Tools.CustomTaskPane
    Private mConfigSettings As ConfigSettings
    Private ReadOnly mConfigFile As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "ElneRex", "ConfigSettings.bin")

    ''' <summary>The user's settings (the header last entered), kept in the application-data folder.</summary>
    Friend ReadOnly Property ConfigSettings As ConfigSettings
        Get
            Return mConfigSettings
        End Get
    End Property

    Private Sub ThisAddIn_Startup() Handles Me.Startup
        ProgramDeclarations.XL = Application
        LoadConfigSettings()

        Dim DesignApps As New EVTAZO_DesignApps
        Dim MasterworksJob As New Masterworks
        Dim BarQuantities As New BarQuantitiesTable
        Dim CCSQuantities As New CCSBarQuantities
        Dim PileBents As New PileBentReactions
        Dim DevLth As New DevelopmentLthCalculator
        Dim HeaderAndFooter As New ExcelHeaderAndFooter
        Globals.Ribbons.Ribbon1.grpXLHeader.Visible = True 'Headers apply to any workbook
        tskHaunchElevs = CustomTaskPanes.Add(New HaunchElevsTaskPane, "Top of Slab & Haunch Elevations")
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
        If WorkbookID = "CCS_Edge" AndAlso mEdgeStrip Is Nothing Then
            mEdgeStrip = New EdgeStrip
        End If
        RaiseEvent WorkbookOpen(Wb)
    End Sub

    ''' <summary>
    ''' Reads the saved settings, or starts new ones when there is no file yet, and saves them each
    ''' time they raise InputChanged.
    ''' </summary>
    Private Sub LoadConfigSettings()
        mConfigSettings = New ConfigSettings
        If IO.File.Exists(mConfigFile) Then
            Using Stream As New IO.FileStream(mConfigFile, IO.FileMode.Open, IO.FileAccess.Read)
                Dim Formatter As New BinaryFormatter With {.Binder = New InputFileDeserializationClass}
                mConfigSettings = DirectCast(Formatter.Deserialize(Stream), ConfigSettings)
            End Using
        End If
        AddHandler mConfigSettings.InputChanged, AddressOf SaveConfigSettings
    End Sub

    Private Sub SaveConfigSettings()
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(mConfigFile))
        Using Stream As New IO.FileStream(mConfigFile, IO.FileMode.Create)
            Dim Formatter As New BinaryFormatter
            Formatter.Serialize(Stream, mConfigSettings)
        End Using
    End Sub

    Private Sub ThisAddIn_Shutdown() Handles Me.Shutdown
    End Sub

End Class
