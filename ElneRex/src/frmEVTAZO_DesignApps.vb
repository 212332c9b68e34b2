''' <summary>
''' Fills three combo boxes with lists of design application titles when the form loads, and selects
''' the first entry in each. It also keeps each combo box enabled only while its matching option
''' control is checked. The CheckedChanged handlers for all three option controls call
''' SetComboBoxEnabledState. That method disables every box and then re-enables those whose option
''' is checked. The list text is display only, and no code here acts on which entry is picked.
''' </summary>
Public Class frmEVTAZO_DesignApps

    ''' <summary>
    ''' Runs once on load. Each SelectedIndex = 0 must come after its Add calls, because setting
    ''' index 0 on an empty ComboBox throws ArgumentOutOfRangeException.
    ''' </summary>
    Private Sub frmTemplates_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'Staking Coordinate Options
        With cboStakingCoords.Items
            .Add("Staking Diagram Coordinates - Template")
            .Add("Staking Diagram Coordinates - Case Study - Jasper 117")
            .Add("Staking Diagram Coordinates - Case Study - Des Moines 221")
        End With

        ' Index 0 here is the template entry, so the box never opens with no selection.
        cboStakingCoords.SelectedIndex = 0

        'Substructure Applications
        With cboSubstructure.Items
            .Add("LRFD Pile Length - EVTAZO ENR Formula Spreadsheet")
            .Add("LRFD Pile Length - WEAP Spreadsheet")
            .Add("Pier Live Load")
            .Add("Pier BR CE")
            .Add("Pier WA IC")
            .Add("Pier WS WL")
            .Add("Pier WS WL All Angles")
            .Add("Pier & Abut DL Super Reactions")
            .Add("Pier Temperature Forces")
            .Add("Pile Footing Stiffness Coefficients")
            .Add("LRFD Cap Design")
            .Add("LRFD Footing Design")
            .Add("Elastomeric Bearing Design")
            .Add("PPCB Beam Slope for Bearing Design")


        End With

        cboSubstructure.SelectedIndex = 0

        'Superstructure Applications
        With cboSuperstructure.Items
            .Add("Bridge Deck Grade Adjustment Spreadsheet")
            .Add("PPC Beam Data Spreadsheet")
            .Add("Elevations & Haunches for PPCB")
            .Add("Elevations for CCS")
            .Add("Elevations for CWPG")
            .Add("Quick Elevations for PG")
            .Add("PPCB Camber")
            .Add("Deck Drians")
            .Add("Strip Seal Expansion Joints")
            .Add("Live Load Distribution Factors")
            .Add("Deck on Beam Design")

        End With

        cboSuperstructure.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Clearing all three boxes first and then enabling per checked option means a box can't stay
    ''' enabled after its option is unchecked. If no option is checked, all three boxes stay
    ''' disabled.
    ''' </summary>
    Public Sub SetComboBoxEnabledState()

        'Disable all options
        cboStakingCoords.Enabled = False
        cboSuperstructure.Enabled = False
        cboSubstructure.Enabled = False

        If optStakingCoords.Checked Then
            cboStakingCoords.Enabled = True
        End If

        If optSuperstructure.Checked Then
            cboSuperstructure.Enabled = True
        End If

        If optSubstructure.Checked Then
            cboSubstructure.Enabled = True
        End If

    End Sub

    Private Sub optStakingCoords_CheckedChanged(sender As Object, e As EventArgs) Handles optStakingCoords.CheckedChanged
        ' Each handler recomputes all three boxes rather than toggling one, so the order in which
        ' CheckedChanged events arrive does not change the final state.
        SetComboBoxEnabledState()
    End Sub

    Private Sub optSubstructure_CheckedChanged(sender As Object, e As EventArgs) Handles optSubstructure.CheckedChanged
        SetComboBoxEnabledState()
    End Sub

    Private Sub optSuperstructure_CheckedChanged(sender As Object, e As EventArgs) Handles optSuperstructure.CheckedChanged
        SetComboBoxEnabledState()
    End Sub
End Class
