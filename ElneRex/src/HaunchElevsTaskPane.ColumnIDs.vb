' Drives a worksheet-backed task pane. Picking a span number turns the combo's 0-based index into
' a 1-based row, reads that row from a worksheet input table and shows its values in labels.
' Picking a beam line forwards its 1-based index. The add-section button asks for a new
' cross-section ID, rejects duplicates, adds it to the combo and copies a template cross-section
' sheet to the front of the active workbook. The nested classes map named inputs to 1-based column
' positions inside those worksheet tables, so cell lookups read as Item(row, SpanInputs.Skew)
' instead of bare numbers; one small class holds camber and deflection results.
Imports Excel = Microsoft.Office.Interop.Excel
Imports TaskPane = Microsoft.Office.Tools

Partial Public Class HaunchElevsTaskPane
    Inherits UserControl



#Region "			' ----- MEMBER CONTROLS -----"
#End Region 'MEMBER CONTROLS

    ''' <summary>
    ''' SpanNum is a 1-based row within the span input table. It is untyped, so it arrives as Object
    ''' and is used directly as the row argument of Range.Item.
    ''' </summary>
    Private Sub cboSpanNum_Changed(ByVal SpanNum)
        '   Called when the user selects or changes the span number combo
        '   box to display the data of that span on the bottom of the screen.

        Dim SpanInputs As clsColID_SpanInput, SpanInputsRange As Excel.Range
        Dim TmpBeamSize, TmpBeginSta, TmpNumDivs, TmpSkew, TmpStdStirrupExt
        Dim TmpSpanType, TmpDiaphType, TmpBeamSpcg, TmpSlabDepth
        ' The span count comes from the combo's item count, not from the sheet, so the combo must
        ' hold exactly one item per table row; the row count of the range built below depends on
        ' it.
        Dim NumSpans As Integer = cboSpanNum.Items.Count

        ' With no spans, the handler leaves before touching the sheet or turning screen updating
        ' off.
        If NumSpans = 0 Then Exit Sub

        XL.ScreenUpdating = False

        '   Fill in span input controls
        SpanInputs = New clsColID_SpanInput
        With Tab.Input_Span
            ' The table starts two columns to the right of the named cell "AnchorCell", on the
            ' same row.
            SpanInputsRange = .Range("AnchorCell").Offset(0, 2)
            ' The range is sized to NumSpans rows by 21 columns. For example, with the anchor at
            ' B5 and three spans, this gives D5:X7, and row 2, column 6 (BeginSta) resolves to
            ' cell I6.
            SpanInputsRange = SpanInputsRange.Resize(NumSpans, clsColID_SpanInput.NumColumns)
        End With

        ' Labels are blanked before the new values are read, so the previous span's text does not
        ' linger while the sheet is read.
        lblBeamSize.Text = Nothing
        lblBeginSta.Text = Nothing
        lblNumDivs.Text = Nothing
        lblSkew.Text = Nothing
        lblSpanType.Text = Nothing
        lblDiaphType.Text = Nothing

        With SpanInputsRange
            '   Get current span data from worksheet
            TmpBeamSize = .Item(SpanNum, SpanInputs.BeamType).value
            TmpBeamSize = .Item(SpanNum, SpanInputs.BeamSize).value

            TmpBeginSta = .Item(SpanNum, SpanInputs.BeginSta).value
            ' Only numeric stations are reformatted; text or empty cells pass through unchanged.
            ' The "+" is a literal, so 12345.6 becomes "123+45.60", and extra leading digits stay
            ' in front of the "+".
            If TypeOf TmpBeginSta Is Double Then TmpBeginSta = Format(TmpBeginSta, "00+00.00")

            TmpNumDivs = .Item(SpanNum, SpanInputs.NumDivs).value
            TmpSkew = .Item(SpanNum, SpanInputs.Skew).value
            TmpStdStirrupExt = .Item(SpanNum, SpanInputs.StdStirrupExt).value
            TmpSpanType = .Item(SpanNum, SpanInputs.SpanType).value
            TmpDiaphType = .Item(SpanNum, SpanInputs.DiaphType).value
            TmpBeamSpcg = .Item(SpanNum, SpanInputs.BeamSpcg).value
            TmpSlabDepth = .Item(SpanNum, SpanInputs.SlabDepth).value

            ' The skew is shown to two decimals, e.g. 15 becomes "15.00".
            TmpSkew = Format(TmpSkew, "0.00")
        End With

        lblBeamSize.Text = TmpBeamSize
        lblBeginSta.Text = TmpBeginSta
        lblNumDivs.Text = TmpNumDivs
        lblSkew.Text = TmpSkew
        lblSpanType.Text = TmpSpanType
        lblDiaphType.Text = TmpDiaphType
        ' Beam spacing is shown to four decimals, e.g. 8.5 becomes "8.5000"; slab depth uses two.
        lblBeamSpcg.Text = Format(TmpBeamSpcg, "0.0000")
        lblSlabDepth.Text = Format(TmpSlabDepth, "0.00")

        ' Called while screen updating is still off, so any sheet work it does is not redrawn step
        ' by step.
        PopulateElevLinesTable()

        ' Restores the redraw that was turned off above; every path past the empty-combo check
        ' reaches this line.
        XL.ScreenUpdating = True

    End Sub

    ''' <summary>
    ''' SelectionChangeCommitted fires only when the user commits a choice, not when code sets the
    ''' selection, so filling the combo in code does not reload span data.
    ''' </summary>
    Private Sub cboSpanNum_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles cboSpanNum.SelectionChangeCommitted
        '   Called when user selects a span number from the Span Number combo box 
        '   located at the bottom of the screen to change the display of inputs
        '   for that span.

        Dim SpanNum

        ' SelectedIndex is 0-based and table rows are 1-based: index 0 becomes span row 1.
        SpanNum = cboSpanNum.SelectedIndex + 1
        cboSpanNum_Changed(SpanNum)

    End Sub

    Private Sub cboBeamLine_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles cboBeamLine.SelectionChangeCommitted

        Dim SelectedItem

        ' The same 0-to-1-based shift as for the span combo. SelectedIndex is read late-bound from
        ' sender, so sender must be the combo box that raised the event.
        SelectedItem = sender.SelectedIndex + 1
        cboBeamLine_Changed(SelectedItem)

    End Sub


    Private Sub pnlElevLines_Paint(sender As Object, e As PaintEventArgs) Handles pnlElevLines.Paint

    End Sub

    Private Sub btnAddSection_Click(sender As Object, e As EventArgs) Handles btnAddSection.Click

        Dim msg As String, strSelCell As String = "Cross Section ID"
        Dim ValChk As Object, i As Integer, Wb As Excel.Workbook, WsAdded As Excel.Worksheet
        Dim NumWb As Integer, WsCopyFrom As Excel.Worksheet, Title As String = "Add Bridge Cross Section"

        ' InputBox returns an empty string both on Cancel and on an empty entry, and both end the
        ' handler without changes.
        ValChk = InputBox(strSelCell, Title)
        If ValChk = "" Then Return

        '   Check that the input cross section ID does not already exist
        For i = 1 To cboSectionID.Items.Count
            ' i runs from 1 to Count, so i - 1 is the 0-based item index. A match shows a message
            ' and exits before the combo or any worksheet is changed.
            If ValChk = cboSectionID.Items(i - 1) Then
                '   Action not completed
                msg = "The Cross Section ID already exists." & ControlChars.NewLine
                MessageBox.Show(msg, "Northwind Bridge Tools", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
        Next

        '   Input does not already exist.  Add to combobox and select it, which will display it's Inputs.
        cboSectionID.Items.Add(ValChk)
        ' Selecting the new item in code raises SelectedIndexChanged but not
        ' SelectionChangeCommitted, so only handlers on the former react to this line.
        cboSectionID.SelectedItem = ValChk

        ' The workbook that is active at click time receives the copied sheet.
        Wb = XL.ActiveWorkbook

        XL.ScreenUpdating = False

        NumWb = Wb.Sheets.Count

        ' The template sheet is found by the name of the sheet held in
        ' Tab.CrossSection_40ft_Sym_6Beams, looked up in the active workbook's Sheets collection.
        WsCopyFrom = Wb.Sheets(Tab.CrossSection_40ft_Sym_6Beams.Name)
        ' The template is made visible before it is copied and stays visible afterwards.
        WsCopyFrom.Visible = Excel.XlSheetVisibility.xlSheetVisible
        WsAdded = WsCopyFrom
        ' Copying before Sheets(1) makes the new sheet the first tab in the workbook; the entered
        ' ID is not written to it here.
        WsCopyFrom.Copy(before:=Wb.Sheets(1))
        ' Selecting the deck cross-section sheet afterwards moves the view away from the new copy.
        Tab.DeckCrossSection.Select()

        '   Turn screen updating back on
        XL.ScreenUpdating = True

    End Sub

#Region "Classes"
    Partial Public Class clsColID_HaunchTable
        ''' <summary>
        ''' Width of the haunch table in columns. It is shared, so it is read without an instance.
        ''' </summary>
        Private Shared _NumColumns As Integer = 14

    End Class 'clsColID_HaunchTable

    ''' <summary>
    ''' Fixed 1-based column positions of the span input table read in cboSpanNum_Changed. Each
    ''' column is an instance property, so callers create an instance to read them, while the total
    ''' width is shared.
    ''' </summary>
    Public Class clsColID_SpanInput
        ''' <summary>
        ''' Matches the 21 column fields below, and is used as the column count when the span range
        ''' is resized.
        ''' </summary>
        Private Shared _NumColumns As Integer = 21

        ''' <summary>
        ''' Column 1 of the resized range, two columns to the right of AnchorCell.
        ''' </summary>
        Private _SpanNum As Integer = 1
        Private _BeamType As Integer = 2
        Private _BeamSize As Integer = 3
        Private _BeamLth As Integer = 4
        Private _BeamHgt As Integer = 5
        Private _BeginSta As Integer = 6
        Private _NumDivs As Integer = 7
        Private _Skew As Integer = 8
        Private _StdStirrupExt As Integer = 9
        Private _SlabDepth As Integer = 10
        Private _fc As Integer = 11
        Private _MOI As Integer = 12
        Private _SpanType As Integer = 13
        Private _DiaphType As Integer = 14
        Private _BeamSpcg As Integer = 15
        Private _Haunch_LftBrg As Integer = 16
        Private _Haunch_RgtBrg As Integer = 17
        Private _BrgHgt_Left As Integer = 18
        Private _BrgHgt_Right As Integer = 19
        Private _MaxSpcg As Integer = 20
        Private _TopFlangeWidth As Integer = 21


        Public ReadOnly Property SpanNum() As Integer
            Get
                Return Me._SpanNum
            End Get
        End Property

        Public ReadOnly Property BeamType() As Integer
            Get
                Return Me._BeamType
            End Get
        End Property

        Public ReadOnly Property BeamSize() As Integer
            Get
                Return Me._BeamSize
            End Get
        End Property

        Public ReadOnly Property BeamLth() As Integer
            Get
                Return Me._BeamLth
            End Get
        End Property

        Public ReadOnly Property BeamHgt() As Integer
            Get
                Return Me._BeamHgt
            End Get
        End Property

        Public ReadOnly Property BeginSta() As Integer
            Get
                Return Me._BeginSta
            End Get
        End Property

        Public ReadOnly Property NumDivs() As Integer
            Get
                Return Me._NumDivs
            End Get
        End Property

        Public ReadOnly Property Skew() As Integer
            Get
                Return Me._Skew
            End Get
        End Property

        Public ReadOnly Property StdStirrupExt() As Integer
            Get
                Return Me._StdStirrupExt
            End Get
        End Property

        Public ReadOnly Property SlabDepth() As Integer
            Get
                Return Me._SlabDepth
            End Get
        End Property

        Public ReadOnly Property fc() As Integer
            Get
                Return Me._fc
            End Get
        End Property

        Public ReadOnly Property MOI() As Integer
            Get
                Return Me._MOI
            End Get
        End Property

        Public ReadOnly Property SpanType() As Integer
            Get
                Return Me._SpanType
            End Get
        End Property

        Public ReadOnly Property DiaphType() As Integer
            Get
                Return Me._DiaphType
            End Get
        End Property

        Public ReadOnly Property BeamSpcg() As Integer
            Get
                Return Me._BeamSpcg
            End Get
        End Property

        Public ReadOnly Property Haunch_LftBrg() As Integer
            Get
                Return Me._Haunch_LftBrg
            End Get
        End Property

        Public ReadOnly Property Haunch_RgtBrg() As Integer
            Get
                Return Me._Haunch_RgtBrg
            End Get
        End Property

        Public ReadOnly Property BrgHgt_Left() As Integer
            Get
                Return Me._BrgHgt_Left
            End Get
        End Property

        Public ReadOnly Property BrgHgt_Right() As Integer
            Get
                Return Me._BrgHgt_Right
            End Get
        End Property

        Public ReadOnly Property MaxSpcg() As Integer
            Get
                Return Me._MaxSpcg
            End Get
        End Property

        Public ReadOnly Property TopFlangeWidth() As Integer
            Get
                Return Me._TopFlangeWidth
            End Get
        End Property

        '   Shared properties
        Public Shared ReadOnly Property NumColumns() As Integer
            Get
                ' Shared, so the table width can be read before any instance exists, as the Resize
                ' call does.
                Return HaunchElevsTaskPane.clsColID_SpanInput._NumColumns
            End Get
        End Property

    End Class 'clsColID_SpanInput


    ''' <summary>
    ''' Column positions of the beam specification input table, kept in line with the worksheet
    ''' layout as its own note says.
    ''' </summary>
    Public Class clsColID_BeamSpecs

        '   Notes:  These values should match the column numbers of the corresponding input
        '   table on the Excel workbook and should not be changed.  To change the column location
        '   of inputs, change them in the worksheet and then make the corresponding change to the 
        '   values here.

        Private Shared _NumColumns As Integer = 11  ' Number of columns in input table

        ''' <summary>
        ''' Fields 1 to 10 hold the positions of the ten named beam specification columns.
        ''' </summary>
        Private _BeamType As Integer = 1
        Private _CamberAtRelease As Integer = 2
        Private _CamberAfterLosses As Integer = 3
        Private _ImmediateDefl_ConcDiaph As Integer = 4
        Private _ImmediateDefl_SteelDiaph As Integer = 5
        Private _PlasticDefl_ConcDiaph As Integer = 6
        Private _PlasticDefl_SteelDiaph As Integer = 7
        Private _MaxSpacing As Integer = 8
        Private _StdStirrupExt As Integer = 9
        Private _CompStrength_fc As Integer = 10

        '   Read only properties
        Public ReadOnly Property BeamType() As Integer
            Get
                Return Me._BeamType
            End Get
        End Property

        Public ReadOnly Property CamberAtRelease() As Integer
            Get
                Return Me._CamberAtRelease
            End Get
        End Property

        Public ReadOnly Property CamberAfterLosses() As Integer
            Get
                Return Me._CamberAfterLosses
            End Get
        End Property

        Public ReadOnly Property ImmediateDefl_ConcDiaph() As Integer
            Get
                Return Me._ImmediateDefl_ConcDiaph
            End Get
        End Property

        Public ReadOnly Property ImmediateDefl_SteelDiaph() As Integer
            Get
                Return Me._ImmediateDefl_SteelDiaph
            End Get
        End Property

        Public ReadOnly Property PlasticDefl_ConcDiaph() As Integer
            Get
                Return Me._PlasticDefl_ConcDiaph
            End Get
        End Property

        Public ReadOnly Property PlasticDefl_SteelDiaph() As Integer
            Get
                Return Me._PlasticDefl_SteelDiaph
            End Get
        End Property

        Public ReadOnly Property MaxSpacing() As Integer
            Get
                Return Me._MaxSpacing
            End Get
        End Property

        Public ReadOnly Property StdStirrupExt() As Integer
            Get
                Return Me._StdStirrupExt
            End Get
        End Property

        Public ReadOnly Property CompStrength_fc() As Integer
            Get
                Return Me._CompStrength_fc
            End Get
        End Property

        '   Shared read-only properties
        Public Shared ReadOnly Property NumColumns() As Integer
            Get
                ' Returns the shared table width of 11 columns.
                Return HaunchElevsTaskPane.clsColID_BeamSpecs._NumColumns
            End Get
        End Property

    End Class 'clsColID_BeamSpecs


    ''' <summary>
    ''' Column positions of the beam or elevation line input table; its shared width property is
    ''' named NumCols rather than NumColumns.
    ''' </summary>
    Public Class clsColID_BeamLines

        '   Notes:  These values should match the column numbers of the corresponding input
        '   table on the Excel workbook and should not be changed.  To change the column location
        '   of inputs, change them in the worksheet and then make the corresponding change to the 
        '   values here.

        Private Shared _NumCols As Integer = 11   ' Number of columns in input table
        ''' <summary>
        ''' Fields 1 to 11 give one position for each of the 11 columns counted in _NumCols.
        ''' </summary>
        Private _ElevLineNum As Integer = 1
        Private _ElevLineID As Integer = 2
        Private _BeamOffsetDist As Integer = 3
        Private _CrossSlope As Integer = 4
        Private _ElevLine As Integer = 5
        Private _PGL_Location As Integer = 6
        Private _AuxPGL_Offset As Integer = 7
        Private _AuxPGL_ElevDiff As Integer = 8
        Private _PGL_Offset As Integer = 9
        Private _ElevAdjust As Integer = 10
        Private _HasAuxPGL As Integer = 11

        '   Read only properties
        Public ReadOnly Property ElevLineNum() As Integer
            Get
                Return Me._ElevLineNum   ' 1 is the first column
            End Get
        End Property

        Public ReadOnly Property ElevLineID() As Integer
            Get
                Return Me._ElevLineID
            End Get
        End Property

        Public ReadOnly Property BeamOffsetDist() As Integer
            Get
                Return Me._BeamOffsetDist
            End Get
        End Property

        Public ReadOnly Property CrossSlope() As Integer
            Get
                Return Me._CrossSlope
            End Get
        End Property

        Public ReadOnly Property ElevLine() As Integer
            Get
                Return Me._ElevLine
            End Get
        End Property

        Public ReadOnly Property PGL_Location() As Integer
            Get
                Return Me._PGL_Location
            End Get
        End Property

        Public ReadOnly Property AuxPGL_Offset() As Integer
            Get
                Return Me._AuxPGL_Offset
            End Get
        End Property

        Public ReadOnly Property AuxPGL_ElevDiff() As Integer
            Get
                Return Me._AuxPGL_ElevDiff
            End Get
        End Property

        Public ReadOnly Property PGL_Offset() As Integer
            Get
                Return Me._PGL_Offset
            End Get
        End Property

        Public ReadOnly Property ElevAdjust() As Integer
            Get
                Return Me._ElevAdjust
            End Get
        End Property

        Public ReadOnly Property HasAuxPGL() As Integer
            Get
                Return Me._HasAuxPGL
            End Get
        End Property

        '   Shared properties
        Public Shared ReadOnly Property NumCols() As Integer
            Get
                ' Returns the shared width of 11 columns.
                Return HaunchElevsTaskPane.clsColID_BeamLines._NumCols
            End Get
        End Property

    End Class 'clsColID_BeamLines

    ''' <summary>
    ''' Holds four Double results for the camber and loss calculations. It has no logic, and every
    ''' value starts at 0 until it is set.
    ''' </summary>
    Public Class clsCamberLossResults
        '--------------------------------------------------------------------------------------
        '   Automatically created default property procedures for Number data type.
        Private mImmediateDefl As Double
        Public Property ImmediateDefl() As Double
            Get
                ' Assigning to the property name inside Get sets the value it returns, just as
                ' Return would.
                ImmediateDefl = mImmediateDefl
            End Get
            Set(ByVal value As Double)
                mImmediateDefl = value
            End Set
        End Property

        Private mPlasticDefl As Double
        Public Property PlasticDefl() As Double
            Get
                PlasticDefl = mPlasticDefl
            End Get
            Set(ByVal value As Double)
                mPlasticDefl = value
            End Set
        End Property


        Private mwDL As Double
        Public Property wDL() As Double
            Get
                wDL = mwDL
            End Get
            Set(ByVal value As Double)
                mwDL = value
            End Set
        End Property


        Private mCamberAfterLosses As Double
        Public Property CamberAfterLosses() As Double
            Get
                CamberAfterLosses = mCamberAfterLosses
            End Get
            Set(ByVal value As Double)
                mCamberAfterLosses = value
            End Set
        End Property


    End Class


#End Region 'Classes

End Class
