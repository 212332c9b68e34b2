Imports System.ComponentModel
Imports Microsoft.Office.Tools.Ribbon
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class StakingCoordsTaskPane
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents btnUpdateOutput As System.Windows.Forms.Button
    Friend WithEvents pnlAligns As System.Windows.Forms.Panel
    Friend WithEvents lblNumPIs As System.Windows.Forms.Label
    Friend WithEvents lblInitialSta As System.Windows.Forms.Label
    Friend WithEvents lblAlignmentName As System.Windows.Forms.Label
    Friend WithEvents btnNumPIs As System.Windows.Forms.Button
    Friend WithEvents txtInitialSta As System.Windows.Forms.TextBox
    Friend WithEvents pnlStaOffsets As System.Windows.Forms.Panel
    Friend WithEvents lblNumStas As System.Windows.Forms.Label
    Friend WithEvents btnNumStas As System.Windows.Forms.Button
    Friend WithEvents btnAlignReport As System.Windows.Forms.Button
    Friend WithEvents pnlParallelAlignOpt As System.Windows.Forms.Panel
    Friend WithEvents chkParallelAlign As System.Windows.Forms.CheckBox
    Friend WithEvents txtParallelAlignOffset As System.Windows.Forms.TextBox
    Friend WithEvents lblParallelAlignOffset As System.Windows.Forms.Label
    Friend WithEvents txtParallelAlignID As System.Windows.Forms.TextBox
    Friend WithEvents lblParallelAlignID As System.Windows.Forms.Label
    Friend WithEvents lblStationAndOffsets As System.Windows.Forms.Label
    Friend WithEvents lblHorzAlign As System.Windows.Forms.Label
    Friend WithEvents txtAlignmentName As System.Windows.Forms.TextBox
    Friend WithEvents lblOutput As System.Windows.Forms.Label
    Friend WithEvents mnuStrip_UndoRedoEdit As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuItem_Undo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuItem_Redo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuItem_Copy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuItem_Paste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuItem_ClearContents As System.Windows.Forms.ToolStripMenuItem

    Public Sub New()

        ' Ribbon must be assigned before the AddHandler calls below, which attach to buttons on
        ' this ribbon object.
        Ribbon = Globals.Ribbons.Ribbon1

        ' This call is required by the designer.
        InitializeComponent()

        ' Make a local copy of the Excel object that is shared throughout the
        ' Add-In environment.
        XL = Globals.ThisAddIn.Application

        ' Instantiate the worksheet codename and rangename classes.
        Tab = New WorksheetCodeName
        ' Created here so the Visible check in the ribbon handlers has an object to test on the
        ' first click.
        frmProgGuide = New frmProgramGuide
        RangeNames = New WorksheetRangeNames

        ' Instantiate the RangeEditHistory type variables.
        UndoHistory_StaOffsets = New RangeEditHistory
        UndoHistory_HorzAlign = New RangeEditHistory
        RedoHistory_StaOffsets = New RangeEditHistory
        RedoHistory_HorzAlign = New RangeEditHistory

        ' Set up events that control the makeup of the staking data tables
        ' when the user modifies data on a given worksheet.
        AddHandler Globals.ThisAddIn.WorkbookOpen, AddressOf WorkbookOpen
        AddHandler Globals.ThisAddIn.SheetActiveate, AddressOf SheetActivate
        AddHandler Globals.ThisAddIn.WorkbookActivate, AddressOf WorkbookActivate
        AddHandler Globals.ThisAddIn.SheetChanged, AddressOf SheetChanged
        AddHandler Globals.ThisAddIn.SheetBeforeRightClick, AddressOf SheetBeforeRightClick
        AddHandler Ribbon.btnViewProgGuide.Click, AddressOf btnViewProgGuide_Click
        AddHandler Ribbon.btnViewTaskPane_StakingCoords.Click, AddressOf btnViewTaskPane_Click
        AddHandler Ribbon.btnStakeDiag_ProgGuide.Click, AddressOf btnStakeDiag_ProgGuide_Click

    End Sub

#Region "Ribbon Events"

    Private Sub btnStakeDiag_ProgGuide_Click(sender As Object, _
                                             e As RibbonControlEventArgs)

        ' Procedure-level variables.
        Dim path As String

        ' Set the path to the correct file
        path = "W:\Highway\Bridge\DesignApplications\LRFD Official\ApplicationStorage\Bridges\"
        path += "Staking Diagram Coordinates\" + _
                "Staking Diagram Coordinates - Program Guide.pdf"

        ' Show the program guide to the user.
        If frmProgGuide.Visible Then
            ' If the viewer is already open, it is restored from minimized and brought forward
            ' rather than opened a second time. The requested file is not loaded, so the document
            ' already shown stays.
            frmProgGuide.WindowState = FormWindowState.Normal
            frmProgGuide.BringToFront()

        Else
            ' A new form is built whenever the viewer is not visible, because a form opened with
            ' Show is disposed once it is closed.
            frmProgGuide = New frmProgramGuide
            ' The source is set before Show, so the ActiveX control loads the file when the form
            ' first displays.
            frmProgGuide.AdobePDF.src = path
            frmProgGuide.Show()
        End If

    End Sub

    Private Sub btnStakeDiag_DesMoines221_PlanSet_Click(sender As Object, _
                                                        e As RibbonControlEventArgs)

        ' Procedure-level variables.
        Dim path As String

        ' Set the path to the correct file
        path = "W:\Highway\Bridge\DesignApplications\LRFD Official\ApplicationStorage\Bridges\"
        path += "Staking Diagram Coordinates\" + _
                "Staking Diagram Coordinates - Des Moines 221 - PlanSet.pdf"

        ' Show the program guide to the user.
        If frmProgGuide.Visible Then
            frmProgGuide.WindowState = FormWindowState.Normal
            frmProgGuide.BringToFront()

        Else
            frmProgGuide = New frmProgramGuide
            frmProgGuide.AdobePDF.src = path
            frmProgGuide.Show()
        End If

    End Sub

    Private Sub btnStakeDiag_DesMoines221_GSheets_Click(sender As Object, _
                                                        e As RibbonControlEventArgs)

        ' Procedure-level variables.
        Dim path As String

        ' Set the path to the correct file
        path = "W:\Highway\Bridge\DesignApplications\LRFD Official\ApplicationStorage\Bridges\"
        path += "Staking Diagram Coordinates\" + _
                "Staking Diagram Coordinates - Des Moines 221 - G7 Plan Set.pdf"

        ' Show the program guide to the user.
        If frmProgGuide.Visible Then
            frmProgGuide.WindowState = FormWindowState.Normal
            frmProgGuide.BringToFront()

        Else
            frmProgGuide = New frmProgramGuide
            frmProgGuide.AdobePDF.src = path
            frmProgGuide.Show()
        End If

    End Sub

    Private Sub btnStakeDiag_Jasper117_PlanSet_Click(sender As Object, _
                                                        e As RibbonControlEventArgs)

        ' Procedure-level variables.
        Dim path As String

        ' Set the path to the correct file
        path = "W:\Highway\Bridge\DesignApplications\LRFD Official\ApplicationStorage\Bridges\"
        path += "Staking Diagram Coordinates\" + _
                "Staking Diagram Coordinates - Jasper 117 - PlanSet.pdf"

        ' Show the program guide to the user.
        If frmProgGuide.Visible Then
            frmProgGuide.WindowState = FormWindowState.Normal
            frmProgGuide.BringToFront()

        Else
            frmProgGuide = New frmProgramGuide
            frmProgGuide.AdobePDF.src = path
            frmProgGuide.Show()
        End If

    End Sub

    Private Sub btnStakeDiag_Jasper117_GSheets_Click(sender As Object, _
                                                     e As RibbonControlEventArgs)

        ' Procedure-level variables.
        Dim path As String

        ' Set the path to the correct file
        path = "W:\Highway\Bridge\DesignApplications\LRFD Official\ApplicationStorage\Bridges\"
        path += "Staking Diagram Coordinates\" + _
                "Staking Diagram Coordinates - Jasper 117 - G4 Sheet.pdf"

        ' Show the program guide to the user.
        If frmProgGuide.Visible Then
            frmProgGuide.WindowState = FormWindowState.Normal
            frmProgGuide.BringToFront()

        Else
            frmProgGuide = New frmProgramGuide
            frmProgGuide.AdobePDF.src = path
            frmProgGuide.Show()
        End If

    End Sub

#End Region

#Region "Workbook Events"

    ''' <summary>
    ''' Validates an opened workbook by its custom document properties. For a workbook from this
    ''' program, it enables the ribbon buttons, loads the UserInput values into the pane and shows
    ''' the pane.
    ''' </summary>
    Private Sub WorkbookOpen(wrkbook As Excel.Workbook)

        ' Procedure-level variables.
        Dim SourceFlag As Boolean
        Dim VersionInfo As GetCustomDocumentProperties
        Dim invalidWorkbooks As New List(Of String)

        '---------------------------------------------------------------------------------
        ' Determine the validity of the active worksheet as it pertains to this 
        ' task pane.
        '---------------------------------------------------------------------------------
        ' Dimension Nothing variables: 1) Stop the procedure if they are Nothing,
        ' and 2) Exit the procedure if the VersionInfo's source value is not
        ' Nothing but doesn't match the Source constant.
        SourceFlag = False
        VersionInfo = New GetCustomDocumentProperties
        With VersionInfo
            If IsNothing(VersionInfo) Then Exit Sub
            ' A workbook lacking either property exits here, before the ribbon block, so the
            ' ribbon buttons keep whatever state they had.
            If IsNothing(.Source) Then Exit Sub
            If IsNothing(.WorkbookID) Then Exit Sub
            ' A different source also leaves the ribbon untouched. A matching source with a
            ' different WorkbookID continues with SourceFlag False, and the buttons are disabled
            ' below.
            If .Source <> Source Then Exit Sub
            If .WorkbookID = WorkbookID Then SourceFlag = True

            ' If the workbook's version doesn't match the program's --
            ' i.e. if the workbook is older than what this add-in recognizes
            ' -- then disable the task pane.
            If .MajorVersion < 2 Then
                Dim msg = "The workbook you have attempted to open was created by" + vbCrLf + _
                          "an earlier version of the program. The user input in this" + vbCrLf + _
                          "workbook will need to be ported to the current version." + vbCrLf + vbCrLf + _
                          "To have the user input from this workbook ported to" + vbCrLf + _
                          "the current workbook version, please email your request" + vbCrLf + _
                          "to staking.support@agency.example."
                MessageBox.Show(msg, "Zallerel DOT Bridge Tools", _
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
                MyBase.Enabled = False
                Exit Sub
            End If
        End With

        '---------------------------------------------------------------------------------
        ' If the active Excel workbook has been created using the Staking Diagram
        ' Coordinates program, enable the related controls on the Ribbon.  Otherwise,
        ' disable them.
        '---------------------------------------------------------------------------------
        With Ribbon
            If SourceFlag Then
                ' Version info is updated only for workbooks whose source and ID both match.
                UpdateVersionInfo(wrkbook)
                .btnViewTaskPane_StakingCoords.Enabled = True
                .btnViewProgGuide.Enabled = True
            Else
                .btnViewTaskPane_StakingCoords.Enabled = False
                .btnViewProgGuide.Enabled = False
            End If
        End With
        ' Pane fields are filled only for matching workbooks. Other workbooks leave the current
        ' pane contents as they are.
        If Not SourceFlag Then Exit Sub

        '---------------------------------------------------------------------------------
        ' If the active sheet is the ".UserInput" sheet, update all data
        ' entry controls on the task pane.
        '---------------------------------------------------------------------------------
        Dim sh As Excel.Worksheet
        ' The sheets are looked up in the workbook just opened, which is now the active one.
        Tab = New WorksheetCodeName
        ' Without a UserInput sheet, the ribbon buttons stay enabled but the pane is neither
        ' filled nor shown.
        If IsNothing(Tab.UserInput) Then Exit Sub
        sh = Tab.UserInput

        ' Set the values of the text-boxes and buttons.
        Me.txtAlignmentName.Text = sh.Range(RangeNames.UserInput.AlignmentName).Value
        ' An empty cell gives Nothing, which leaves the text box empty. Numeric cells are
        ' converted to their text form.
        Me.txtInitialSta.Text = sh.Range(RangeNames.UserInput.InitialSta).Value
        ' The buttons display the PI and station counts stored on the sheet.
        Me.btnNumPIs.Text = sh.Range(RangeNames.UserInput.NumPIs).Value
        Me.btnNumStas.Text = sh.Range(RangeNames.UserInput.NumStas).Value
        Me.txtParallelAlignID.Text = sh.Range(RangeNames.UserInput.ParallelAlignID).Value
        Me.txtParallelAlignOffset.Text = sh.Range(RangeNames.UserInput.ParallelAlignOffset).Value

        ' Set the values of the checkboxes.
        Dim bool As Boolean = sh.Range(RangeNames.UserInput.HasParallelAlign).Value
        Me.chkParallelAlign.Checked = bool

        ' Status of controls related to the Parallel Alignment data entry fields.
        lblParallelAlignID.Enabled = bool
        lblParallelAlignOffset.Enabled = bool
        txtParallelAlignID.Enabled = bool
        txtParallelAlignOffset.Enabled = bool

        ' If the parallel alignment flag is not checked, set the value of the 
        ' worksheet's Parallel Alignment ID values to "N.A.".
        sh = Nothing
        If Not bool Then
            ' These writes go to the Main sheet, not UserInput. Events are still enabled at this
            ' point, so Excel raises its sheet change event for each write.
            Tab.Main.Range(RangeNames.Main.ParallelAlignID).Value = "N.A."
            Tab.Main.Range(RangeNames.Main.ParallelAlignOffset).Value = "N.A."
        End If

        '---------------------------------------------------------------------------------
        ' Add the workbook name to the list of active workbook names that are now 
        ' disabled to the task pane based on version updating issues. This is done here
        ' to re-enable any workbook that would have been previously disabled for
        ' version updating issues.
        '---------------------------------------------------------------------------------
        XL.EnableEvents = False
        invalidWorkbooks.Add(wrkbook.Name)
        XL.EnableEvents = True

        ' The pane is shown only after all of its fields have been loaded.
        MyBase.Visible = True

    End Sub

#End Region

End Class
