''' <summary>
''' Dialog that lets the user pick which slab sheet sections to print, recording each choice as a
''' flag on one options object. Each check box's Click handler copies that box's Checked state into
''' its matching flag on mPrintOpts. It then rescans the form's group boxes so that Continue is
''' enabled only while at least one box is ticked. Continue sets DialogResult to OK, puts the
''' options in Tag and hides the form, while Cancel sets Cancel and hides it. Because the form is
''' hidden rather than closed, the caller can still read PrintSelections or Tag after ShowDialog
''' returns.
''' </summary>
Public Class frmPrintSheets

#Region "Properties"
    ''' <summary>
    ''' The one options object that every handler writes into; it starts as a new instance so the
    ''' first click has something to update.
    ''' </summary>
    Private mPrintOpts As PrintSlabStdSheetOpts = New PrintSlabStdSheetOpts

    ''' <summary>
    ''' Assigning this replaces the object that later clicks update; the check boxes are not
    ''' refreshed from the new value.
    ''' </summary>
    Public Property PrintSelections() As PrintSlabStdSheetOpts
        Get
            Return mPrintOpts
        End Get
        Set(ByVal value As PrintSlabStdSheetOpts)
            mPrintOpts = value
        End Set
    End Property
#End Region


#Region "Control Handles"
    ''' <summary>
    ''' Checked already holds the box's new state when Click is raised, so each handler records the
    ''' state the user just chose.
    ''' </summary>
    Private Sub chkBarSizes_Click(sender As Object, e As EventArgs) Handles chkBarSizes.Click
        If chkBarSizes.Checked = True Then
            mPrintOpts.BarSizes = True
        End If
        If chkBarSizes.Checked = False Then
            mPrintOpts.BarSizes = False
        End If

        Call SetConinueButtonEnabledState()
    End Sub

    Private Sub chkBot_EndSpan_Click(sender As Object, e As EventArgs) Handles chkBot_EndSpan.Click
        If chkBot_EndSpan.Checked = True Then
            mPrintOpts.Capacity_Bot_ES = True
        End If
        If chkBot_EndSpan.Checked = False Then
            mPrintOpts.Capacity_Bot_ES = False
        End If

        Call SetConinueButtonEnabledState()
    End Sub

    Private Sub chkBot_MainSpan_Click(sender As Object, e As EventArgs) Handles chkBot_MainSpan.Click
        If chkBot_MainSpan.Checked = True Then
            mPrintOpts.Capacity_Bot_MS = True
        End If
        If chkBot_MainSpan.Checked = False Then
            mPrintOpts.Capacity_Bot_MS = False
        End If

        Call SetConinueButtonEnabledState()
    End Sub

    Private Sub chkTop_EndSpan_Click(sender As Object, e As EventArgs) Handles chkTop_EndSpan.Click
        If chkTop_EndSpan.Checked = True Then
            mPrintOpts.Capacity_Top_ES = True
        End If
        If chkTop_EndSpan.Checked = False Then
            mPrintOpts.Capacity_Top_ES = False
        End If

        Call SetConinueButtonEnabledState()
    End Sub

    Private Sub chkTop_MainSpan_Click(sender As Object, e As EventArgs) Handles chkTop_MainSpan.Click
        If chkTop_MainSpan.Checked = True Then
            mPrintOpts.Capacity_Top_MS = True
        End If
        If chkTop_MainSpan.Checked = False Then
            mPrintOpts.Capacity_Top_MS = False
        End If

        Call SetConinueButtonEnabledState()
    End Sub

    Private Sub chkCapacities_Click(sender As Object, e As EventArgs) Handles chkCapacities.Click

        If chkCapacities.Checked = True Then
            mPrintOpts.Capacities = True
        End If
        If chkCapacities.Checked = False Then
            mPrintOpts.Capacities = False
        End If

        Call SetConinueButtonEnabledState()
    End Sub

    Private Sub chkResults_Click(sender As Object, e As EventArgs) Handles chkResults.Click
        If chkResults.Checked = True Then
            mPrintOpts.Results = True
        End If
        If chkResults.Checked = False Then
            mPrintOpts.Results = False
        End If

        Call SetConinueButtonEnabledState()
    End Sub

    Private Sub chkSRV_EndSpan_Click(sender As Object, e As EventArgs) Handles chkSRV_EndSpan.Click
        If chkSRV_EndSpan.Checked = True Then
            mPrintOpts.Envelopes_SRV_ES = True
        End If
        If chkSRV_EndSpan.Checked = False Then
            mPrintOpts.Envelopes_SRV_ES = False
        End If

        Call SetConinueButtonEnabledState()
    End Sub

    Private Sub chkSRV_MainSpan_Click(sender As Object, e As EventArgs) Handles chkSRV_MainSpan.Click
        If chkSRV_MainSpan.Checked = True Then
            mPrintOpts.Envelopes_SRV_MS = True
        End If
        If chkSRV_MainSpan.Checked = False Then
            mPrintOpts.Envelopes_SRV_MS = False
        End If

        Call SetConinueButtonEnabledState()
    End Sub

    Private Sub chkSTR_EndSpan_Click(sender As Object, e As EventArgs) Handles chkSTR_EndSpan.Click
        If chkSTR_EndSpan.Checked = True Then
            mPrintOpts.Envelopes_STR_ES = True
        End If
        If chkSTR_EndSpan.Checked = False Then
            mPrintOpts.Envelopes_STR_ES = False
        End If

        Call SetConinueButtonEnabledState()
    End Sub

    Private Sub chkSTR_MainSpan_Click(sender As Object, e As EventArgs) Handles chkSTR_MainSpan.Click
        If chkSTR_MainSpan.Checked = True Then
            mPrintOpts.Envelopes_STR_MS = True
        End If
        If chkSTR_MainSpan.Checked = False Then
            mPrintOpts.Envelopes_STR_MS = False
        End If

        Call SetConinueButtonEnabledState()
    End Sub

    ''' <summary>
    ''' One check box serves both strip kinds, and its current Text picks the flag; for example,
    ''' ticked while labelled "Edge Strip" gives EdgeStrip True and InteriorStrip False.
    ''' </summary>
    Private Sub chkStripName_Click(sender As Object, e As EventArgs) Handles chkStripName.Click

        If chkStripName.Checked = True Then
            If chkStripName.Text = "Edge Strip" Then
                mPrintOpts.EdgeStrip = True
                mPrintOpts.InteriorStrip = False
            ElseIf chkStripName.Text = "Interior Strip" Then
                mPrintOpts.EdgeStrip = False
                mPrintOpts.InteriorStrip = True
            End If
        Else
            mPrintOpts.EdgeStrip = False
            mPrintOpts.InteriorStrip = False
        End If

        Call SetConinueButtonEnabledState()
    End Sub

    Private Sub chkSummary_Click(sender As Object, e As EventArgs) Handles chkSummary.Click
        If chkSummary.Checked = True Then
            mPrintOpts.Summary = True
        End If
        If chkSummary.Checked = False Then
            mPrintOpts.Summary = False
        End If

        Call SetConinueButtonEnabledState()
    End Sub

    Private Sub chkFatigue_Click(sender As Object, e As EventArgs) Handles chkFatigue.Click
        If chkFatigue.Checked = True Then
            mPrintOpts.Fatigue = True
        End If
        If chkFatigue.Checked = False Then
            mPrintOpts.Fatigue = False
        End If

        Call SetConinueButtonEnabledState()
    End Sub

    ''' <summary>
    ''' Hiding instead of closing keeps this instance alive, so the caller still owns it and must
    ''' dispose of it.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Hide()
    End Sub

    Private Sub btnContinue_Click(sender As Object, e As EventArgs) Handles btnContinue.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        ' Tag holds the same object that PrintSelections returns, so the caller can read the
        ' choices either way.
        Me.Tag = mPrintOpts
        Me.Hide()
    End Sub
#End Region


    ''' <summary>
    ''' Recomputes Continue's enabled state from scratch by scanning check boxes up to two group-box
    ''' levels deep.
    ''' </summary>
    Private Sub SetConinueButtonEnabledState()

        ' Starting from disabled means the button ends enabled only if the scan finds a ticked
        ' box; with every box clear it stays off.
        btnContinue.Enabled = False

        '' If any of the main check boxes are checked then enable the continue button
        For Each pControl As Control In Me.Controls
            ' Only group boxes placed directly on the form are scanned, so a check box sitting
            ' directly on the form never affects Continue.
            If TypeOf pControl Is GroupBox Then
                For Each pGroupBox As Object In pControl.Controls
                    If TypeOf pGroupBox Is GroupBox Then
                        ' Every child of an inner group box must be a CheckBox, because CType
                        ' throws InvalidCastException for any other control. For example, a ticked
                        ' top main-span box inside a nested group enables Continue.
                        For Each pCheckBox As Control In pGroupBox.Controls
                            If CType(pCheckBox, CheckBox).Checked = True Then
                                btnContinue.Enabled = True
                            End If
                        Next
                    Else
                        ' Every direct child of an outer group box that is not itself a group box
                        ' must be a CheckBox, for the same casting reason.
                        If CType(pGroupBox, CheckBox).Checked = True Then
                            btnContinue.Enabled = True
                        End If
                    End If
                Next
            End If
        Next
    End Sub
End Class
