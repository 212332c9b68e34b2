' Handles three task-pane events: adding a beam line, changing the decimal count, and switching
' the haunch clearance criteria. Adding a beam line shows a modal entry form in a loop and checks
' the entries against the beam line sheet and against each other. Only valid input is passed to
' UpdateBeamLines, and then the visibility of the elevation-table and haunch sheets is worked out
' again. The two combo handlers do nothing until both a span and a beam line are selected on the
' haunch tab. The clearance handler writes one of two preset groups of named cells and then calls
' CheckAllowableClearances.
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class HaunchElevsTaskPane
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Any runtime error jumps to ErrorHandler, which shows the error text and leaves the handler.
    ''' </summary>
    Private Sub btnAddBeamLine_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddBeamLine.Click

        ' With no spans listed, the handler returns before the form is ever shown.
        If cboSpanNum.Items.Count = 0 Then Exit Sub
        Dim CheckBS As Boolean, BeamCalcs As Boolean
        Dim frmAddBL As frmAddEditBeamLine, dialogResult As DialogResult
        ' These are held as Object so the raw text box strings can be tested with IsNumeric and
        ' compared with "" before anything converts them.
        Dim BeamLineName As Object, XBeamOffset As Object, CrossSlope As Object, AuxOffset As Object, AuxElevDiff As Object, PGLOffset As Object, ElevAdj As Object
        Dim PGLL = New clsPGLLocation, EleLType = New clsElevLineType, ColID_BL = New clsColID_BeamLines
        Dim ErrMsg As String

        On Error GoTo ErrorHandler
        frmAddBL = New frmAddEditBeamLine
        With frmAddBL
            .txtBeamLineName.Text = ""
            .txtBeamOffset.Text = ""
            .txtCrossSlope.Text = ""
            .txtAuxElevDiff.Text = ""
            .txtAuxOffset.Text = ""
            .txtPGLOffset.Text = ""
            .txtElevAdjust.Text = ""
            .optRdwyPGL.Checked = True
            .chkAuxPGL.Checked = False
            .txtBeamLineName.Focus()
        End With
        ' The form is built once, outside the loop, so after an error message the dialog reopens
        ' with the user's earlier entries still filled in. Only Cancel or fully valid input leaves
        ' the loop.
        Do
            dialogResult = frmAddBL.ShowDialog()
            If dialogResult = System.Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If

            If frmAddBL.optSlabAndBLHaunch.Checked = True Then
                EleLType.Type = clsElevLineType.ElevLineType.BeamLine
            Else
                EleLType.Type = clsElevLineType.ElevLineType.ElevLine
            End If
            If frmAddBL.optOffsetPGL.Checked = True Then
                PGLL.Location = clsPGLLocation.LocationType.Offset
            Else
                PGLL.Location = clsPGLLocation.LocationType.CLRdwy
            End If
            With frmAddBL
                BeamLineName = .txtBeamLineName.Text
                CrossSlope = .txtCrossSlope.Text
                XBeamOffset = .txtBeamOffset.Text
                ElevAdj = .txtElevAdjust.Text
                If .optOffsetPGL.Checked = True Then
                    PGLOffset = .txtPGLOffset.Text
                Else
                    ' When the PGL is on the roadway centerline no offset is read, so a zero
                    ' string is passed on instead.
                    PGLOffset = "0.0000"
                End If
                BeamCalcs = .chkAuxPGL.Checked
                If BeamCalcs Then
                    AuxOffset = .txtAuxOffset.Text
                    AuxElevDiff = .txtAuxElevDiff.Text
                Else
                    ' Auxiliary values are read only when the checkbox is on; otherwise Nothing
                    ' goes to UpdateBeamLines.
                    AuxOffset = Nothing
                    AuxElevDiff = Nothing
                End If
            End With

            Dim rng = Tab.Input_BeamLine.Range("AnchorCell")
            Dim BeamFirstRow As Integer = rng.Row
            ' Finds the last filled row by jumping down from the column two to the right of
            ' AnchorCell. If that column is empty below the anchor, End(xlDown) lands on the
            ' sheet's final row. That case means no beam lines, and the search collapses to the
            ' anchor row.
            Dim BeamLastRow As Integer = rng.Offset(0, 2).End(Excel.XlDirection.xlDown).Row
            If BeamLastRow = Tab.Input_BeamLine.Rows.Count Then     'no beam lines
                BeamLastRow = BeamFirstRow
            End If
            ' Beam line IDs are compared in the column three to the right of AnchorCell.
            Dim BeamIdCol As Integer = rng.Offset(0, 3).Column
            rng = Nothing
            CheckBS = False
            '- check if BeamLine is already entered
            With Tab.Input_BeamLine
                For I = BeamFirstRow To BeamLastRow
                    ' Blank names skip the comparison here and are rejected further down.
                    If BeamLineName <> "" AndAlso .Cells(I, BeamIdCol).value = BeamLineName Then
                        CheckBS = True
                        Exit For
                    End If
                Next I
            End With
            ' Only the first failing check is reported, so a duplicate ID hides a bad cross slope
            ' until the next pass through the dialog.
            If CheckBS Then
                ErrMsg = "The Beam Line ID '"
                ErrMsg = ErrMsg & BeamLineName & "' already exists."
            ElseIf BeamLineName = "" Then
                ErrMsg = "The Beam Line ID is not valid."
            ElseIf Not IsNumeric(XBeamOffset) Or XBeamOffset = "" Then
                ErrMsg = "The CL Beam to PGL Offset value is not valid."
            ElseIf Not IsNumeric(CrossSlope) Or CrossSlope = "" Then
                ErrMsg = "The Cross Slope is not valid."
            ElseIf Not IsNumeric(ElevAdj) Or ElevAdj = "" Then
                ErrMsg = "The Elevation Adjustment value is not valid."
            ElseIf PGLL.Location = clsPGLLocation.LocationType.Offset AndAlso (Not IsNumeric(PGLOffset) Or PGLOffset = "") Then
                ErrMsg = "The PGL Offset distance is not valid."
            ElseIf BeamCalcs Then
                If Not IsNumeric(AuxOffset) Or AuxOffset = "" Then
                    ErrMsg = "The Auxiliary Offset Distance is not valid."
                ElseIf Not IsNumeric(AuxElevDiff) Or AuxElevDiff = "" Then
                    ErrMsg = "The Auxiliary Elev. Difference is not valid."
                End If
            End If
            ' ErrMsg is cleared after it is shown so the next pass starts with no message.
            If ErrMsg <> Nothing Then
                MessageBox.Show(ErrMsg, "Zallerel DOT Bridge Tools", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ErrMsg = Nothing
            Else
                Exit Do
            End If
        Loop
        UpdateBeamLines(BeamLineName, XBeamOffset, CrossSlope, EleLType, PGLL, AuxOffset, AuxElevDiff, PGLOffset, ElevAdj, BeamCalcs)

        Dim rng3 As Excel.Range, HaunchRefCount As Object
        ' This is checked again after the update: with no spans, both output sheets are hidden.
        If cboSpanNum.Items.Count = 0 Then
            Tab.Haunches.Visible = Excel.XlSheetVisibility.xlSheetHidden
            Tab.ElevTables.Visible = Excel.XlSheetVisibility.xlSheetHidden
        Else
            Tab.ElevTables.Visible = Excel.XlSheetVisibility.xlSheetVisible
            Dim rng = Tab.Input_BeamLine.Range("AnchorCell")
            Dim EndCnt As Object = cboBeamLine.Items.Count
            Dim ColCnt As Object = clsColID_BeamLines.NumCols
            ' The block starts two columns right of AnchorCell. It has one row per item in
            ' cboBeamLine and clsColID_BeamLines.NumCols columns, and it is read after
            ' UpdateBeamLines has run.
            rng3 = IntrinsicFunctions.GetRange(rng.Offset(0, 2), CInt(EndCnt), CInt(ColCnt))
            rng = Nothing
            With rng3
                For I = 1 To EndCnt
                    ' Counts the lines stored with the BeamLine type. HaunchRefCount starts as
                    ' Nothing; if no line matches, it stays Nothing, which compares equal to 0
                    ' below.
                    If .value2(I, ColID_BL.ElevLine) = clsElevLineType.ElevLineType.BeamLine Then
                        HaunchRefCount = HaunchRefCount + 1
                    End If
                Next I
            End With
            ' The Haunches sheet is shown only when at least one BeamLine-type line exists; for
            ' example, three elevation-only lines leave it hidden.
            If HaunchRefCount = 0 Then
                Tab.Haunches.Visible = Excel.XlSheetVisibility.xlSheetHidden
            Else
                Tab.Haunches.Visible = Excel.XlSheetVisibility.xlSheetVisible
            End If
        End If

        Exit Sub
ErrorHandler:
        MessageBox.Show("Error: " & Err.Description, "Zallerel DOT Bridge Tools", MessageBoxButtons.OK, MessageBoxIcon.Error)
        On Error GoTo 0
    End Sub
    ''' <summary>
    ''' Decimals are reapplied only once a span and a beam line are both chosen on the haunch tab.
    ''' </summary>
    Private Sub cboNumDecimals_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboNumDecimals.SelectedValueChanged
        Dim Span = cboSpanNum_HaunchTab.Text, BL As String = cboBeamLine_HaunchTab.Text
        If Span = "" Or BL = "" Then Exit Sub

        SetNumDecimals()
    End Sub
    ''' <summary>
    ''' Any criteria text other than "Design" selects the Field preset. It allows a larger maximum
    ''' haunch, uses 2.5 instead of 3 for both stirrup clearances, and uses -0.5 instead of 0 at the
    ''' flange bottom.
    ''' </summary>
    Private Sub cboStirrupClearance_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboClearanceCriteria.SelectedValueChanged
        Dim Span = cboSpanNum_HaunchTab.Text, BL As String = cboBeamLine_HaunchTab.Text
        If Span = "" Or BL = "" Then Exit Sub

        Dim Criteria As String = cboClearanceCriteria.Text
        With Tab.Haunches
            .Range("Header5").Value = "*Clearance Criteria - " & Criteria
            If Criteria = "Design" Then
                .Range("MaxHaunch").Value = "3.5/ 3.0"
                .Range("FlangeClear_BOS").Value = 0
                .Range("StirrupCLear_TOS").Value = 3
                .Range("StirrupClear_BOS").Value = 3
                .Range("ClearanceCriteria").Value = "Design"
            Else
                .Range("MaxHaunch").Value = "4.0/ 3.5"
                .Range("FlangeClear_BOS").Value = -0.5
                .Range("StirrupCLear_TOS").Value = 2.5
                .Range("StirrupClear_BOS").Value = 2.5
                .Range("ClearanceCriteria").Value = "Field"
            End If
        End With
        ' Called only after every named cell has been written with the new preset.
        CheckAllowableClearances()
    End Sub
End Class
