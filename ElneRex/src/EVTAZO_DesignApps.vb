' Lets a ribbon button open one of a fixed set of design workbooks or documents. The constructor
' attaches the click handler to the ribbon's open-workbook button. On each click, the handler
' shows a modal picker form and returns if the user cancels. Otherwise it builds a location from
' the checked option and the combo box text: superstructure and substructure choices give web
' addresses, and staking choices give a network folder path plus a file name. The handler then
' opens that location and reports any failure in a message box.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Tools.Ribbon
Imports ElneRex.ProgramDeclarations

''' <summary>
''' Construct this class only once, because the constructor adds its handler to the shared ribbon
''' button and a second instance would make one click open the picker twice.
''' </summary>
Public Class EVTAZO_DesignApps
    Private Const ProgNum As Int32 = 3
    Sub New()
        Dim ribbon As BridgeToolsRibbon = Globals.Ribbons.Ribbon1
        ' Each construction adds one more subscription, so the handler runs once per instance for
        ' each click.
        AddHandler ribbon.btnOpenWorkbook.Click, AddressOf OpenWorkbook_Click
    End Sub
    ''' <summary>
    ''' Three independent If blocks each may assign WorkbookPath, and the staking block runs last.
    ''' If more than one option were checked, the last matching block would decide which path is
    ''' opened.
    ''' </summary>
    Public Sub OpenWorkbook_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs)
        Dim WorkbookPath As String
        Dim WorkbookName As String
        ''***********************************************************************
        Dim EVTAZO_DesignAppsForm As New frmEVTAZO_DesignApps
        ' ShowDialog blocks until the form closes, so the option buttons and combo boxes read
        ' below hold their final state.
        Dim result = EVTAZO_DesignAppsForm.ShowDialog
        ''************************************
        ' If cancel was selected, terminates the sub
        If result = System.Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
        Dim FolderPath As String
        ''************************************
        If EVTAZO_DesignAppsForm.optSuperstructure.Checked Then
            ' The combo text must equal a Case string exactly, including spelling and punctuation.
            ' Text that matches no Case leaves WorkbookPath unchanged by this block.
            Select Case EVTAZO_DesignAppsForm.cboSuperstructure.Text
                Case "Bridge Deck Grade Adjustment Spreadsheet"
                    ' These are web addresses, so spaces in the file names are written as %20.
                    WorkbookPath = "https://bridge-files.example/bridge/programs/Bridge%20Deck%20Grade%20Adjustment%20Spreadsheet.xlsx"
                Case "PPC Beam Data Spreadsheet"
                    WorkbookPath = "https://bridge-files.example/bridge/programs/PPC%20Beam%20Data%20Spreadsheet.xlsx"
                Case "Elevations & Haunches for PPCB"
                    WorkbookPath = "https://bridge-files.example/bridge/programs/Elev%20and%20Haunch%20for%20PPCB.xlsb"
                Case "Elevations for CCS"
                    WorkbookPath = "https://bridge-files.example/bridge/programs/Elev%20CCS.xlsb"
                Case "Elevations for CWPG"
                    WorkbookPath = "https://bridge-files.example/bridge/programs/Elev%20CWPG.xlsb"
                Case "Quick Elevations for PG"
                    WorkbookPath = "https://bridge-files.example/bridge/programs/QuickPGElevCalc.xlsb"
                Case "PPCB Camber"
                    WorkbookPath = "https://bridge-files.example/bridge/programs/PPCB%20Fabricator%20Data.xlsb"
                Case "Deck Drians"
                    WorkbookPath = "https://bridge-files.example/bridge/programs/Deck_BridgeDrains.xlsb"
                Case "Strip Seal Expansion Joints"
                    WorkbookPath = "https://bridge-files.example/bridge/programs/Strip%20Seal%20Expansion.xlsb"
                Case "Live Load Distribution Factors"
                    WorkbookPath = "https://bridge-files.example/bridge/programs/LrfdLLDistrFactorsEnglish.xlsb"
                Case "Deck on Beam Design"
                    WorkbookPath = "https://bridge-files.example/bridge/programs/LRFDDeckDesign.xlsb"
            End Select
        End If
        '*************************************************
        If EVTAZO_DesignAppsForm.optSubstructure.Checked Then
            ' Substructure items map to web addresses in the same way as superstructure items,
            ' with exact text matching.
            Select Case EVTAZO_DesignAppsForm.cboSubstructure.Text
                Case "LRFD Pile Length - EVTAZO ENR Formula Spreadsheet"
                    WorkbookPath = "https://bridge-files.example/bridge/programs/Pile_Length_LRFD_Mod_EVTAZO_ENR_Formula.xlsb"
                Case "LRFD Pile Length - WEAP Spreadsheet"
                    WorkbookPath = "https://bridge-files.example/bridge/programs/Pile_Length_LRFD_WEAP.xlsb"
                Case "Pier Live Load"
                    WorkbookPath = "https://bridge-files.example/bridge/programs/Lrfd%20Pier%20LL.xlsb"
                Case "Pier BR CE"
                    WorkbookPath = "https://bridge-files.example/bridge/programs/Lrfd%20Pier%20BR%20CE.xlsb"
                Case "Pier WA IC"
                    WorkbookPath = "https://bridge-files.example/bridge/programs/Lrfd%20Pier%20WA%20IC.xlsb"
                Case "Pier WS WL"
                    WorkbookPath = "https://bridge-files.example/bridge/programs/Lrfd%20Pier%20WS%20WL%208th%20Edition.xlsb"
                Case "Pier WS WL All Angles"
                    WorkbookPath = "https://bridge-files.example/bridge/programs/Lrfd%20Pier%20WS%20WL%20All%20Angles%208th%20Edition.xlsb"
                Case "Pier & Abut DL Super Reactions"
                    WorkbookPath = "https://bridge-files.example/bridge/programs/Lrfd%20Pier%20and%20Abut%20DC%20DW%20Superstr%20Rxns.xlsb"
                Case "Pier Temperature Forces"
                    WorkbookPath = "https://bridge-files.example/bridge/programs/Lrfd%20Pier%20TU.xlsb"
                Case "Pile Footing Stiffness Coefficients"
                    WorkbookPath = "https://bridge-files.example/bridge/programs/LRFD_Pile_Footing_Stiffness_Coefficients.xlsb"
                Case "LRFD Cap Design"
                    WorkbookPath = "https://bridge-files.example/bridge/programs/LRFD_Cap_Design_General.xlsb"
                Case "LRFD Footing Design"
                    WorkbookPath = "https://bridge-files.example/bridge/programs/LRFD_Footing_Design_General.xlsb"
                Case "Elastomeric Bearing Design"
                    WorkbookPath = "https://bridge-files.example/bridge/programs/ElBearLRFD.xlsx"
                Case "PPCB Beam Slope for Bearing Design"
                    WorkbookPath = "https://bridge-files.example/bridge/programs/PPCB%20Beam%20Slope%20for%20Bearing%20Design.xlsb"
            End Select
        End If
        '*************************************************

        FolderPath = "W:\Highway\Bridge\DesignApplications\LRFD Official\ApplicationStorage\Bridges\"
        If EVTAZO_DesignAppsForm.optStakingCoords.Checked Then
            FolderPath += "Staking Diagram Coordinates\"
            ' For example, choosing the template item makes the path the base folder, then
            ' "Staking Diagram Coordinates\", then "Staking Diagram Coordinates - Template.xlsx".
            ' Some choices name .pdf files, which are passed to the same open call.
            Select Case EVTAZO_DesignAppsForm.cboStakingCoords.Text
                Case "Staking Diagram Coordinates - Template"
                    WorkbookName = "Staking Diagram Coordinates - Template.xlsx"
                Case "Staking Diagram Coordinates - Case Study - Jasper 117"
                    WorkbookName = "Staking Diagram Coordinates - Case Study - Jasper 117.xlsx"
                Case "Staking Diagram Coordinates - Case Study - Des Moines 221"
                    WorkbookName = "Staking Diagram Coordinates - Case Study - Des Moines 221.xlsx"
                Case "Staking Diagram Coordinates - Jasper 117 - Plan Set"
                    WorkbookName = "Staking Diagram Coordinates - Jasper 117 - Plan Set.pdf"
                Case "Staking Diagram Coordinates - Jasper 117 - G4 Sheet"
                    WorkbookName = "Staking Diagram Coordinates - Jasper 117 - G4 Sheet.pdf"
            End Select
            ' If no Case matched, WorkbookName is Nothing, which VB string concatenation treats as
            ' empty, so the path becomes just the folder.
            WorkbookPath = FolderPath + WorkbookName
        End If

        ' Any exception from the open call is caught here and not rethrown, so a bad path or an
        ' unreachable location ends in a message rather than an error reaching the ribbon event.
        Try
            XL.Workbooks.Open(WorkbookPath)
        Catch ex As Exception
            ' The message includes the attempted path and the exception text, so the user can see
            ' which location failed.
            MsgBox("Unable to open " & WorkbookPath & ": " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Reads the workbook's custom document properties and creates a GetCustomDocumentProperties
    ''' instance. It returns early when that instance's Source is Nothing; otherwise it assigns
    ''' version values to locals inside the Else block.
    ''' </summary>
    Private Sub VersionUpdate(ActiveWorkbook As Microsoft.Office.Interop.Excel.Workbook)
        Dim GetCustDocPropsforVersion As New GetCustomDocumentProperties
        Dim ActiveDocumentProperties As Microsoft.Office.Core.DocumentProperties 'Type exists in both Excel and VSTO
        ' CustomDocumentProperties is assigned to the Office Core DocumentProperties type shared
        ' by Excel and VSTO.
        ActiveDocumentProperties = ActiveWorkbook.CustomDocumentProperties
        'if the subroutine did not give values to the 3 variables, exit sub
        If Information.IsNothing(GetCustDocPropsforVersion.Source) Then
            Exit Sub
        Else
            Dim VersionNumber As Object = 3
            Dim MajorRevision As Object = 0
            Dim MinorRevision As Object = 1
            Dim VersionDate As Date = CDate("2/3/2022")
        End If
    End Sub
End Class
