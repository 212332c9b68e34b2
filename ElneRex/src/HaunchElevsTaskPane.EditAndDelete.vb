Imports Microsoft.Office.Interop

Partial Public Class HaunchElevsTaskPane
    Inherits System.Windows.Forms.UserControl


    'cboBeamLine_Changed
    '
    '  Purpose:  - this subroutine is called when one of the beamlines
    '                in cboBeamLine is selected.
    '            - pulls data from each col in the Input_BeamLine Row of selected beamline
    '                (beamoffset,crossslope,etc),
    '              based on the selected beamline in combo box (cboBeamLine)
    '              put values into corresponding labels(3 columns)
    '              if PGL is offset, enable lable for RdwyOffset & disable if not
    '              call PopulateElevLinesTable subroutine

    '-----------------------------------------------------------------------------

    Private Sub cboBeamLine_Changed(BeamNum)


        Dim InputElevations As Excel.Range
        Dim BeamName, BeamOffset, CrossSlope As Object
        Dim ElevAdjust, RdwyOffset, AuxPGLOffset, AuxPGLElevDiff As Object
        Dim HasAuxPGL As Boolean
        Dim ElevLine As clsElevLineType.ElevLineType = Nothing
        Dim PGL As clsPGLLocation.LocationType = Nothing
        Dim BeamNumCol As New clsColID_BeamLines 'object to store column numbers for the table of input beam lines(BeamLines table)
        Dim NumCols As Integer = clsColID_BeamLines.NumCols  'number of columns in the BeamLines table
        ' This assumes the dropdown has exactly one item per table row, in the same order, so
        ' BeamNum can be used as a row index.
        Dim NumRows As Integer = cboBeamLine.Items.Count 'number of rows in the BeamLines table

        ' Define the range of data for beam line
        InputElevations = Tab.Input_BeamLine.Range("AnchorCell").Offset(0, 2)
        InputElevations = InputElevations.Resize(NumRows, NumCols)

        'collecting data from table(BeamLines) and storing it in variables
        BeamName = InputElevations.Item(BeamNum, BeamNumCol.ElevLineID).Value
        BeamOffset = InputElevations.Item(BeamNum, BeamNumCol.BeamOffsetDist).Value
        CrossSlope = InputElevations.Item(BeamNum, BeamNumCol.CrossSlope).Value
        AuxPGLOffset = InputElevations.Item(BeamNum, BeamNumCol.AuxPGL_Offset).value
        AuxPGLElevDiff = InputElevations.Item(BeamNum, BeamNumCol.AuxPGL_ElevDiff).Value
        RdwyOffset = InputElevations.Item(BeamNum, BeamNumCol.PGL_Offset).value
        ElevLine = CInt(InputElevations.Item(BeamNum, BeamNumCol.ElevLine).value)
        PGL = CInt(InputElevations.Item(BeamNum, BeamNumCol.PGL_Location).Value)
        ElevAdjust = InputElevations.Item(BeamNum, BeamNumCol.ElevAdjust).value

        ' Only a cell value equal to "TRUE" turns this on. Any other value, including blank,
        ' leaves HasAuxPGL False.
        If InputElevations.Item(BeamNum, BeamNumCol.HasAuxPGL).Value = "TRUE" Then
            HasAuxPGL = True
        End If

        ' Populate beamline name
        cboBeamLine.Text = BeamName

        'Update data for table(BeamLines)
        lblInput_BeamOffset.Text = Format(BeamOffset, "0.0000")
        lblInput_CrossSlope.Text = Format(CrossSlope, "0.0000")
        lblInput_ElevAdjust.Text = Format(ElevAdjust, "0.0000")

        'if PGL is offset, enable lable for RdwyOffset and disable if not
        If PGL = clsPGLLocation.LocationType.Offset Then
            lblInput_AuxPGL_Offset.Text = Format(AuxPGLOffset, "0.0000")
            lblInput_AuxPGL_ElevDiff.Text = Format(AuxPGLElevDiff, "0.0000")
            lblInput_RdwyOffset.Text = Format(RdwyOffset, "0.0000")
            lblInput_RdwyOffset.Enabled = True
            lblRdwyOffset.Enabled = True
        Else
            ' When the PGL is not offset, the raw cell values are shown without the 0.0000
            ' formatting.
            lblInput_AuxPGL_Offset.Text = AuxPGLOffset
            lblInput_AuxPGL_ElevDiff.Text = AuxPGLElevDiff
            lblInput_RdwyOffset.Text = RdwyOffset
            lblInput_RdwyOffset.Enabled = False
            lblRdwyOffset.Enabled = False
            lblAuxPGL_Offset.Enabled = False
            lblAuxPGL_ElevDiff.Enabled = False
        End If

        'enabling or disabling labels
        If HasAuxPGL Then
            lblInput_AuxPGL_Offset.Enabled = True
            lblInput_AuxPGL_ElevDiff.Enabled = True
            lblAuxPGL_Offset.Enabled = True
            lblAuxPGL_ElevDiff.Enabled = True

        Else
            lblInput_AuxPGL_Offset.Enabled = False
            lblInput_AuxPGL_ElevDiff.Enabled = False
            lblAuxPGL_Offset.Enabled = False
            lblAuxPGL_ElevDiff.Enabled = False
        End If

        'populate value for TYPE
        If ElevLine = clsElevLineType.ElevLineType.BeamLine Then
            ' The doubled ampersand shows as a single "&" because Label treats a single one as a
            ' mnemonic prefix.
            lblInput_ElevType.Text = "Slab && BL Haunch"
        Else
            lblInput_ElevType.Text = "Slab Elevs. Only"
        End If

        'populate value for PGL
        If PGL = clsPGLLocation.LocationType.CLRdwy Then
            lblInput_PGLLocation.Text = "CL Aprch. Rdwy."
        Else
            lblInput_PGLLocation.Text = "Offset"
        End If

        PopulateElevLinesTable()


    End Sub

    Private Sub btnEditSpan_Click(sender As System.Object, e As System.EventArgs) Handles btnEditSpan.Click

        'editing functionality

        Dim i As Integer
        Dim CData As Object
        Dim InputElevations As Excel.Range

        Dim SpanNum As Object
        Dim NumRows As Object
        Dim Index As Object

        Dim Sk As Object
        Dim BType As Object
        Dim BSize As Object
        Dim StartSta As String
        Dim NumDivisions As Object
        Dim SpanType As Object
        Dim DiaphType As Object
        Dim BeamSpacing As Object
        Dim SlabDepth As Object

        Dim frmSpan = New frmAddSpan

        Dim MsgDisplay As String
        Dim r As Excel.Range
        Dim response As DialogResult

        Dim InputSpans = New clsColID_SpanInput

        'differentating spans

        SpanNum = cboSpanNum.SelectedIndex + 1
        ' The dropdown text replaces the index-based value above, so the span number shown is what
        ' selects the row.
        SpanNum = cboSpanNum.Text

        'Adding title for edit form
        frmSpan.Text = "Edit Elevation Line"

        'stores number of spans from the dropdown in NumRows and checks if it isn't 0
        NumRows = cboSpanNum.Items.Count
        If NumRows = 0 Then Exit Sub

        ' The span number from the dropdown text is used as the row index into the span table,
        ' which relies on the 1..N numbering written when a span is deleted.
        Index = SpanNum

        'moving anchor cell 2 cols to the right, then resizing so it has the same # rows as the data table
        InputElevations = Tab.Input_Span.Range("AnchorCell").Offset(0, 2).Resize(NumRows)

        'reading data from table of Spans for the span selected in the dropdown
        With InputElevations
            BType = .Item(Index, InputSpans.BeamType).value
            BSize = .Item(Index, InputSpans.BeamSize).value
            StartSta = .Item(Index, InputSpans.BeginSta).value
            NumDivisions = .Item(Index, InputSpans.NumDivs).value
            Sk = .Item(Index, InputSpans.Skew).value
            SpanType = .Item(Index, InputSpans.SpanType).value
            DiaphType = .Item(Index, InputSpans.DiaphType).value
            BeamSpacing = .Item(Index, InputSpans.BeamSpcg).value
            SlabDepth = .Item(Index, InputSpans.SlabDepth).value
        End With


        With frmSpan

            'populating all panels with input from the selected span
            .cboBeamType.Text = BType
            .cboBeamSize.Text = BSize
            .txtBeginSta.Text = StartSta
            .txtNumDivisions.Text = NumDivisions
            .txtSkew.Text = Sk
            .cboSpanType.Text = SpanType
            .cboDiaphType.Text = DiaphType
            .txtBeamSpcg.Text = BeamSpacing
            .txtSlabDepth.Text = SlabDepth
        End With

        With frmSpan.cboBeamType
            .Items.Clear()
            .Items.Add("A")
            .Items.Add("B")
            .Items.Add("C")
            .Items.Add("D")
            .Items.Add("BTB")
            .Items.Add("BTC")
            .Items.Add("BTD")
            .Items.Add("BTE")
        End With

        ' The size list comes from the named range for the span's current beam type, read from the
        ' table before the dialog opens.
        r = Tab.BeamProps.Range("BeamType_" & BType)

        With frmSpan.cboBeamSize
            .Items.Clear()
            For i = 1 To r.Rows.Count
                .Items.Add(r.Item(i, 1).value)
            Next
            ' The list was just rebuilt, so the stored size is put back as the displayed text.
            .Text = BSize
        End With

        With frmSpan.cboSpanType
            .Items.Clear()
            .Items.Add("End")
            .Items.Add("Interior")
            .Items.Add("Simple")
        End With


        With frmSpan.cboDiaphType
            .Items.Clear()
            .Items.Add("Steel")
            .Items.Add("Concrete")
        End With

' The dialog loops back here after each validation message, keeping what the user typed, until the
' input is valid or the user cancels.
Start:
        response = frmSpan.ShowDialog()

        If response = DialogResult.Cancel Then
            frmSpan.Dispose()
            Exit Sub
        End If

        With frmSpan

            'gets span info from data form
            BType = .cboBeamType.Text
            BSize = .cboBeamSize.Text
            StartSta = .txtBeginSta.Text
            NumDivisions = .txtNumDivisions.Text
            Sk = .txtSkew.Text
            SpanType = .cboSpanType.Text
            DiaphType = .cboDiaphType.Text
            BeamSpacing = .txtBeamSpcg.Text
            SlabDepth = .txtSlabDepth.Text
        End With

        'checks if data is null or numeric

        If SpanType = "" Then
            MsgDisplay = "Please Select a Span Type."
        ElseIf Sk = "" Or Not IsNumeric(Sk) Then
            MsgDisplay = "The Skew Angle value Is Not a valid number."
        ElseIf SlabDepth = "" Or Not IsNumeric(SlabDepth) Then
            MsgDisplay = "The Slab Depth value Is Not a valid number."
        ElseIf BeamSpacing = "" Or Not IsNumeric(BeamSpacing) Then
            MsgDisplay = "The Beam Spacing value Is Not a valid number."
        ElseIf NumDivisions = "" Or Not IsNumeric(NumDivisions) Then
            MsgDisplay = "The Number Of Divisions value Is Not a valid number."
        End If

        'diaplay messagebox if any of the data entered is invalid/wrong
        If MsgDisplay <> Nothing Then
            MessageBox.Show(MsgDisplay, "Sample Agency Bridge Tools", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' The message is cleared before looping so a later valid entry isn't rejected again.
            ' Comparing a String to Nothing also treats "" as empty.
            MsgDisplay = Nothing
            GoTo Start
        End If

        ' The span table and elevation tables are written only after every check passes. Cancel
        ' leaves the sheet unchanged.
        frmSpan.Dispose()
        UpdateSpans(SpanNum, BSize, StartSta, NumDivisions, BeamSpacing, Sk, SpanType, DiaphType, BType, SlabDepth)
        PopulateElevLinesTable()

    End Sub

    Private Sub btnDeleteBeamLine_Click(sender As System.Object, e As System.EventArgs) Handles btnDeleteBeamLine.Click

        If cboSpanNum.Items.Count = 0 Then Exit Sub
        If cboBeamLine.Items.Count = 0 Then Exit Sub
        Dim BeamLines As Excel.Worksheet = Tab.Input_BeamLine
        Dim RowOffset As Integer
        Dim AnchorCell As Excel.Range
        Dim cell As Excel.Range, cell1 As Excel.Range
        Dim BeamColCount As Object = clsColID_BeamSpecs.NumColumns
        Dim BeamNumCols As New clsColID_BeamLines
        Dim FirstRow As Integer, LastRow As Integer
        Dim CData As Object
        Dim BeamNum As Object
        Dim LastCol As Object, FirstCol As Object
        Dim Msg As String
        Dim Title As String
        Dim MsgBoxResponce As DialogResult

        ' Display warning message and get user's input
        Msg = "Are you sure you want To delete this Elevation Line?"
        Title = "Sample Agency Bridge Tools"
        MsgBoxResponce = MessageBox.Show(Msg, Title, MessageBoxButtons.OKCancel)
        If MsgBoxResponce = DialogResult.Cancel Then Exit Sub

        ' find anchor cell which is 2 cells offset from the AnchorCell range on worksheet
        AnchorCell = BeamLines.Range("AnchorCell").Offset(0, 2)
        ' Dropdown order matches table row order because the list is rebuilt top to bottom from
        ' the sheet, so SelectedIndex 0 maps to the anchor row.
        RowOffset = AnchorCell.Row + cboBeamLine.SelectedIndex

        ' Get range object to define first and last row to delete
        FirstCol = AnchorCell.Column

        LastCol = FirstCol + BeamColCount - 1
        cell = BeamLines.Cells(RowOffset, FirstCol)
        cell1 = BeamLines.Cells(RowOffset, LastCol)

        'And delete the BeamLines
        BeamLines.Range(cell, cell1).Delete(Excel.XlDirection.xlUp)

        ' Now rebuild the list of elevation lines in the combobox
        AnchorCell = BeamLines.Range("AnchorCell").Offset(0, 2)

        ' Identify the first and last rows of the table
        FirstRow = AnchorCell.Row
        ' The last row is found by searching up from the bottom of the sheet in the table's first
        ' column. If that lands above FirstRow, the loop adds nothing and the dropdown stays
        ' empty.
        LastRow = BeamLines.Cells(BeamLines.Rows.Count, FirstCol).End(Excel.XlDirection.xlUp).Row

        ' Remove names from combobox
        cboBeamLine.Items.Clear()

        'set all labels to nothing
        lblInput_CrossSlope.Text = ""
        lblInput_AuxPGL_ElevDiff.Text = ""
        lblInput_AuxPGL_Offset.Text = ""
        lblInput_BeamOffset.Text = ""
        lblInput_CrossSlope.Text = ""
        lblInput_AuxPGL_Offset.Text = ""
        lblInput_AuxPGL_ElevDiff.Text = ""
        lblInput_RdwyOffset.Text = ""
        lblInput_PGLLocation.Text = ""
        lblInput_ElevType.Text = ""
        lblInput_ElevAdjust.Text = ""

        ' populate combobox
        BeamNum = AnchorCell.Column + BeamNumCols.ElevLineID - 1
        For RowOffset = FirstRow To LastRow
            CData = BeamLines.Cells(RowOffset, BeamNum).Value
            cboBeamLine.Items.Add(CData)
        Next

        'checking if there are any beamlines left or not
        If cboBeamLine.Items.Count = 0 Then
            cboBeamLine.Text = ""
        Else
            'gets the value of the cell 1 column to the right of the anchor cell
            CData = AnchorCell.Offset(0, 1).Value

            cboBeamLine.Text = CData
            'calls cboBeamLine_Changed function
            cboBeamLine_Changed(1)
        End If

        PopulateElevLinesTable()

        'setting elevation lines tabe visibility
        If cboBeamLine.Items.Count = 0 Then
            ' Output sheets are hidden once no elevation lines remain.
            Tab.ElevTables.Visible = Excel.XlSheetVisibility.xlSheetHidden
            Tab.Haunches.Visible = Excel.XlSheetVisibility.xlSheetHidden

        End If

    End Sub

    Private Sub btnDeleteSpan_Click(sender As System.Object, e As System.EventArgs) Handles btnDeleteSpan.Click
        'checks if there are any spans to delete
        If cboSpanNum.Items.Count = 0 Then Exit Sub

        Dim response As DialogResult
        Dim Msg As String
        Dim SpanNum As Integer
        Dim NumSpans As Integer
        Dim Spans As clsColID_SpanInput = New clsColID_SpanInput
        Dim AnchorCell As Excel.Range
        Dim AData As Excel.Range
        Dim ws As Excel.Worksheet
        Dim NumCols As Integer = clsColID_SpanInput.NumColumns
        Dim RowCount As Integer


        'Pops up window to ensure user wants to delete a span
        Msg = "Are you sure you want To delete this Span?"

        response = MessageBox.Show(Msg, "Sample Agency Bridge Tools", MessageBoxButtons.OKCancel)

        If response = DialogResult.Cancel Then Exit Sub

        'Finds the number of spans and deletes the current one
        SpanNum = cboSpanNum.Text
        NumSpans = cboSpanNum.Items.Count

        AnchorCell = Tab.Input_Span.Range("AnchorCell")
        AData = GetRange(AnchorCell.Offset(0, 2), NumSpans, NumCols)

        AData.Rows(SpanNum).Delete(Excel.XlDirection.xlUp)

        ' The dropdown still holds the deleted span here, so one is subtracted. With 3 spans,
        ' deleting any one leaves rows 1 to 2 renumbered.
        NumSpans = cboSpanNum.Items.Count - 1

        'Spans Tab Manipulation
        'clears the dropdown, then renumbers every remaining span in the table
        'and adds it back to the dropdown
        cboSpanNum.Items.Clear()
        For RowCount = 1 To NumSpans
            ' Renumbering keeps each span's first-column value equal to its row position, so a
            ' span number from the dropdown can be used directly as a row index, as the Edit and
            ' Delete handlers do.
            AData.Item(RowCount, 1).value = RowCount
            cboSpanNum.Items.Add(RowCount)
        Next

        'Stirrups Tab Manipulation
        'Deletes span column and updates the headers of the remaining spans
        ws = Tab.Input_Stirrups
        ' Span n's stirrup data sits in column n of this sheet. Deleting the column shifts later
        ' spans left, and the loop below rewrites the row-1 headers to match.
        ws.Columns(SpanNum).Delete()

        For RowCount = 1 To NumSpans
            ws.Cells(1, RowCount).value = "Span " & RowCount
        Next

        'Sets default span to 1 and checks if there are no spans left and sets everything to ""
        cboSpanNum.Text = "1"
        If NumSpans = 0 Then
            cboSpanNum.Text = ""
            lblBeamSize.Text = ""
            lblBeginSta.Text = ""
            lblNumDivs.Text = ""
            lblBeamSpcg.Text = ""
            lblSkew.Text = ""
            lblSpanType.Text = ""
            lblDiaphType.Text = ""
            lblSlabDepth.Text = ""
        End If

        PopulateElevLinesTable()

        'setting elevation lines tabe visibility
        If cboSpanNum.Items.Count = 0 Then
            Tab.ElevTables.Visible = Excel.XlSheetVisibility.xlSheetHidden
            Tab.Haunches.Visible = Excel.XlSheetVisibility.xlSheetHidden
        End If

    End Sub


End Class
