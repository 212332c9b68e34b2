' Handlers behind the beam-line task pane let the user edit one beam line on the Input_BeamLine
' sheet, open the pane or a reference picture, and replace the beam lines with a deck
' cross-section template. Editing reads the selected row into a dialog, checks the returned text,
' and loops back to the dialog until every check passes. It then deletes the row's ID cells and
' passes the new values to UpdateBeamLines. Every worksheet position is found from the sheet's
' "AnchorCell" named range plus column IDs from clsColID_BeamLines. Applying a template copies
' that template sheet's block over the input block, then rebuilds cboBeamLine and selects its
' first item.
Imports UtilityClassLibrary
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Tools.Ribbon

Partial Public Class HaunchElevsTaskPane
    Inherits System.Windows.Forms.UserControl

#Region "Controls added manually"

    ''' <summary>
    ''' Edits the beam line selected in cboBeamLine. The selected index picks the worksheet row, and
    ''' the same row is later cleared before UpdateBeamLines writes the new values.
    ''' </summary>
    Private Sub btnEditBeamLine_Click(sender As Object, e As EventArgs) Handles btnEditBeamLine.Click

        ' With no span or no beam line loaded there is nothing to edit, so the dialog is never
        ' shown.
        If cboSpanNum.Items.Count = 0 Then Exit Sub
        If cboBeamLine.Items.Count = 0 Then Exit Sub

        Dim response As DialogResult

        Dim NumLineIDCols = clsColID_BeamSpecs.NumColumns
        Dim FirstLineIDCol
        Dim LastLineIDCol

        With Tab.Input_BeamLine
            Dim BeamLineInput_AnchorCell As Range
            Dim CurrentSpanBeamLines_AnchorCell As Range
            Dim LastBeamLineRow As Integer
            Dim CurrentSpanBeamLine_FirstRow As Integer
            Dim CurrentSpanBeamLine_LastRow As Integer
            Dim Row As Integer
            Dim CurrentSpanBeamLineCol As Integer

            Dim BeamLineIDs As Range
            Dim FirstLineIDCell As Range
            Dim LastLineIDCell As Range

            Dim AddEditBeamLine As New frmAddEditBeamLine
            Dim ColID_BeamLines As New clsColID_BeamLines
            Dim response2
            Dim bl_name
            Dim bl_offset
            Dim bl_slope
            Dim bl_ElevAdjust
            Dim bl_AuxPGL_Offset
            Dim bl_AuxPGL_ElevDiff
            Dim bl_PGL_Offset
            Dim bl_TypeOfElevLine As New clsElevLineType
            Dim bl_PGLLocation As New clsPGLLocation
            Dim OldName As String
            Dim NewName As String
            Dim IDExists As Boolean
            Dim ErrMssg As String
            Dim ID_Col As Integer
            Dim HasAuxPGL As Boolean

            ' Combo index 0 maps to row 2 and index 3 maps to row 5, so combo order must match row
            ' order on the sheet.
            Row = cboBeamLine.SelectedIndex + 2 ' 0-based index value of a combobox item corresponds to row (index+2) in Beam Lines table
            ' Column 2 is the anchor, so each ColID_BeamLines value below is an offset from column
            ' B.
            BeamLineInput_AnchorCell = .Cells(Row, 2)
            With BeamLineInput_AnchorCell
                bl_name = .Offset(0, ColID_BeamLines.ElevLineID).Value
                bl_offset = .Offset(0, ColID_BeamLines.BeamOffsetDist).Value
                bl_slope = .Offset(0, ColID_BeamLines.CrossSlope).Value
                bl_PGLLocation.Location = CInt(.Offset(0, ColID_BeamLines.PGL_Location).Value)
                bl_TypeOfElevLine.Type = CInt(.Offset(0, ColID_BeamLines.ElevLine).Value)
                bl_AuxPGL_Offset = .Offset(0, ColID_BeamLines.AuxPGL_Offset).Value
                bl_AuxPGL_ElevDiff = .Offset(0, ColID_BeamLines.AuxPGL_ElevDiff).Value
                bl_PGL_Offset = .Offset(0, ColID_BeamLines.PGL_Offset).Value
                bl_ElevAdjust = .Offset(0, ColID_BeamLines.ElevAdjust).Value
                ' HasAuxPGL stays False unless the cell equals "TRUE".
                If .Offset(0, ColID_BeamLines.HasAuxPGL).Value = "TRUE" Then
                    HasAuxPGL = True
                End If
            End With

            ' The original ID is kept so the duplicate check can be skipped when the name is left
            ' unchanged.
            OldName = bl_name

            With AddEditBeamLine
                .txtBeamLineName.Text = bl_name
                ' Numbers are shown with four decimals, so 3.5 appears as "3.5000".
                .txtBeamOffset.Text = Format(bl_offset, "0.0000")
                .txtCrossSlope.Text = Format(bl_slope, "0.0000")
                .txtAuxOffset.Text = bl_AuxPGL_Offset
                .txtAuxElevDiff.Text = bl_AuxPGL_ElevDiff
                .txtPGLOffset.Text = bl_PGL_Offset
                .txtElevAdjust.Text = Format(bl_ElevAdjust, "0.0000")
                ' Any type other than BeamLine selects the slab-only option, and any PGL location
                ' other than Offset selects the roadway option.
                If bl_TypeOfElevLine.Type = clsElevLineType.ElevLineType.BeamLine Then
                    .optSlabAndBLHaunch.Checked = True
                Else
                    .optSlabOnly.Checked = True
                End If
                If bl_PGLLocation.Location = clsPGLLocation.LocationType.Offset Then
                    .optOffsetPGL.Checked = True
                Else
                    .optRdwyPGL.Checked = True
                End If
                If HasAuxPGL = True Then .chkAuxPGL.Checked = True
                If HasAuxPGL = True Then
                    lblAuxPGL_Offset.Enabled = True
                    lblInput_AuxPGL_Offset.Enabled = True
                    lblAuxPGL_ElevDiff.Enabled = True
                    lblInput_AuxPGL_ElevDiff.Enabled = True
                Else
                    lblAuxPGL_Offset.Enabled = False
                    lblInput_AuxPGL_Offset.Enabled = False
                    lblAuxPGL_ElevDiff.Enabled = False
                    lblInput_AuxPGL_ElevDiff.Enabled = False
                End If
            End With

' Validation errors jump back here. The same form instance is shown again, so the user's entries
' are still in it.
ShowAddEditBeamLine:
            response = AddEditBeamLine.ShowDialog
            If response = Windows.Forms.DialogResult.Cancel Then Exit Sub

            With AddEditBeamLine
                ' Values are read back as text and checked below before anything is written to the
                ' sheet.
                bl_name = .txtBeamLineName.Text
                bl_offset = .txtBeamOffset.Text
                bl_slope = .txtCrossSlope.Text
                bl_PGL_Offset = .txtPGLOffset.Text
                bl_ElevAdjust = .txtElevAdjust.Text
                ' HasAuxPGL is reset first so that clearing the checkbox on a later pass through
                ' the loop is honoured.
                HasAuxPGL = False
                If .chkAuxPGL.Checked = True Then HasAuxPGL = True
                bl_AuxPGL_Offset = .txtAuxOffset.Text
                bl_AuxPGL_ElevDiff = .txtAuxElevDiff.Text
                If .optSlabAndBLHaunch.Checked = True Then
                    bl_TypeOfElevLine.Type = clsElevLineType.ElevLineType.BeamLine
                Else
                    bl_TypeOfElevLine.Type = clsElevLineType.ElevLineType.ElevLine
                End If
                If .optOffsetPGL.Checked = True Then
                    bl_PGLLocation.Location = clsPGLLocation.LocationType.Offset
                Else
                    bl_PGLLocation.Location = clsPGLLocation.LocationType.CLRdwy
                End If


            End With

            ' Check NewName for the following errors
            NewName = bl_name

            ' Find the rows and the ID column of the beam lines table
            With .Range("AnchorCell")
                ' The scan runs from the anchor row down to the last filled cell in the column two
                ' to the right of the anchor, and IDs are read from the column three to the right.
                CurrentSpanBeamLine_FirstRow = .Row
                LastBeamLineRow = .Offset(0, 2).End(XlDirection.xlDown).Row
                ID_Col = .Offset(0, 3).Column
            End With

            IDExists = False
            ' An unchanged name is not searched for, so the row being edited cannot count as its
            ' own duplicate.
            If NewName <> OldName Then
                With Tab.Input_BeamLine
                    For i = CurrentSpanBeamLine_FirstRow To LastBeamLineRow
                        ' A blank name is not searched for because it is rejected by its own check
                        ' below.
                        If bl_name <> "" AndAlso .Cells(i, ID_Col).[value] = bl_name Then
                            IDExists = True
                            Exit For
                        End If
                    Next
                End With
            End If

            ' Checks run in this order and only the first failure is reported. A blank entry
            ' counts as invalid as well as a non-numeric one.
            If IDExists Then
                ErrMssg = "The Beam Line ID '"
                ErrMssg = ErrMssg & bl_name & "' already exists."
                GoTo InputError
            ElseIf bl_name = "" Then
                ErrMssg = "The Beam Line ID is not valid."
                GoTo InputError
            ElseIf Not IsNumeric(bl_offset) Or bl_offset = "" Then
                ErrMssg = "The CL Beam to PGL Offset value is not valid."
                GoTo InputError
            ElseIf Not IsNumeric(bl_slope) Or bl_slope = "" Then
                ErrMssg = "The Cross Slope is not valid."
                GoTo InputError
            ElseIf Not IsNumeric(bl_ElevAdjust) Or bl_ElevAdjust = "" Then
                ErrMssg = "The Elevation Adjustment value is not valid."
                GoTo InputError
            ElseIf bl_PGLLocation.Location = clsPGLLocation.LocationType.Offset Then
                If Not IsNumeric(bl_PGL_Offset) Or bl_PGL_Offset = "" Then
                    ErrMssg = "The PGL Offset distance is not valid."
                    GoTo InputError
                End If
            End If
            ' The auxiliary values are only checked when the auxiliary PGL box is ticked.
            If HasAuxPGL = True Then
                If Not IsNumeric(bl_AuxPGL_Offset) Or bl_AuxPGL_Offset = "" Then
                    ErrMssg = "The Auxiliary Offset Distance is not valid."
                    GoTo InputError
                ElseIf Not IsNumeric(bl_AuxPGL_ElevDiff) Or bl_AuxPGL_ElevDiff = "" Then
                    ErrMssg = "The Auxiliary Elev. Difference is not valid."
                    GoTo InputError
                End If
            End If

' This point is reached both by GoTo and by falling through. ErrMssg is Nothing only when every
' check passed, and it is reset before the dialog is shown again so the next pass starts clean.
InputError:
            If ErrMssg <> Nothing Then
                MessageBox.Show(ErrMssg, "Northwind Bridge Tools", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ErrMssg = Nothing
                GoTo ShowAddEditBeamLine
            End If

            ' If we get here, everything is okay to update the Beam Line Info table
            With Tab.Input_BeamLine
                ' Find the first and last beam line ID columns
                ' There may be a better way to find the last beam line ID column that does not require the
                ' "Anchor Cell" named range, but this is the 'only' way I could think of
                BeamLineInput_AnchorCell = .Range("AnchorCell")
                ' The ID block starts two columns right of the anchor and spans NumLineIDCols
                ' columns. With the anchor in column 2 and 10 ID columns, it covers columns 4 to
                ' 13.
                FirstLineIDCol = BeamLineInput_AnchorCell.Offset(0, 2).Column
                LastLineIDCol = FirstLineIDCol + NumLineIDCols - 1
                FirstLineIDCell = .Cells(Row, FirstLineIDCol)
                LastLineIDCell = .Cells(Row, LastLineIDCol)
                With Tab.Input_BeamLine()
                    ' Deleting with an upward shift pulls the rows below up by one within those
                    ' columns before UpdateBeamLines is given the new values.
                    .Range(FirstLineIDCell, LastLineIDCell).Delete(XlDirection.xlUp)
                End With
                UpdateBeamLines(bl_name, bl_offset, bl_slope, bl_TypeOfElevLine, bl_PGLLocation, bl_AuxPGL_Offset, bl_AuxPGL_ElevDiff, bl_PGL_Offset, bl_ElevAdjust, HasAuxPGL)
            End With
        End With

    End Sub
    ''' <summary>
    ''' Looks up the custom task pane by its name and makes it visible.
    ''' </summary>
    Private Sub btnViewTaskPane_Click(sender As Object, e As RibbonControlEventArgs)
        Dim PaneName = "HaunchElevsTaskPane"
        Dim CTP As Microsoft.Office.Tools.CustomTaskPane = GetTaskPane(PaneName)
        CTP.Visible = True
    End Sub
    ''' <summary>
    ''' Chooses the reference picture from the active sheet. CodeName is compared so that renaming a
    ''' sheet tab does not change which picture is shown.
    ''' </summary>
    Private Sub btnViewRefImage_Click(sender As Object, e As RibbonControlEventArgs)
        Dim RefImage As New frmRefereneImages
        Dim ActiveWS As Worksheet = XL.ActiveSheet
        With ActiveWS
            If .CodeName = Tab.DeckCrossSection.CodeName Then
                RefImage.BackgroundImage = My.Resources.AuxiliaryPGLReference
                RefImage.Width = 830
                RefImage.Height = 515
            ElseIf .CodeName = Tab.Haunches.CodeName Then
                RefImage.BackgroundImage = My.Resources.HaunchTableReference
                RefImage.Width = 1000
                RefImage.Height = 800
            End If
        End With
        ' If the active sheet is neither of the two, the dialog opens with its default picture and
        ' size.
        RefImage.ShowDialog()
    End Sub
    ''' <summary>
    ''' Shows the deck template list, asks for confirmation, and only then replaces the beam lines.
    ''' Cancelling either dialog leaves the sheet untouched.
    ''' </summary>
    Private Sub btnRdwyCrossSectTemplate_Click(sender As Object, e As RibbonControlEventArgs)
        Dim Msg As String
        Dim response As DialogResult
        Dim CrossSects As New frmDeckSectionTemplates
        Dim SelTemplateIndex

        ' The first template is preselected so that OK always returns a valid index.
        CrossSects.lstDeckSectionTemplates.SelectedIndex = 0 ' Set initial selection to the first 
        response = CrossSects.ShowDialog ' Display the Roadway Deck templates dialog and wait for user to click OK or Cancel
        If response <> DialogResult.OK Then Exit Sub ' User clicked the Cancel button

        ' If we get here, the user selected a deck section from the template list and clicked the OK button
        Msg = "This action will replace the currently defined" & vbNewLine
        Msg = Msg & "Bridge Deck Cross Section with the selected template." & vbNewLine
        Msg = Msg & vbNewLine
        Msg = Msg & "Are you sure you want to replace the current Bridge Deck" & vbNewLine
        Msg = Msg & "Cross Section with the selected template?" & vbNewLine
        Msg = Msg & vbNewLine
        response = MessageBox.Show(Msg, "Northwind Bridge Tools", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If response = Windows.Forms.DialogResult.Yes Then
            ' The template form is hidden before the update, but its list keeps the selection that
            ' is read next.
            CrossSects.Hide()
            SelTemplateIndex = CrossSects.lstDeckSectionTemplates.SelectedIndex
            UpdateDeckCrossSection(SelTemplateIndex)
        End If

    End Sub
    ''' <summary>
    ''' Copies the beam lines of the chosen template sheet over the input sheet.
    ''' SelectedTemplateIndex must be 0 to 7; other values match no case and leave CrossSection
    ''' unset.
    ''' </summary>
    Private Sub UpdateDeckCrossSection(SelectedTemplateIndex)
        Dim CrossSection As Worksheet
        Dim ColID_BeamLines As New clsColID_BeamLines
        Dim NumCols
        Dim RngLastBmLineRow As Range
        Dim NumRows
        Dim Rng2UpdateRange As Range
        Dim RngTemplate As Range
        Dim BeamLineID

        With Tab
            Select Case SelectedTemplateIndex
                Case 0 '30ft deck width, 4 Beams
                    CrossSection = .CrossSection_30ft_4Beams
                Case 1 ' 30ft Deck Width, 5 Beams
                    CrossSection = .CrossSection_30ft_5Beams
                Case 2 '40ft deck width, 5 Beams
                    CrossSection = .CrossSection_40ft_5Beams
                Case 3 '40ft deck width, 6 Beams
                    CrossSection = .CrossSection_40ft_6Beams
                Case 4 '40ft deck width, 5 Beams (Symmetric)
                    CrossSection = .CrossSection_40ft_Sym_5Beams
                Case 5 '40ft deck width, 6 Beams (Symmetric)
                    CrossSection = .CrossSection_40ft_Sym_6Beams
                Case 6 '44ft deck width, 6 Beams
                    CrossSection = .CrossSection_44ft_6Beams
                Case 7 '44ft deck width, 7 Beams
                    CrossSection = .CrossSection_44ft_7Beams
            End Select
        End With

        ' When replacing the beam lines, don't replace the beam spacing values
        NumCols = clsColID_BeamLines.NumCols
        With Tab
            RngLastBmLineRow = .Input_BeamLine.Range("AnchorCell").Offset(0, 2)
            With RngLastBmLineRow
                ' The row count runs from the anchor row to the last contiguous filled cell below
                ' it. Starting at row 5 and ending at row 9 gives 5 rows.
                NumRows = .End(XlDirection.xlDown).Row - .Row + 1
            End With
            Rng2UpdateRange = RngLastBmLineRow.Resize(NumRows, NumCols)
            ' The old block is cleared first, so rows beyond the template's length are left blank
            ' rather than holding old beam lines.
            Rng2UpdateRange.ClearContents()
        End With


        ' Copy the beam lines in the selected template  to the Haunch Elev input worksheet
        RngTemplate = CrossSection.Range("AnchorCell").Offset(0, 2)
        With RngTemplate
            ' The template's own length is measured the same way, so templates with different
            ' numbers of beams copy only their filled rows.
            NumRows = .End(XlDirection.xlDown).Row - .Row + 1
        End With
        RngTemplate = RngTemplate.Resize(NumRows, NumCols)
        RngTemplate.Copy(Destination:=Rng2UpdateRange)

        ' Rebuild the beam line ID combo box
        cboBeamLine.Items.Clear()
        ' The combo is filled from the copied template range. Value2 on a multi-cell range is
        ' 1-based, so ElevLineID is used as a column index within that block.
        For i = 1 To RngTemplate.Rows.Count
            BeamLineID = RngTemplate.Value2(i, ColID_BeamLines.ElevLineID)
            cboBeamLine.Items.Add(BeamLineID)
        Next
        ' The first beam line is selected, and the change handler is run with 1 so the pane shows
        ' that line's data.
        cboBeamLine.SelectedIndex = 0
        cboBeamLine_Changed(1)

    End Sub
#End Region

End Class
