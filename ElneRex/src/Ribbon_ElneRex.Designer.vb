<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BridgeToolsRibbon
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New(Globals.Factory.GetRibbonFactory())

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    'Component overrides dispose to clean up the component list. 
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try

    End Sub

    'Required by the Component Designer. 
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BridgeToolsRibbon))
        Dim RibbonDropDownItemImpl1 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl2 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl3 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl4 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl5 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl6 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl7 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl8 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl9 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl10 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl11 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl12 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl13 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl14 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl15 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl16 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl17 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl18 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl19 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl20 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl21 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl22 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl23 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl24 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl25 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl26 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl27 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl28 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl29 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl30 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl31 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl32 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl33 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl34 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl35 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl36 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl37 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl38 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl39 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl40 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl41 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl42 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Me.tabEVTAZO = Me.Factory.CreateRibbonTab()
        Me.grpOpenTemplates = Me.Factory.CreateRibbonGroup()
        Me.btnOpenWorkbook = Me.Factory.CreateRibbonButton()
        Me.grpMasterworks = Me.Factory.CreateRibbonGroup()
        Me.btnAddQuantitiesSheets = Me.Factory.CreateRibbonButton()
        Me.btnUpdateQuantitiesTitle = Me.Factory.CreateRibbonButton()
        Me.grpHaunchElevs = Me.Factory.CreateRibbonGroup()
        Me.btnViewTaskPane_HaunchElevs = Me.Factory.CreateRibbonButton()
        Me.btnViewRefImage = Me.Factory.CreateRibbonButton()
        Me.Separator8 = Me.Factory.CreateRibbonSeparator()
        Me.btnRdwyCrossSectLibrary = Me.Factory.CreateRibbonButton()
        Me.grpStakingCoords = Me.Factory.CreateRibbonGroup()
        Me.mnuStakeDiag_SupportDocs = Me.Factory.CreateRibbonMenu()
        Me.btnStakeDiag_ProgGuide = Me.Factory.CreateRibbonButton()
        Me.mnuStakeDiag_CaseStudies = Me.Factory.CreateRibbonMenu()
        Me.mnuStakeDiag_DesMoines221 = Me.Factory.CreateRibbonMenu()
        Me.btnStakeDiag_DesMoine221_PlanSet = Me.Factory.CreateRibbonButton()
        Me.btnStakeDiag_DesMoines221_GSheets = Me.Factory.CreateRibbonButton()
        Me.mnuStakeDiag_Jasper117 = Me.Factory.CreateRibbonMenu()
        Me.btnStakeDiag_Jasper117_PlanSet = Me.Factory.CreateRibbonButton()
        Me.btnStakeDiag_Jasper117_GSheets = Me.Factory.CreateRibbonButton()
        Me.btnViewTaskPane_StakingCoords = Me.Factory.CreateRibbonButton()
        Me.btnViewProgGuide = Me.Factory.CreateRibbonButton()
        Me.grpBarQuantitiesTable = Me.Factory.CreateRibbonGroup()
        Me.btnBarListTable_Update = Me.Factory.CreateRibbonButton()
        Me.Separator2 = Me.Factory.CreateRibbonSeparator()
        Me.mnuBarList_Worksheets = Me.Factory.CreateRibbonMenu()
        Me.btnBarList_CopyWorksheet = Me.Factory.CreateRibbonButton()
        Me.btnBarList_DeleteWorksheet = Me.Factory.CreateRibbonButton()
        Me.btnBarList_RenameWorksheet = Me.Factory.CreateRibbonButton()
        Me.btnBarList_EditNumRows = Me.Factory.CreateRibbonButton()
        Me.btnBarListTable_BarBends = Me.Factory.CreateRibbonButton()
        Me.grpSlabStds_Quantities = Me.Factory.CreateRibbonGroup()
        Me.mnuCCStds_UpdateQuantities = Me.Factory.CreateRibbonMenu()
        Me.btnCCStds_UpdateCurrentBridge = Me.Factory.CreateRibbonButton()
        Me.btnCCStds_UpdateAllBridges = Me.Factory.CreateRibbonButton()
        Me.btnCCStds_ShowBarBends = Me.Factory.CreateRibbonButton()
        Me.grpSlabStds_Interior = Me.Factory.CreateRibbonGroup()
        Me.cboBridgeLths_Interior = Me.Factory.CreateRibbonComboBox()
        Me.cboLimitState_Interior = Me.Factory.CreateRibbonComboBox()
        Me.cboRdwyWidth_Interior = Me.Factory.CreateRibbonComboBox()
        Me.Separator3 = Me.Factory.CreateRibbonSeparator()
        Me.cboEpoxyBars_Interior = Me.Factory.CreateRibbonComboBox()
        Me.Separator4 = Me.Factory.CreateRibbonSeparator()
        Me.btnBarLayouts_Interior = Me.Factory.CreateRibbonButton()
        Me.btnPrintSlabStdSheets_Interior = Me.Factory.CreateRibbonButton()
        Me.grpSlabStds_Edge = Me.Factory.CreateRibbonGroup()
        Me.cboBridgeLths_Edge = Me.Factory.CreateRibbonComboBox()
        Me.cboLimitState_Edge = Me.Factory.CreateRibbonComboBox()
        Me.cboRdwyWidth_Edge = Me.Factory.CreateRibbonComboBox()
        Me.Separator6 = Me.Factory.CreateRibbonSeparator()
        Me.cboEpoxyBars_Edge = Me.Factory.CreateRibbonComboBox()
        Me.Separator5 = Me.Factory.CreateRibbonSeparator()
        Me.btnBarLayouts_Edge = Me.Factory.CreateRibbonButton()
        Me.btnPrintSlabStdSheets_Edge = Me.Factory.CreateRibbonButton()
        Me.grpSlabStds_PileBents = Me.Factory.CreateRibbonGroup()
        Me.Box1 = Me.Factory.CreateRibbonBox()
        Me.cboUpdate_RdwyWidth = Me.Factory.CreateRibbonComboBox()
        Me.cboUpdate_CapType = Me.Factory.CreateRibbonComboBox()
        Me.Separator1 = Me.Factory.CreateRibbonSeparator()
        Me.btnUpdatePileBents = Me.Factory.CreateRibbonButton()
        Me.grpXLHeader = Me.Factory.CreateRibbonGroup()
        Me.btnInsertHeader = Me.Factory.CreateRibbonButton()
        Me.grpDevelopmentLth = Me.Factory.CreateRibbonGroup()
        Me.cboTopOrBot = Me.Factory.CreateRibbonComboBox()
        Me.cboEpoxyCoated = Me.Factory.CreateRibbonComboBox()
        Me.tabEVTAZO.SuspendLayout()
        Me.grpOpenTemplates.SuspendLayout()
        Me.grpMasterworks.SuspendLayout()
        Me.grpHaunchElevs.SuspendLayout()
        Me.grpStakingCoords.SuspendLayout()
        Me.grpBarQuantitiesTable.SuspendLayout()
        Me.grpSlabStds_Quantities.SuspendLayout()
        Me.grpSlabStds_Interior.SuspendLayout()
        Me.grpSlabStds_Edge.SuspendLayout()
        Me.grpSlabStds_PileBents.SuspendLayout()
        Me.Box1.SuspendLayout()
        Me.grpXLHeader.SuspendLayout()
        Me.grpDevelopmentLth.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabEVTAZO
        '
        Me.tabEVTAZO.Groups.Add(Me.grpOpenTemplates)
        Me.tabEVTAZO.Groups.Add(Me.grpMasterworks)
        Me.tabEVTAZO.Groups.Add(Me.grpHaunchElevs)
        Me.tabEVTAZO.Groups.Add(Me.grpStakingCoords)
        Me.tabEVTAZO.Groups.Add(Me.grpBarQuantitiesTable)
        Me.tabEVTAZO.Groups.Add(Me.grpSlabStds_Quantities)
        Me.tabEVTAZO.Groups.Add(Me.grpSlabStds_Interior)
        Me.tabEVTAZO.Groups.Add(Me.grpSlabStds_Edge)
        Me.tabEVTAZO.Groups.Add(Me.grpSlabStds_PileBents)
        Me.tabEVTAZO.Groups.Add(Me.grpXLHeader)
        Me.tabEVTAZO.Groups.Add(Me.grpDevelopmentLth)
        Me.tabEVTAZO.Label = "Highway Agency"
        Me.tabEVTAZO.Name = "tabEVTAZO"
        '
        'grpOpenTemplates
        '
        Me.grpOpenTemplates.Items.Add(Me.btnOpenWorkbook)
        Me.grpOpenTemplates.Label = "EVTAZO Design Apps"
        Me.grpOpenTemplates.Name = "grpOpenTemplates"
        '
        'btnOpenWorkbook
        '
        Me.btnOpenWorkbook.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnOpenWorkbook.Image = CType(resources.GetObject("btnOpenWorkbook.Image"), System.Drawing.Image)
        Me.btnOpenWorkbook.Label = "Open Workbook"
        Me.btnOpenWorkbook.Name = "btnOpenWorkbook"
        Me.btnOpenWorkbook.OfficeImageId = "MenuNavigationPane"
        Me.btnOpenWorkbook.ShowImage = True
        '
        'grpMasterworks
        '
        Me.grpMasterworks.Items.Add(Me.btnAddQuantitiesSheets)
        Me.grpMasterworks.Items.Add(Me.btnUpdateQuantitiesTitle)
        Me.grpMasterworks.Label = "Masterworks"
        Me.grpMasterworks.Name = "grpMasterworks"
        '
        'btnAddQuantitiesSheets
        '
        Me.btnAddQuantitiesSheets.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnAddQuantitiesSheets.Enabled = False
        Me.btnAddQuantitiesSheets.Label = "Create Quantities && Reference Notes"
        Me.btnAddQuantitiesSheets.Name = "btnAddQuantitiesSheets"
        Me.btnAddQuantitiesSheets.OfficeImageId = "AddContentType"
        Me.btnAddQuantitiesSheets.ShowImage = True
        '
        'btnUpdateQuantitiesTitle
        '
        Me.btnUpdateQuantitiesTitle.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnUpdateQuantitiesTitle.Enabled = False
        Me.btnUpdateQuantitiesTitle.Label = "Update Quantities Title"
        Me.btnUpdateQuantitiesTitle.Name = "btnUpdateQuantitiesTitle"
        Me.btnUpdateQuantitiesTitle.OfficeImageId = "EditItem"
        Me.btnUpdateQuantitiesTitle.ShowImage = True
        '
        'grpHaunchElevs
        '
        Me.grpHaunchElevs.Items.Add(Me.btnViewTaskPane_HaunchElevs)
        Me.grpHaunchElevs.Items.Add(Me.btnViewRefImage)
        Me.grpHaunchElevs.Items.Add(Me.Separator8)
        Me.grpHaunchElevs.Items.Add(Me.btnRdwyCrossSectLibrary)
        Me.grpHaunchElevs.Label = "Top of Slab && Haunch Elevs"
        Me.grpHaunchElevs.Name = "grpHaunchElevs"
        Me.grpHaunchElevs.Visible = False
        '
        'btnViewTaskPane_HaunchElevs
        '
        Me.btnViewTaskPane_HaunchElevs.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnViewTaskPane_HaunchElevs.Enabled = False
        Me.btnViewTaskPane_HaunchElevs.Label = "Task Pane"
        Me.btnViewTaskPane_HaunchElevs.Name = "btnViewTaskPane_HaunchElevs"
        Me.btnViewTaskPane_HaunchElevs.OfficeImageId = "MenuNavigationPane"
        Me.btnViewTaskPane_HaunchElevs.ShowImage = True
        '
        'btnViewRefImage
        '
        Me.btnViewRefImage.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnViewRefImage.Enabled = False
        Me.btnViewRefImage.Label = "Reference Diagrams"
        Me.btnViewRefImage.Name = "btnViewRefImage"
        Me.btnViewRefImage.OfficeImageId = "TextPictureFill"
        Me.btnViewRefImage.ShowImage = True
        '
        'Separator8
        '
        Me.Separator8.Name = "Separator8"
        '
        'btnRdwyCrossSectLibrary
        '
        Me.btnRdwyCrossSectLibrary.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnRdwyCrossSectLibrary.Enabled = False
        Me.btnRdwyCrossSectLibrary.Image = CType(resources.GetObject("btnRdwyCrossSectLibrary.Image"), System.Drawing.Image)
        Me.btnRdwyCrossSectLibrary.Label = "EVTAZO Standard Deck Cross Sections"
        Me.btnRdwyCrossSectLibrary.Name = "btnRdwyCrossSectLibrary"
        Me.btnRdwyCrossSectLibrary.ShowImage = True
        '
        'grpStakingCoords
        '
        Me.grpStakingCoords.Items.Add(Me.mnuStakeDiag_SupportDocs)
        Me.grpStakingCoords.Items.Add(Me.btnViewTaskPane_StakingCoords)
        Me.grpStakingCoords.Items.Add(Me.btnViewProgGuide)
        Me.grpStakingCoords.Label = "Staking Diagram Coords"
        Me.grpStakingCoords.Name = "grpStakingCoords"
        '
        'mnuStakeDiag_SupportDocs
        '
        Me.mnuStakeDiag_SupportDocs.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.mnuStakeDiag_SupportDocs.Image = My.Resources.Resources.pdf_file
        Me.mnuStakeDiag_SupportDocs.Items.Add(Me.btnStakeDiag_ProgGuide)
        Me.mnuStakeDiag_SupportDocs.Items.Add(Me.mnuStakeDiag_CaseStudies)
        Me.mnuStakeDiag_SupportDocs.ItemSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.mnuStakeDiag_SupportDocs.Label = "Support Documents"
        Me.mnuStakeDiag_SupportDocs.Name = "mnuStakeDiag_SupportDocs"
        Me.mnuStakeDiag_SupportDocs.ShowImage = True
        Me.mnuStakeDiag_SupportDocs.Visible = False
        '
        'btnStakeDiag_ProgGuide
        '
        Me.btnStakeDiag_ProgGuide.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnStakeDiag_ProgGuide.Image = CType(resources.GetObject("btnStakeDiag_ProgGuide.Image"), System.Drawing.Image)
        Me.btnStakeDiag_ProgGuide.Label = "Program Guide"
        Me.btnStakeDiag_ProgGuide.Name = "btnStakeDiag_ProgGuide"
        Me.btnStakeDiag_ProgGuide.ShowImage = True
        '
        'mnuStakeDiag_CaseStudies
        '
        Me.mnuStakeDiag_CaseStudies.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.mnuStakeDiag_CaseStudies.Image = CType(resources.GetObject("mnuStakeDiag_CaseStudies.Image"), System.Drawing.Image)
        Me.mnuStakeDiag_CaseStudies.Items.Add(Me.mnuStakeDiag_DesMoines221)
        Me.mnuStakeDiag_CaseStudies.Items.Add(Me.mnuStakeDiag_Jasper117)
        Me.mnuStakeDiag_CaseStudies.Label = "Case Studies"
        Me.mnuStakeDiag_CaseStudies.Name = "mnuStakeDiag_CaseStudies"
        Me.mnuStakeDiag_CaseStudies.ShowImage = True
        '
        'mnuStakeDiag_DesMoines221
        '
        Me.mnuStakeDiag_DesMoines221.Image = CType(resources.GetObject("mnuStakeDiag_DesMoines221.Image"), System.Drawing.Image)
        Me.mnuStakeDiag_DesMoines221.Items.Add(Me.btnStakeDiag_DesMoine221_PlanSet)
        Me.mnuStakeDiag_DesMoines221.Items.Add(Me.btnStakeDiag_DesMoines221_GSheets)
        Me.mnuStakeDiag_DesMoines221.Label = "Des Moines 221"
        Me.mnuStakeDiag_DesMoines221.Name = "mnuStakeDiag_DesMoines221"
        Me.mnuStakeDiag_DesMoines221.ShowImage = True
        '
        'btnStakeDiag_DesMoine221_PlanSet
        '
        Me.btnStakeDiag_DesMoine221_PlanSet.Image = CType(resources.GetObject("btnStakeDiag_DesMoine221_PlanSet.Image"), System.Drawing.Image)
        Me.btnStakeDiag_DesMoine221_PlanSet.Label = "Plan Set"
        Me.btnStakeDiag_DesMoine221_PlanSet.Name = "btnStakeDiag_DesMoine221_PlanSet"
        Me.btnStakeDiag_DesMoine221_PlanSet.ShowImage = True
        '
        'btnStakeDiag_DesMoines221_GSheets
        '
        Me.btnStakeDiag_DesMoines221_GSheets.Image = CType(resources.GetObject("btnStakeDiag_DesMoines221_GSheets.Image"), System.Drawing.Image)
        Me.btnStakeDiag_DesMoines221_GSheets.Label = "G Sheets - EN Coords."
        Me.btnStakeDiag_DesMoines221_GSheets.Name = "btnStakeDiag_DesMoines221_GSheets"
        Me.btnStakeDiag_DesMoines221_GSheets.ShowImage = True
        '
        'mnuStakeDiag_Jasper117
        '
        Me.mnuStakeDiag_Jasper117.Image = CType(resources.GetObject("mnuStakeDiag_Jasper117.Image"), System.Drawing.Image)
        Me.mnuStakeDiag_Jasper117.Items.Add(Me.btnStakeDiag_Jasper117_PlanSet)
        Me.mnuStakeDiag_Jasper117.Items.Add(Me.btnStakeDiag_Jasper117_GSheets)
        Me.mnuStakeDiag_Jasper117.Label = "Jasper 117"
        Me.mnuStakeDiag_Jasper117.Name = "mnuStakeDiag_Jasper117"
        Me.mnuStakeDiag_Jasper117.ShowImage = True
        '
        'btnStakeDiag_Jasper117_PlanSet
        '
        Me.btnStakeDiag_Jasper117_PlanSet.Image = CType(resources.GetObject("btnStakeDiag_Jasper117_PlanSet.Image"), System.Drawing.Image)
        Me.btnStakeDiag_Jasper117_PlanSet.Label = "Plan Set"
        Me.btnStakeDiag_Jasper117_PlanSet.Name = "btnStakeDiag_Jasper117_PlanSet"
        Me.btnStakeDiag_Jasper117_PlanSet.ShowImage = True
        '
        'btnStakeDiag_Jasper117_GSheets
        '
        Me.btnStakeDiag_Jasper117_GSheets.Image = CType(resources.GetObject("btnStakeDiag_Jasper117_GSheets.Image"), System.Drawing.Image)
        Me.btnStakeDiag_Jasper117_GSheets.Label = "G Sheets - EN Coords."
        Me.btnStakeDiag_Jasper117_GSheets.Name = "btnStakeDiag_Jasper117_GSheets"
        Me.btnStakeDiag_Jasper117_GSheets.ShowImage = True
        '
        'btnViewTaskPane_StakingCoords
        '
        Me.btnViewTaskPane_StakingCoords.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnViewTaskPane_StakingCoords.Enabled = False
        Me.btnViewTaskPane_StakingCoords.Label = "Task Pane"
        Me.btnViewTaskPane_StakingCoords.Name = "btnViewTaskPane_StakingCoords"
        Me.btnViewTaskPane_StakingCoords.OfficeImageId = "MenuNavigationPane"
        Me.btnViewTaskPane_StakingCoords.ShowImage = True
        '
        'btnViewProgGuide
        '
        Me.btnViewProgGuide.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnViewProgGuide.Enabled = False
        Me.btnViewProgGuide.Image = My.Resources.Resources.pdf_file
        Me.btnViewProgGuide.Label = "Program Guide"
        Me.btnViewProgGuide.Name = "btnViewProgGuide"
        Me.btnViewProgGuide.ShowImage = True
        '
        'grpBarQuantitiesTable
        '
        Me.grpBarQuantitiesTable.Items.Add(Me.btnBarListTable_Update)
        Me.grpBarQuantitiesTable.Items.Add(Me.Separator2)
        Me.grpBarQuantitiesTable.Items.Add(Me.mnuBarList_Worksheets)
        Me.grpBarQuantitiesTable.Items.Add(Me.btnBarListTable_BarBends)
        Me.grpBarQuantitiesTable.Label = "Bar Quantities Table"
        Me.grpBarQuantitiesTable.Name = "grpBarQuantitiesTable"
        Me.grpBarQuantitiesTable.Visible = False
        '
        'btnBarListTable_Update
        '
        Me.btnBarListTable_Update.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnBarListTable_Update.Label = "Update Quantities"
        Me.btnBarListTable_Update.Name = "btnBarListTable_Update"
        Me.btnBarListTable_Update.OfficeImageId = "AutoFormatDialog"
        Me.btnBarListTable_Update.ShowImage = True
        '
        'Separator2
        '
        Me.Separator2.Name = "Separator2"
        '
        'mnuBarList_Worksheets
        '
        Me.mnuBarList_Worksheets.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.mnuBarList_Worksheets.Dynamic = True
        Me.mnuBarList_Worksheets.Items.Add(Me.btnBarList_CopyWorksheet)
        Me.mnuBarList_Worksheets.Items.Add(Me.btnBarList_DeleteWorksheet)
        Me.mnuBarList_Worksheets.Items.Add(Me.btnBarList_RenameWorksheet)
        Me.mnuBarList_Worksheets.Items.Add(Me.btnBarList_EditNumRows)
        Me.mnuBarList_Worksheets.Label = "Worksheet"
        Me.mnuBarList_Worksheets.Name = "mnuBarList_Worksheets"
        Me.mnuBarList_Worksheets.OfficeImageId = "TableExcelSpreadsheetInsert"
        Me.mnuBarList_Worksheets.ShowImage = True
        '
        'btnBarList_CopyWorksheet
        '
        Me.btnBarList_CopyWorksheet.Image = CType(resources.GetObject("btnBarList_CopyWorksheet.Image"), System.Drawing.Image)
        Me.btnBarList_CopyWorksheet.Label = "Copy"
        Me.btnBarList_CopyWorksheet.Name = "btnBarList_CopyWorksheet"
        Me.btnBarList_CopyWorksheet.ShowImage = True
        '
        'btnBarList_DeleteWorksheet
        '
        Me.btnBarList_DeleteWorksheet.Image = CType(resources.GetObject("btnBarList_DeleteWorksheet.Image"), System.Drawing.Image)
        Me.btnBarList_DeleteWorksheet.Label = "Delete"
        Me.btnBarList_DeleteWorksheet.Name = "btnBarList_DeleteWorksheet"
        Me.btnBarList_DeleteWorksheet.ShowImage = True
        '
        'btnBarList_RenameWorksheet
        '
        Me.btnBarList_RenameWorksheet.Image = CType(resources.GetObject("btnBarList_RenameWorksheet.Image"), System.Drawing.Image)
        Me.btnBarList_RenameWorksheet.Label = "Rename"
        Me.btnBarList_RenameWorksheet.Name = "btnBarList_RenameWorksheet"
        Me.btnBarList_RenameWorksheet.ShowImage = True
        '
        'btnBarList_EditNumRows
        '
        Me.btnBarList_EditNumRows.Image = CType(resources.GetObject("btnBarList_EditNumRows.Image"), System.Drawing.Image)
        Me.btnBarList_EditNumRows.ImageName = "CellsInsertDialog"
        Me.btnBarList_EditNumRows.Label = "Edit No. Rows"
        Me.btnBarList_EditNumRows.Name = "btnBarList_EditNumRows"
        Me.btnBarList_EditNumRows.ShowImage = True
        '
        'btnBarListTable_BarBends
        '
        Me.btnBarListTable_BarBends.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnBarListTable_BarBends.Label = "Bar Bend Details"
        Me.btnBarListTable_BarBends.Name = "btnBarListTable_BarBends"
        Me.btnBarListTable_BarBends.OfficeImageId = "JumpStyleSquare"
        Me.btnBarListTable_BarBends.ShowImage = True
        '
        'grpSlabStds_Quantities
        '
        Me.grpSlabStds_Quantities.Items.Add(Me.mnuCCStds_UpdateQuantities)
        Me.grpSlabStds_Quantities.Items.Add(Me.btnCCStds_ShowBarBends)
        Me.grpSlabStds_Quantities.Label = "Rebar Quantities"
        Me.grpSlabStds_Quantities.Name = "grpSlabStds_Quantities"
        Me.grpSlabStds_Quantities.Visible = False
        '
        'mnuCCStds_UpdateQuantities
        '
        Me.mnuCCStds_UpdateQuantities.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.mnuCCStds_UpdateQuantities.Items.Add(Me.btnCCStds_UpdateCurrentBridge)
        Me.mnuCCStds_UpdateQuantities.Items.Add(Me.btnCCStds_UpdateAllBridges)
        Me.mnuCCStds_UpdateQuantities.Label = "Update Quantities"
        Me.mnuCCStds_UpdateQuantities.Name = "mnuCCStds_UpdateQuantities"
        Me.mnuCCStds_UpdateQuantities.OfficeImageId = "AutoFormatDialog"
        Me.mnuCCStds_UpdateQuantities.ShowImage = True
        '
        'btnCCStds_UpdateCurrentBridge
        '
        Me.btnCCStds_UpdateCurrentBridge.Image = My.Resources.Resources.icons8_xls_100__1_
        Me.btnCCStds_UpdateCurrentBridge.Label = "Current Bridge"
        Me.btnCCStds_UpdateCurrentBridge.Name = "btnCCStds_UpdateCurrentBridge"
        Me.btnCCStds_UpdateCurrentBridge.ShowImage = True
        '
        'btnCCStds_UpdateAllBridges
        '
        Me.btnCCStds_UpdateAllBridges.Image = My.Resources.Resources.icons8_xls_100
        Me.btnCCStds_UpdateAllBridges.Label = "All Bridges"
        Me.btnCCStds_UpdateAllBridges.Name = "btnCCStds_UpdateAllBridges"
        Me.btnCCStds_UpdateAllBridges.ShowImage = True
        '
        'btnCCStds_ShowBarBends
        '
        Me.btnCCStds_ShowBarBends.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnCCStds_ShowBarBends.Label = "Bent Bar Details"
        Me.btnCCStds_ShowBarBends.Name = "btnCCStds_ShowBarBends"
        Me.btnCCStds_ShowBarBends.OfficeImageId = "JumpStyleSquare"
        Me.btnCCStds_ShowBarBends.ShowImage = True
        '
        'grpSlabStds_Interior
        '
        Me.grpSlabStds_Interior.Items.Add(Me.cboBridgeLths_Interior)
        Me.grpSlabStds_Interior.Items.Add(Me.cboLimitState_Interior)
        Me.grpSlabStds_Interior.Items.Add(Me.cboRdwyWidth_Interior)
        Me.grpSlabStds_Interior.Items.Add(Me.Separator3)
        Me.grpSlabStds_Interior.Items.Add(Me.cboEpoxyBars_Interior)
        Me.grpSlabStds_Interior.Items.Add(Me.Separator4)
        Me.grpSlabStds_Interior.Items.Add(Me.btnBarLayouts_Interior)
        Me.grpSlabStds_Interior.Items.Add(Me.btnPrintSlabStdSheets_Interior)
        Me.grpSlabStds_Interior.Label = "Slab Standards - Interior Strip"
        Me.grpSlabStds_Interior.Name = "grpSlabStds_Interior"
        Me.grpSlabStds_Interior.Visible = False
        '
        'cboBridgeLths_Interior
        '
        RibbonDropDownItemImpl1.Label = "70"
        RibbonDropDownItemImpl2.Label = "80"
        RibbonDropDownItemImpl3.Label = "90"
        RibbonDropDownItemImpl4.Label = "100"
        RibbonDropDownItemImpl5.Label = "110"
        RibbonDropDownItemImpl6.Label = "120"
        RibbonDropDownItemImpl7.Label = "130"
        RibbonDropDownItemImpl8.Label = "140"
        RibbonDropDownItemImpl9.Label = "150"
        Me.cboBridgeLths_Interior.Items.Add(RibbonDropDownItemImpl1)
        Me.cboBridgeLths_Interior.Items.Add(RibbonDropDownItemImpl2)
        Me.cboBridgeLths_Interior.Items.Add(RibbonDropDownItemImpl3)
        Me.cboBridgeLths_Interior.Items.Add(RibbonDropDownItemImpl4)
        Me.cboBridgeLths_Interior.Items.Add(RibbonDropDownItemImpl5)
        Me.cboBridgeLths_Interior.Items.Add(RibbonDropDownItemImpl6)
        Me.cboBridgeLths_Interior.Items.Add(RibbonDropDownItemImpl7)
        Me.cboBridgeLths_Interior.Items.Add(RibbonDropDownItemImpl8)
        Me.cboBridgeLths_Interior.Items.Add(RibbonDropDownItemImpl9)
        Me.cboBridgeLths_Interior.Label = "Bridge Length (ft)"
        Me.cboBridgeLths_Interior.Name = "cboBridgeLths_Interior"
        Me.cboBridgeLths_Interior.SizeString = "####"
        Me.cboBridgeLths_Interior.Text = Nothing
        '
        'cboLimitState_Interior
        '
        RibbonDropDownItemImpl10.Label = "STR I"
        RibbonDropDownItemImpl11.Label = "SRV I"
        Me.cboLimitState_Interior.Items.Add(RibbonDropDownItemImpl10)
        Me.cboLimitState_Interior.Items.Add(RibbonDropDownItemImpl11)
        Me.cboLimitState_Interior.Label = "Limit State"
        Me.cboLimitState_Interior.Name = "cboLimitState_Interior"
        Me.cboLimitState_Interior.SizeString = "####"
        Me.cboLimitState_Interior.Text = "STR I"
        '
        'cboRdwyWidth_Interior
        '
        RibbonDropDownItemImpl12.Label = "24"
        RibbonDropDownItemImpl13.Label = "30"
        RibbonDropDownItemImpl14.Label = "40"
        RibbonDropDownItemImpl15.Label = "44"
        Me.cboRdwyWidth_Interior.Items.Add(RibbonDropDownItemImpl12)
        Me.cboRdwyWidth_Interior.Items.Add(RibbonDropDownItemImpl13)
        Me.cboRdwyWidth_Interior.Items.Add(RibbonDropDownItemImpl14)
        Me.cboRdwyWidth_Interior.Items.Add(RibbonDropDownItemImpl15)
        Me.cboRdwyWidth_Interior.Label = "Roadway Width (ft)"
        Me.cboRdwyWidth_Interior.Name = "cboRdwyWidth_Interior"
        Me.cboRdwyWidth_Interior.SizeString = "####"
        Me.cboRdwyWidth_Interior.Text = Nothing
        '
        'Separator3
        '
        Me.Separator3.Name = "Separator3"
        '
        'cboEpoxyBars_Interior
        '
        RibbonDropDownItemImpl16.Label = "Yes"
        RibbonDropDownItemImpl17.Label = "No"
        Me.cboEpoxyBars_Interior.Items.Add(RibbonDropDownItemImpl16)
        Me.cboEpoxyBars_Interior.Items.Add(RibbonDropDownItemImpl17)
        Me.cboEpoxyBars_Interior.Label = "Epoxy Coated"
        Me.cboEpoxyBars_Interior.Name = "cboEpoxyBars_Interior"
        Me.cboEpoxyBars_Interior.SizeString = "####"
        Me.cboEpoxyBars_Interior.Text = "Yes"
        '
        'Separator4
        '
        Me.Separator4.Name = "Separator4"
        '
        'btnBarLayouts_Interior
        '
        Me.btnBarLayouts_Interior.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnBarLayouts_Interior.Label = "Bar Layouts"
        Me.btnBarLayouts_Interior.Name = "btnBarLayouts_Interior"
        Me.btnBarLayouts_Interior.OfficeImageId = "CustomGallery1"
        Me.btnBarLayouts_Interior.ShowImage = True
        '
        'btnPrintSlabStdSheets_Interior
        '
        Me.btnPrintSlabStdSheets_Interior.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnPrintSlabStdSheets_Interior.Label = "Print Sheets"
        Me.btnPrintSlabStdSheets_Interior.Name = "btnPrintSlabStdSheets_Interior"
        Me.btnPrintSlabStdSheets_Interior.OfficeImageId = "PrintMenu"
        Me.btnPrintSlabStdSheets_Interior.ShowImage = True
        Me.btnPrintSlabStdSheets_Interior.Visible = False
        '
        'grpSlabStds_Edge
        '
        Me.grpSlabStds_Edge.Items.Add(Me.cboBridgeLths_Edge)
        Me.grpSlabStds_Edge.Items.Add(Me.cboLimitState_Edge)
        Me.grpSlabStds_Edge.Items.Add(Me.cboRdwyWidth_Edge)
        Me.grpSlabStds_Edge.Items.Add(Me.Separator6)
        Me.grpSlabStds_Edge.Items.Add(Me.cboEpoxyBars_Edge)
        Me.grpSlabStds_Edge.Items.Add(Me.Separator5)
        Me.grpSlabStds_Edge.Items.Add(Me.btnBarLayouts_Edge)
        Me.grpSlabStds_Edge.Items.Add(Me.btnPrintSlabStdSheets_Edge)
        Me.grpSlabStds_Edge.Label = "Slab Standards - Edge Strip"
        Me.grpSlabStds_Edge.Name = "grpSlabStds_Edge"
        Me.grpSlabStds_Edge.Visible = False
        '
        'cboBridgeLths_Edge
        '
        RibbonDropDownItemImpl18.Label = "70"
        RibbonDropDownItemImpl19.Label = "80"
        RibbonDropDownItemImpl20.Label = "90"
        RibbonDropDownItemImpl21.Label = "100"
        RibbonDropDownItemImpl22.Label = "110"
        RibbonDropDownItemImpl23.Label = "120"
        RibbonDropDownItemImpl24.Label = "130"
        RibbonDropDownItemImpl25.Label = "140"
        RibbonDropDownItemImpl26.Label = "150"
        Me.cboBridgeLths_Edge.Items.Add(RibbonDropDownItemImpl18)
        Me.cboBridgeLths_Edge.Items.Add(RibbonDropDownItemImpl19)
        Me.cboBridgeLths_Edge.Items.Add(RibbonDropDownItemImpl20)
        Me.cboBridgeLths_Edge.Items.Add(RibbonDropDownItemImpl21)
        Me.cboBridgeLths_Edge.Items.Add(RibbonDropDownItemImpl22)
        Me.cboBridgeLths_Edge.Items.Add(RibbonDropDownItemImpl23)
        Me.cboBridgeLths_Edge.Items.Add(RibbonDropDownItemImpl24)
        Me.cboBridgeLths_Edge.Items.Add(RibbonDropDownItemImpl25)
        Me.cboBridgeLths_Edge.Items.Add(RibbonDropDownItemImpl26)
        Me.cboBridgeLths_Edge.Label = "Bridge Length (ft)"
        Me.cboBridgeLths_Edge.Name = "cboBridgeLths_Edge"
        Me.cboBridgeLths_Edge.SizeString = "####"
        Me.cboBridgeLths_Edge.Text = Nothing
        '
        'cboLimitState_Edge
        '
        RibbonDropDownItemImpl27.Label = "STR I"
        RibbonDropDownItemImpl28.Label = "SRV I"
        Me.cboLimitState_Edge.Items.Add(RibbonDropDownItemImpl27)
        Me.cboLimitState_Edge.Items.Add(RibbonDropDownItemImpl28)
        Me.cboLimitState_Edge.Label = "Limit State"
        Me.cboLimitState_Edge.Name = "cboLimitState_Edge"
        Me.cboLimitState_Edge.SizeString = "####"
        Me.cboLimitState_Edge.Text = "STR I"
        '
        'cboRdwyWidth_Edge
        '
        RibbonDropDownItemImpl29.Label = "24"
        RibbonDropDownItemImpl30.Label = "30"
        RibbonDropDownItemImpl31.Label = "40"
        RibbonDropDownItemImpl32.Label = "44"
        Me.cboRdwyWidth_Edge.Items.Add(RibbonDropDownItemImpl29)
        Me.cboRdwyWidth_Edge.Items.Add(RibbonDropDownItemImpl30)
        Me.cboRdwyWidth_Edge.Items.Add(RibbonDropDownItemImpl31)
        Me.cboRdwyWidth_Edge.Items.Add(RibbonDropDownItemImpl32)
        Me.cboRdwyWidth_Edge.Label = "Roadway Width (ft)"
        Me.cboRdwyWidth_Edge.Name = "cboRdwyWidth_Edge"
        Me.cboRdwyWidth_Edge.SizeString = "####"
        Me.cboRdwyWidth_Edge.Text = Nothing
        '
        'Separator6
        '
        Me.Separator6.Name = "Separator6"
        '
        'cboEpoxyBars_Edge
        '
        RibbonDropDownItemImpl33.Label = "Yes"
        RibbonDropDownItemImpl34.Label = "No"
        Me.cboEpoxyBars_Edge.Items.Add(RibbonDropDownItemImpl33)
        Me.cboEpoxyBars_Edge.Items.Add(RibbonDropDownItemImpl34)
        Me.cboEpoxyBars_Edge.Label = "Epoxy Coated"
        Me.cboEpoxyBars_Edge.Name = "cboEpoxyBars_Edge"
        Me.cboEpoxyBars_Edge.SizeString = "####"
        Me.cboEpoxyBars_Edge.Text = "Yes"
        '
        'Separator5
        '
        Me.Separator5.Name = "Separator5"
        '
        'btnBarLayouts_Edge
        '
        Me.btnBarLayouts_Edge.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnBarLayouts_Edge.Label = "Bar Layouts"
        Me.btnBarLayouts_Edge.Name = "btnBarLayouts_Edge"
        Me.btnBarLayouts_Edge.OfficeImageId = "CustomGallery1"
        Me.btnBarLayouts_Edge.ShowImage = True
        '
        'btnPrintSlabStdSheets_Edge
        '
        Me.btnPrintSlabStdSheets_Edge.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnPrintSlabStdSheets_Edge.Label = "Print Sheets"
        Me.btnPrintSlabStdSheets_Edge.Name = "btnPrintSlabStdSheets_Edge"
        Me.btnPrintSlabStdSheets_Edge.OfficeImageId = "PrintMenu"
        Me.btnPrintSlabStdSheets_Edge.ShowImage = True
        Me.btnPrintSlabStdSheets_Edge.Visible = False
        '
        'grpSlabStds_PileBents
        '
        Me.grpSlabStds_PileBents.Items.Add(Me.Box1)
        Me.grpSlabStds_PileBents.Items.Add(Me.Separator1)
        Me.grpSlabStds_PileBents.Items.Add(Me.btnUpdatePileBents)
        Me.grpSlabStds_PileBents.Label = "Slab Standards - Pile Bents"
        Me.grpSlabStds_PileBents.Name = "grpSlabStds_PileBents"
        '
        'Box1
        '
        Me.Box1.BoxStyle = Microsoft.Office.Tools.Ribbon.RibbonBoxStyle.Vertical
        Me.Box1.Items.Add(Me.cboUpdate_RdwyWidth)
        Me.Box1.Items.Add(Me.cboUpdate_CapType)
        Me.Box1.Name = "Box1"
        '
        'cboUpdate_RdwyWidth
        '
        RibbonDropDownItemImpl35.Label = "40"
        RibbonDropDownItemImpl36.Label = "44"
        Me.cboUpdate_RdwyWidth.Items.Add(RibbonDropDownItemImpl35)
        Me.cboUpdate_RdwyWidth.Items.Add(RibbonDropDownItemImpl36)
        Me.cboUpdate_RdwyWidth.Label = "Roadway Width (ft)"
        Me.cboUpdate_RdwyWidth.Name = "cboUpdate_RdwyWidth"
        Me.cboUpdate_RdwyWidth.SizeString = "#####"
        Me.cboUpdate_RdwyWidth.Text = Nothing
        '
        'cboUpdate_CapType
        '
        RibbonDropDownItemImpl37.Label = "Monolithic"
        RibbonDropDownItemImpl38.Label = "Non-Monolithic"
        Me.cboUpdate_CapType.Items.Add(RibbonDropDownItemImpl37)
        Me.cboUpdate_CapType.Items.Add(RibbonDropDownItemImpl38)
        Me.cboUpdate_CapType.Label = "Cap Type"
        Me.cboUpdate_CapType.Name = "cboUpdate_CapType"
        Me.cboUpdate_CapType.SizeString = "##############"
        Me.cboUpdate_CapType.Text = Nothing
        '
        'Separator1
        '
        Me.Separator1.Name = "Separator1"
        '
        'btnUpdatePileBents
        '
        Me.btnUpdatePileBents.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnUpdatePileBents.Label = "Update Pile Bents"
        Me.btnUpdatePileBents.Name = "btnUpdatePileBents"
        Me.btnUpdatePileBents.OfficeImageId = "AutoFormatDialog"
        Me.btnUpdatePileBents.ShowImage = True
        '
        'grpXLHeader
        '
        Me.grpXLHeader.Items.Add(Me.btnInsertHeader)
        Me.grpXLHeader.Label = "Header && Footer"
        Me.grpXLHeader.Name = "grpXLHeader"
        Me.grpXLHeader.Visible = False
        '
        'btnInsertHeader
        '
        Me.btnInsertHeader.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnInsertHeader.Image = CType(resources.GetObject("btnInsertHeader.Image"), System.Drawing.Image)
        Me.btnInsertHeader.Label = "Insert/ Update"
        Me.btnInsertHeader.Name = "btnInsertHeader"
        Me.btnInsertHeader.OfficeImageId = "HeaderFooterInsert"
        Me.btnInsertHeader.ShowImage = True
        '
        'grpDevelopmentLth
        '
        Me.grpDevelopmentLth.Items.Add(Me.cboTopOrBot)
        Me.grpDevelopmentLth.Items.Add(Me.cboEpoxyCoated)
        Me.grpDevelopmentLth.Label = "Development Length"
        Me.grpDevelopmentLth.Name = "grpDevelopmentLth"
        Me.grpDevelopmentLth.Visible = False
        '
        'cboTopOrBot
        '
        RibbonDropDownItemImpl39.Label = "Top"
        RibbonDropDownItemImpl40.Label = "Bottom"
        Me.cboTopOrBot.Items.Add(RibbonDropDownItemImpl39)
        Me.cboTopOrBot.Items.Add(RibbonDropDownItemImpl40)
        Me.cboTopOrBot.Label = "Top Or Bottom Bar"
        Me.cboTopOrBot.Name = "cboTopOrBot"
        Me.cboTopOrBot.SizeString = "######"
        Me.cboTopOrBot.Text = Nothing
        '
        'cboEpoxyCoated
        '
        RibbonDropDownItemImpl41.Label = "Yes"
        RibbonDropDownItemImpl42.Label = "No"
        Me.cboEpoxyCoated.Items.Add(RibbonDropDownItemImpl41)
        Me.cboEpoxyCoated.Items.Add(RibbonDropDownItemImpl42)
        Me.cboEpoxyCoated.Label = "Epoxy Coated"
        Me.cboEpoxyCoated.Name = "cboEpoxyCoated"
        Me.cboEpoxyCoated.SizeString = "######"
        Me.cboEpoxyCoated.Text = Nothing
        '
        'BridgeToolsRibbon
        '
        Me.Name = "BridgeToolsRibbon"
        Me.RibbonType = "Microsoft.Excel.Workbook"
        Me.Tabs.Add(Me.tabEVTAZO)
        Me.tabEVTAZO.ResumeLayout(False)
        Me.tabEVTAZO.PerformLayout()
        Me.grpOpenTemplates.ResumeLayout(False)
        Me.grpOpenTemplates.PerformLayout()
        Me.grpMasterworks.ResumeLayout(False)
        Me.grpMasterworks.PerformLayout()
        Me.grpHaunchElevs.ResumeLayout(False)
        Me.grpHaunchElevs.PerformLayout()
        Me.grpStakingCoords.ResumeLayout(False)
        Me.grpStakingCoords.PerformLayout()
        Me.grpBarQuantitiesTable.ResumeLayout(False)
        Me.grpBarQuantitiesTable.PerformLayout()
        Me.grpSlabStds_Quantities.ResumeLayout(False)
        Me.grpSlabStds_Quantities.PerformLayout()
        Me.grpSlabStds_Interior.ResumeLayout(False)
        Me.grpSlabStds_Interior.PerformLayout()
        Me.grpSlabStds_Edge.ResumeLayout(False)
        Me.grpSlabStds_Edge.PerformLayout()
        Me.grpSlabStds_PileBents.ResumeLayout(False)
        Me.grpSlabStds_PileBents.PerformLayout()
        Me.Box1.ResumeLayout(False)
        Me.Box1.PerformLayout()
        Me.grpXLHeader.ResumeLayout(False)
        Me.grpXLHeader.PerformLayout()
        Me.grpDevelopmentLth.ResumeLayout(False)
        Me.grpDevelopmentLth.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tabEVTAZO As Microsoft.Office.Tools.Ribbon.RibbonTab
    Friend WithEvents grpXLHeader As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents btnInsertHeader As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents grpStakingCoords As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents grpSlabStds_Interior As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents btnPrintSlabStdSheets_Interior As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents cboBridgeLths_Interior As Microsoft.Office.Tools.Ribbon.RibbonComboBox
    Friend WithEvents grpMasterworks As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents btnAddQuantitiesSheets As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents cboLimitState_Interior As Microsoft.Office.Tools.Ribbon.RibbonComboBox
    Friend WithEvents grpDevelopmentLth As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents cboEpoxyCoated As Microsoft.Office.Tools.Ribbon.RibbonComboBox
    Friend WithEvents cboTopOrBot As Microsoft.Office.Tools.Ribbon.RibbonComboBox
    Friend WithEvents grpSlabStds_Edge As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents cboBridgeLths_Edge As Microsoft.Office.Tools.Ribbon.RibbonComboBox
    Friend WithEvents cboLimitState_Edge As Microsoft.Office.Tools.Ribbon.RibbonComboBox
    Friend WithEvents btnPrintSlabStdSheets_Edge As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnBarLayouts_Interior As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnBarLayouts_Edge As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnViewProgGuide As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents grpOpenTemplates As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents btnOpenWorkbook As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnUpdateQuantitiesTitle As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents cboRdwyWidth_Interior As Microsoft.Office.Tools.Ribbon.RibbonComboBox
    Friend WithEvents cboRdwyWidth_Edge As Microsoft.Office.Tools.Ribbon.RibbonComboBox
    Friend WithEvents grpSlabStds_PileBents As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents cboUpdate_RdwyWidth As Microsoft.Office.Tools.Ribbon.RibbonComboBox
    Friend WithEvents cboUpdate_CapType As Microsoft.Office.Tools.Ribbon.RibbonComboBox
    Friend WithEvents Box1 As Microsoft.Office.Tools.Ribbon.RibbonBox
    Friend WithEvents btnUpdatePileBents As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Separator1 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents btnViewTaskPane_StakingCoords As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents grpSlabStds_Quantities As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents btnCCStds_ShowBarBends As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents cboEpoxyBars_Interior As Microsoft.Office.Tools.Ribbon.RibbonComboBox
    Friend WithEvents Separator3 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents Separator4 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents Separator6 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents cboEpoxyBars_Edge As Microsoft.Office.Tools.Ribbon.RibbonComboBox
    Friend WithEvents Separator5 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents mnuCCStds_UpdateQuantities As Microsoft.Office.Tools.Ribbon.RibbonMenu
    Friend WithEvents btnCCStds_UpdateCurrentBridge As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnCCStds_UpdateAllBridges As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents grpBarQuantitiesTable As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents mnuBarList_Worksheets As Microsoft.Office.Tools.Ribbon.RibbonMenu
    Friend WithEvents btnBarList_CopyWorksheet As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnBarList_DeleteWorksheet As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnBarList_RenameWorksheet As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnBarList_EditNumRows As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnBarListTable_Update As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Separator2 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents btnBarListTable_BarBends As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents mnuStakeDiag_SupportDocs As Microsoft.Office.Tools.Ribbon.RibbonMenu
    Friend WithEvents btnStakeDiag_ProgGuide As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents mnuStakeDiag_CaseStudies As Microsoft.Office.Tools.Ribbon.RibbonMenu
    Friend WithEvents mnuStakeDiag_DesMoines221 As Microsoft.Office.Tools.Ribbon.RibbonMenu
    Friend WithEvents btnStakeDiag_DesMoine221_PlanSet As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnStakeDiag_DesMoines221_GSheets As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents mnuStakeDiag_Jasper117 As Microsoft.Office.Tools.Ribbon.RibbonMenu
    Friend WithEvents btnStakeDiag_Jasper117_PlanSet As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnStakeDiag_Jasper117_GSheets As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents grpHaunchElevs As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents btnViewTaskPane_HaunchElevs As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnRdwyCrossSectLibrary As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnViewRefImage As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Separator8 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
End Class

Partial Class ThisRibbonCollection

    <System.Diagnostics.DebuggerNonUserCode()> _
    Friend ReadOnly Property BridgeToolsRibbon() As ElneRex.BridgeToolsRibbon
        Get
            Return Me.GetRibbon(Of ElneRex.BridgeToolsRibbon)()
        End Get
    End Property
End Class
