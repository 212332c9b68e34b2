Partial Class HaunchElevsTaskPane
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.btnDeleteSpan = New System.Windows.Forms.Button()
        Me.btnEditSpan = New System.Windows.Forms.Button()
        Me.btnAddSpan = New System.Windows.Forms.Button()
        Me.lblTitle_BeamType = New System.Windows.Forms.Label()
        Me.lblSpanNum = New System.Windows.Forms.Label()
        Me.cboSpanNum = New System.Windows.Forms.ComboBox()
        Me.lblPrmpt_SlabDepth = New System.Windows.Forms.Label()
        Me.lblPrmpt_SpanType = New System.Windows.Forms.Label()
        Me.lblPrmpt_DiaphType = New System.Windows.Forms.Label()
        Me.lblPrmpt_Skew = New System.Windows.Forms.Label()
        Me.lblPrmpt_BeamSpcg = New System.Windows.Forms.Label()
        Me.lblPrmpt_NumDivs = New System.Windows.Forms.Label()
        Me.lblPrmpt_BeginSta = New System.Windows.Forms.Label()
        Me.lblPrmpt_BeamSize = New System.Windows.Forms.Label()
        Me.lblSlabDepth = New System.Windows.Forms.Label()
        Me.lblDiaphType = New System.Windows.Forms.Label()
        Me.lblSpanType = New System.Windows.Forms.Label()
        Me.lblSkew = New System.Windows.Forms.Label()
        Me.lblBeamSpcg = New System.Windows.Forms.Label()
        Me.lblNumDivs = New System.Windows.Forms.Label()
        Me.lblBeginSta = New System.Windows.Forms.Label()
        Me.lblBeamSize = New System.Windows.Forms.Label()
        Me.pnlHaunchControls = New System.Windows.Forms.Panel()
        Me.grpResutlOpts = New System.Windows.Forms.GroupBox()
        Me.cboClearanceCriteria = New System.Windows.Forms.ComboBox()
        Me.lblNumDecimals = New System.Windows.Forms.Label()
        Me.lblClearanceCriteria = New System.Windows.Forms.Label()
        Me.cboNumDecimals = New System.Windows.Forms.ComboBox()
        Me.grpUpdateResults = New System.Windows.Forms.GroupBox()
        Me.lblSpanNum_HaunchTab = New System.Windows.Forms.Label()
        Me.lblBeamLine_HaunchTab = New System.Windows.Forms.Label()
        Me.cboBeamLine_HaunchTab = New System.Windows.Forms.ComboBox()
        Me.cboSpanNum_HaunchTab = New System.Windows.Forms.ComboBox()
        Me.lblHaunchElevs = New System.Windows.Forms.Label()
        Me.pnlElevLines = New System.Windows.Forms.Panel()
        Me.lblElevLine = New System.Windows.Forms.Label()
        Me.lblPGL = New System.Windows.Forms.Label()
        Me.pnlPGL = New System.Windows.Forms.Panel()
        Me.lblRdwyOffset = New System.Windows.Forms.Label()
        Me.lblAuxPGL_ElevDiff = New System.Windows.Forms.Label()
        Me.lblInput_RdwyOffset = New System.Windows.Forms.Label()
        Me.lblInput_AuxPGL_ElevDiff = New System.Windows.Forms.Label()
        Me.lblAuxPGL_Offset = New System.Windows.Forms.Label()
        Me.lblPGLLocation = New System.Windows.Forms.Label()
        Me.lblInput_AuxPGL_Offset = New System.Windows.Forms.Label()
        Me.lblInput_PGLLocation = New System.Windows.Forms.Label()
        Me.cboBeamLine = New System.Windows.Forms.ComboBox()
        Me.lblBeamLineID = New System.Windows.Forms.Label()
        Me.btnDeleteBeamLine = New System.Windows.Forms.Button()
        Me.btnEditBeamLine = New System.Windows.Forms.Button()
        Me.btnAddBeamLine = New System.Windows.Forms.Button()
        Me.pnlElevLine = New System.Windows.Forms.Panel()
        Me.lblInput_ElevAdjust = New System.Windows.Forms.Label()
        Me.lblElevAdjust = New System.Windows.Forms.Label()
        Me.lblElevType = New System.Windows.Forms.Label()
        Me.lblInput_BeamOffset = New System.Windows.Forms.Label()
        Me.lblBeamOffset = New System.Windows.Forms.Label()
        Me.lblInput_ElevType = New System.Windows.Forms.Label()
        Me.lblInput_CrossSlope = New System.Windows.Forms.Label()
        Me.lblCrossSlope = New System.Windows.Forms.Label()
        Me.lblBeamLines = New System.Windows.Forms.Label()
        Me.tabSpansAndBeams = New System.Windows.Forms.TabControl()
        Me.tbpgSpansAndBeams = New System.Windows.Forms.TabPage()
        Me.tbpgCrossSections = New System.Windows.Forms.TabPage()
        Me.btnRenameSection = New System.Windows.Forms.Button()
        Me.btnCopySection = New System.Windows.Forms.Button()
        Me.btnDeleteSection = New System.Windows.Forms.Button()
        Me.btnAddSection = New System.Windows.Forms.Button()
        Me.cboSectionID = New System.Windows.Forms.ComboBox()
        Me.lblDeckCrossSection = New System.Windows.Forms.Label()
        Me.lblSectionID = New System.Windows.Forms.Label()
        Me.pnlHaunchControls.SuspendLayout()
        Me.grpResutlOpts.SuspendLayout()
        Me.grpUpdateResults.SuspendLayout()
        Me.pnlElevLines.SuspendLayout()
        Me.pnlPGL.SuspendLayout()
        Me.pnlElevLine.SuspendLayout()
        Me.tabSpansAndBeams.SuspendLayout()
        Me.tbpgSpansAndBeams.SuspendLayout()
        Me.tbpgCrossSections.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnDeleteSpan
        '
        Me.btnDeleteSpan.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDeleteSpan.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDeleteSpan.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnDeleteSpan.Location = New System.Drawing.Point(224, 77)
        Me.btnDeleteSpan.Name = "btnDeleteSpan"
        Me.btnDeleteSpan.Size = New System.Drawing.Size(67, 24)
        Me.btnDeleteSpan.TabIndex = 21
        Me.btnDeleteSpan.Text = "Delete"
        Me.btnDeleteSpan.UseVisualStyleBackColor = True
        '
        'btnEditSpan
        '
        Me.btnEditSpan.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnEditSpan.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEditSpan.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnEditSpan.Location = New System.Drawing.Point(155, 77)
        Me.btnEditSpan.Name = "btnEditSpan"
        Me.btnEditSpan.Size = New System.Drawing.Size(67, 24)
        Me.btnEditSpan.TabIndex = 20
        Me.btnEditSpan.Text = "Edit"
        Me.btnEditSpan.UseVisualStyleBackColor = True
        '
        'btnAddSpan
        '
        Me.btnAddSpan.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAddSpan.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddSpan.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnAddSpan.Location = New System.Drawing.Point(86, 77)
        Me.btnAddSpan.Name = "btnAddSpan"
        Me.btnAddSpan.Size = New System.Drawing.Size(67, 24)
        Me.btnAddSpan.TabIndex = 19
        Me.btnAddSpan.Text = "Add"
        Me.btnAddSpan.UseVisualStyleBackColor = True
        '
        'lblTitle_BeamType
        '
        Me.lblTitle_BeamType.AutoSize = True
        Me.lblTitle_BeamType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle_BeamType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle_BeamType.Location = New System.Drawing.Point(124, 14)
        Me.lblTitle_BeamType.Name = "lblTitle_BeamType"
        Me.lblTitle_BeamType.Size = New System.Drawing.Size(114, 13)
        Me.lblTitle_BeamType.TabIndex = 18
        Me.lblTitle_BeamType.Text = "Span && Beam Type"
        '
        'lblSpanNum
        '
        Me.lblSpanNum.AutoSize = True
        Me.lblSpanNum.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSpanNum.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSpanNum.Location = New System.Drawing.Point(119, 45)
        Me.lblSpanNum.Name = "lblSpanNum"
        Me.lblSpanNum.Size = New System.Drawing.Size(60, 13)
        Me.lblSpanNum.TabIndex = 17
        Me.lblSpanNum.Text = "Span Num."
        '
        'cboSpanNum
        '
        Me.cboSpanNum.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSpanNum.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboSpanNum.FormattingEnabled = True
        Me.cboSpanNum.Location = New System.Drawing.Point(187, 41)
        Me.cboSpanNum.Name = "cboSpanNum"
        Me.cboSpanNum.Size = New System.Drawing.Size(62, 21)
        Me.cboSpanNum.TabIndex = 16
        '
        'lblPrmpt_SlabDepth
        '
        Me.lblPrmpt_SlabDepth.AutoSize = True
        Me.lblPrmpt_SlabDepth.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrmpt_SlabDepth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrmpt_SlabDepth.Location = New System.Drawing.Point(198, 230)
        Me.lblPrmpt_SlabDepth.Name = "lblPrmpt_SlabDepth"
        Me.lblPrmpt_SlabDepth.Size = New System.Drawing.Size(80, 13)
        Me.lblPrmpt_SlabDepth.TabIndex = 15
        Me.lblPrmpt_SlabDepth.Text = "Slab Depth (in.)"
        '
        'lblPrmpt_SpanType
        '
        Me.lblPrmpt_SpanType.AutoSize = True
        Me.lblPrmpt_SpanType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrmpt_SpanType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrmpt_SpanType.Location = New System.Drawing.Point(219, 164)
        Me.lblPrmpt_SpanType.Name = "lblPrmpt_SpanType"
        Me.lblPrmpt_SpanType.Size = New System.Drawing.Size(59, 13)
        Me.lblPrmpt_SpanType.TabIndex = 14
        Me.lblPrmpt_SpanType.Text = "Span Type"
        '
        'lblPrmpt_DiaphType
        '
        Me.lblPrmpt_DiaphType.AutoSize = True
        Me.lblPrmpt_DiaphType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrmpt_DiaphType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrmpt_DiaphType.Location = New System.Drawing.Point(213, 196)
        Me.lblPrmpt_DiaphType.Name = "lblPrmpt_DiaphType"
        Me.lblPrmpt_DiaphType.Size = New System.Drawing.Size(65, 13)
        Me.lblPrmpt_DiaphType.TabIndex = 13
        Me.lblPrmpt_DiaphType.Text = "Diaph. Type"
        '
        'lblPrmpt_Skew
        '
        Me.lblPrmpt_Skew.AutoSize = True
        Me.lblPrmpt_Skew.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrmpt_Skew.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrmpt_Skew.Location = New System.Drawing.Point(214, 129)
        Me.lblPrmpt_Skew.Name = "lblPrmpt_Skew"
        Me.lblPrmpt_Skew.Size = New System.Drawing.Size(64, 13)
        Me.lblPrmpt_Skew.TabIndex = 12
        Me.lblPrmpt_Skew.Text = "Skew (deg.)"
        '
        'lblPrmpt_BeamSpcg
        '
        Me.lblPrmpt_BeamSpcg.AutoSize = True
        Me.lblPrmpt_BeamSpcg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrmpt_BeamSpcg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrmpt_BeamSpcg.Location = New System.Drawing.Point(17, 230)
        Me.lblPrmpt_BeamSpcg.Name = "lblPrmpt_BeamSpcg"
        Me.lblPrmpt_BeamSpcg.Size = New System.Drawing.Size(80, 13)
        Me.lblPrmpt_BeamSpcg.TabIndex = 11
        Me.lblPrmpt_BeamSpcg.Text = "Beam Spcg. (ft)"
        '
        'lblPrmpt_NumDivs
        '
        Me.lblPrmpt_NumDivs.AutoSize = True
        Me.lblPrmpt_NumDivs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrmpt_NumDivs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrmpt_NumDivs.Location = New System.Drawing.Point(38, 196)
        Me.lblPrmpt_NumDivs.Name = "lblPrmpt_NumDivs"
        Me.lblPrmpt_NumDivs.Size = New System.Drawing.Size(59, 13)
        Me.lblPrmpt_NumDivs.TabIndex = 10
        Me.lblPrmpt_NumDivs.Text = "Num. Divs."
        '
        'lblPrmpt_BeginSta
        '
        Me.lblPrmpt_BeginSta.AutoSize = True
        Me.lblPrmpt_BeginSta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrmpt_BeginSta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrmpt_BeginSta.Location = New System.Drawing.Point(12, 161)
        Me.lblPrmpt_BeginSta.Name = "lblPrmpt_BeginSta"
        Me.lblPrmpt_BeginSta.Size = New System.Drawing.Size(85, 13)
        Me.lblPrmpt_BeginSta.TabIndex = 9
        Me.lblPrmpt_BeginSta.Text = "CL Left Brg. Sta."
        '
        'lblPrmpt_BeamSize
        '
        Me.lblPrmpt_BeamSize.AutoSize = True
        Me.lblPrmpt_BeamSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrmpt_BeamSize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrmpt_BeamSize.Location = New System.Drawing.Point(40, 129)
        Me.lblPrmpt_BeamSize.Name = "lblPrmpt_BeamSize"
        Me.lblPrmpt_BeamSize.Size = New System.Drawing.Size(57, 13)
        Me.lblPrmpt_BeamSize.TabIndex = 8
        Me.lblPrmpt_BeamSize.Text = "Beam Size"
        '
        'lblSlabDepth
        '
        Me.lblSlabDepth.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSlabDepth.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSlabDepth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSlabDepth.Location = New System.Drawing.Point(284, 222)
        Me.lblSlabDepth.Name = "lblSlabDepth"
        Me.lblSlabDepth.Size = New System.Drawing.Size(80, 25)
        Me.lblSlabDepth.TabIndex = 7
        Me.lblSlabDepth.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDiaphType
        '
        Me.lblDiaphType.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDiaphType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDiaphType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDiaphType.Location = New System.Drawing.Point(284, 188)
        Me.lblDiaphType.Name = "lblDiaphType"
        Me.lblDiaphType.Size = New System.Drawing.Size(80, 25)
        Me.lblDiaphType.TabIndex = 6
        Me.lblDiaphType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSpanType
        '
        Me.lblSpanType.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSpanType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSpanType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSpanType.Location = New System.Drawing.Point(284, 154)
        Me.lblSpanType.Name = "lblSpanType"
        Me.lblSpanType.Size = New System.Drawing.Size(80, 25)
        Me.lblSpanType.TabIndex = 5
        Me.lblSpanType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSkew
        '
        Me.lblSkew.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSkew.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSkew.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSkew.Location = New System.Drawing.Point(284, 120)
        Me.lblSkew.Name = "lblSkew"
        Me.lblSkew.Size = New System.Drawing.Size(80, 25)
        Me.lblSkew.TabIndex = 4
        Me.lblSkew.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblBeamSpcg
        '
        Me.lblBeamSpcg.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblBeamSpcg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBeamSpcg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBeamSpcg.Location = New System.Drawing.Point(101, 223)
        Me.lblBeamSpcg.Name = "lblBeamSpcg"
        Me.lblBeamSpcg.Size = New System.Drawing.Size(80, 25)
        Me.lblBeamSpcg.TabIndex = 3
        Me.lblBeamSpcg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblNumDivs
        '
        Me.lblNumDivs.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNumDivs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumDivs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNumDivs.Location = New System.Drawing.Point(101, 189)
        Me.lblNumDivs.Name = "lblNumDivs"
        Me.lblNumDivs.Size = New System.Drawing.Size(80, 25)
        Me.lblNumDivs.TabIndex = 2
        Me.lblNumDivs.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblBeginSta
        '
        Me.lblBeginSta.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblBeginSta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBeginSta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBeginSta.Location = New System.Drawing.Point(101, 155)
        Me.lblBeginSta.Name = "lblBeginSta"
        Me.lblBeginSta.Size = New System.Drawing.Size(80, 25)
        Me.lblBeginSta.TabIndex = 1
        Me.lblBeginSta.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblBeamSize
        '
        Me.lblBeamSize.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblBeamSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBeamSize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBeamSize.Location = New System.Drawing.Point(101, 121)
        Me.lblBeamSize.Name = "lblBeamSize"
        Me.lblBeamSize.Size = New System.Drawing.Size(80, 25)
        Me.lblBeamSize.TabIndex = 0
        Me.lblBeamSize.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlHaunchControls
        '
        Me.pnlHaunchControls.BackColor = System.Drawing.Color.FromArgb(CType(CType(207, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(205, Byte), Integer))
        Me.pnlHaunchControls.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlHaunchControls.Controls.Add(Me.grpResutlOpts)
        Me.pnlHaunchControls.Controls.Add(Me.grpUpdateResults)
        Me.pnlHaunchControls.Controls.Add(Me.lblHaunchElevs)
        Me.pnlHaunchControls.ForeColor = System.Drawing.Color.Black
        Me.pnlHaunchControls.Location = New System.Drawing.Point(8, 759)
        Me.pnlHaunchControls.Name = "pnlHaunchControls"
        Me.pnlHaunchControls.Size = New System.Drawing.Size(280, 299)
        Me.pnlHaunchControls.TabIndex = 2
        Me.pnlHaunchControls.Visible = False
        '
        'grpResutlOpts
        '
        Me.grpResutlOpts.Controls.Add(Me.cboClearanceCriteria)
        Me.grpResutlOpts.Controls.Add(Me.lblNumDecimals)
        Me.grpResutlOpts.Controls.Add(Me.lblClearanceCriteria)
        Me.grpResutlOpts.Controls.Add(Me.cboNumDecimals)
        Me.grpResutlOpts.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpResutlOpts.Location = New System.Drawing.Point(15, 180)
        Me.grpResutlOpts.Name = "grpResutlOpts"
        Me.grpResutlOpts.Size = New System.Drawing.Size(248, 94)
        Me.grpResutlOpts.TabIndex = 36
        Me.grpResutlOpts.TabStop = False
        Me.grpResutlOpts.Text = "Result Options"
        '
        'cboClearanceCriteria
        '
        Me.cboClearanceCriteria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboClearanceCriteria.FormattingEnabled = True
        Me.cboClearanceCriteria.Items.AddRange(New Object() {"Design", "Field"})
        Me.cboClearanceCriteria.Location = New System.Drawing.Point(120, 22)
        Me.cboClearanceCriteria.Name = "cboClearanceCriteria"
        Me.cboClearanceCriteria.Size = New System.Drawing.Size(100, 21)
        Me.cboClearanceCriteria.TabIndex = 38
        Me.cboClearanceCriteria.Text = "Design"
        '
        'lblNumDecimals
        '
        Me.lblNumDecimals.AutoSize = True
        Me.lblNumDecimals.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumDecimals.Location = New System.Drawing.Point(7, 60)
        Me.lblNumDecimals.Name = "lblNumDecimals"
        Me.lblNumDecimals.Size = New System.Drawing.Size(102, 13)
        Me.lblNumDecimals.TabIndex = 31
        Me.lblNumDecimals.Text = "Number of Decimals"
        '
        'lblClearanceCriteria
        '
        Me.lblClearanceCriteria.AutoSize = True
        Me.lblClearanceCriteria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClearanceCriteria.Location = New System.Drawing.Point(19, 27)
        Me.lblClearanceCriteria.Name = "lblClearanceCriteria"
        Me.lblClearanceCriteria.Size = New System.Drawing.Size(90, 13)
        Me.lblClearanceCriteria.TabIndex = 39
        Me.lblClearanceCriteria.Text = "Clearance Criteria"
        '
        'cboNumDecimals
        '
        Me.cboNumDecimals.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboNumDecimals.FormattingEnabled = True
        Me.cboNumDecimals.Items.AddRange(New Object() {"1", "2", "3", "4"})
        Me.cboNumDecimals.Location = New System.Drawing.Point(119, 54)
        Me.cboNumDecimals.Name = "cboNumDecimals"
        Me.cboNumDecimals.Size = New System.Drawing.Size(100, 21)
        Me.cboNumDecimals.TabIndex = 1
        Me.cboNumDecimals.Text = "3"
        '
        'grpUpdateResults
        '
        Me.grpUpdateResults.Controls.Add(Me.lblSpanNum_HaunchTab)
        Me.grpUpdateResults.Controls.Add(Me.lblBeamLine_HaunchTab)
        Me.grpUpdateResults.Controls.Add(Me.cboBeamLine_HaunchTab)
        Me.grpUpdateResults.Controls.Add(Me.cboSpanNum_HaunchTab)
        Me.grpUpdateResults.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.grpUpdateResults.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpUpdateResults.Location = New System.Drawing.Point(15, 64)
        Me.grpUpdateResults.Name = "grpUpdateResults"
        Me.grpUpdateResults.Size = New System.Drawing.Size(248, 98)
        Me.grpUpdateResults.TabIndex = 35
        Me.grpUpdateResults.TabStop = False
        Me.grpUpdateResults.Text = "Span && Beam Line"
        '
        'lblSpanNum_HaunchTab
        '
        Me.lblSpanNum_HaunchTab.AutoSize = True
        Me.lblSpanNum_HaunchTab.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSpanNum_HaunchTab.Location = New System.Drawing.Point(39, 36)
        Me.lblSpanNum_HaunchTab.Name = "lblSpanNum_HaunchTab"
        Me.lblSpanNum_HaunchTab.Size = New System.Drawing.Size(72, 13)
        Me.lblSpanNum_HaunchTab.TabIndex = 37
        Me.lblSpanNum_HaunchTab.Text = "Span Number"
        '
        'lblBeamLine_HaunchTab
        '
        Me.lblBeamLine_HaunchTab.AutoSize = True
        Me.lblBeamLine_HaunchTab.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBeamLine_HaunchTab.Location = New System.Drawing.Point(54, 65)
        Me.lblBeamLine_HaunchTab.Name = "lblBeamLine_HaunchTab"
        Me.lblBeamLine_HaunchTab.Size = New System.Drawing.Size(57, 13)
        Me.lblBeamLine_HaunchTab.TabIndex = 36
        Me.lblBeamLine_HaunchTab.Text = "Beam Line"
        '
        'cboBeamLine_HaunchTab
        '
        Me.cboBeamLine_HaunchTab.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboBeamLine_HaunchTab.FormattingEnabled = True
        Me.cboBeamLine_HaunchTab.Location = New System.Drawing.Point(120, 58)
        Me.cboBeamLine_HaunchTab.Name = "cboBeamLine_HaunchTab"
        Me.cboBeamLine_HaunchTab.Size = New System.Drawing.Size(100, 21)
        Me.cboBeamLine_HaunchTab.TabIndex = 35
        '
        'cboSpanNum_HaunchTab
        '
        Me.cboSpanNum_HaunchTab.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSpanNum_HaunchTab.FormattingEnabled = True
        Me.cboSpanNum_HaunchTab.Location = New System.Drawing.Point(120, 30)
        Me.cboSpanNum_HaunchTab.Name = "cboSpanNum_HaunchTab"
        Me.cboSpanNum_HaunchTab.Size = New System.Drawing.Size(100, 21)
        Me.cboSpanNum_HaunchTab.TabIndex = 34
        '
        'lblHaunchElevs
        '
        Me.lblHaunchElevs.AutoSize = True
        Me.lblHaunchElevs.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHaunchElevs.Location = New System.Drawing.Point(30, 19)
        Me.lblHaunchElevs.Name = "lblHaunchElevs"
        Me.lblHaunchElevs.Size = New System.Drawing.Size(218, 16)
        Me.lblHaunchElevs.TabIndex = 34
        Me.lblHaunchElevs.Text = "Beam Line Haunch Elevations "
        '
        'pnlElevLines
        '
        Me.pnlElevLines.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlElevLines.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlElevLines.Controls.Add(Me.lblElevLine)
        Me.pnlElevLines.Controls.Add(Me.lblPGL)
        Me.pnlElevLines.Controls.Add(Me.pnlPGL)
        Me.pnlElevLines.Controls.Add(Me.cboBeamLine)
        Me.pnlElevLines.Controls.Add(Me.lblBeamLineID)
        Me.pnlElevLines.Controls.Add(Me.btnDeleteBeamLine)
        Me.pnlElevLines.Controls.Add(Me.btnEditBeamLine)
        Me.pnlElevLines.Controls.Add(Me.btnAddBeamLine)
        Me.pnlElevLines.Controls.Add(Me.pnlElevLine)
        Me.pnlElevLines.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlElevLines.ForeColor = System.Drawing.Color.Black
        Me.pnlElevLines.Location = New System.Drawing.Point(14, 128)
        Me.pnlElevLines.Name = "pnlElevLines"
        Me.pnlElevLines.Size = New System.Drawing.Size(347, 449)
        Me.pnlElevLines.TabIndex = 3
        '
        'lblElevLine
        '
        Me.lblElevLine.AutoSize = True
        Me.lblElevLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblElevLine.Location = New System.Drawing.Point(32, 89)
        Me.lblElevLine.Name = "lblElevLine"
        Me.lblElevLine.Size = New System.Drawing.Size(66, 13)
        Me.lblElevLine.TabIndex = 38
        Me.lblElevLine.Text = "Beam Line"
        '
        'lblPGL
        '
        Me.lblPGL.AutoSize = True
        Me.lblPGL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPGL.Location = New System.Drawing.Point(32, 267)
        Me.lblPGL.Name = "lblPGL"
        Me.lblPGL.Size = New System.Drawing.Size(31, 13)
        Me.lblPGL.TabIndex = 36
        Me.lblPGL.Text = "PGL"
        '
        'pnlPGL
        '
        Me.pnlPGL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlPGL.Controls.Add(Me.lblRdwyOffset)
        Me.pnlPGL.Controls.Add(Me.lblAuxPGL_ElevDiff)
        Me.pnlPGL.Controls.Add(Me.lblInput_RdwyOffset)
        Me.pnlPGL.Controls.Add(Me.lblInput_AuxPGL_ElevDiff)
        Me.pnlPGL.Controls.Add(Me.lblAuxPGL_Offset)
        Me.pnlPGL.Controls.Add(Me.lblPGLLocation)
        Me.pnlPGL.Controls.Add(Me.lblInput_AuxPGL_Offset)
        Me.pnlPGL.Controls.Add(Me.lblInput_PGLLocation)
        Me.pnlPGL.Location = New System.Drawing.Point(17, 272)
        Me.pnlPGL.Name = "pnlPGL"
        Me.pnlPGL.Size = New System.Drawing.Size(310, 158)
        Me.pnlPGL.TabIndex = 35
        '
        'lblRdwyOffset
        '
        Me.lblRdwyOffset.Location = New System.Drawing.Point(17, 56)
        Me.lblRdwyOffset.Name = "lblRdwyOffset"
        Me.lblRdwyOffset.Size = New System.Drawing.Size(163, 13)
        Me.lblRdwyOffset.TabIndex = 38
        Me.lblRdwyOffset.Text = "CL Rdwy. to PGL  (ft)"
        Me.lblRdwyOffset.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAuxPGL_ElevDiff
        '
        Me.lblAuxPGL_ElevDiff.Enabled = False
        Me.lblAuxPGL_ElevDiff.Location = New System.Drawing.Point(39, 121)
        Me.lblAuxPGL_ElevDiff.Name = "lblAuxPGL_ElevDiff"
        Me.lblAuxPGL_ElevDiff.Size = New System.Drawing.Size(141, 14)
        Me.lblAuxPGL_ElevDiff.TabIndex = 36
        Me.lblAuxPGL_ElevDiff.Text = "Auxiliary PGL Elev. Diff. (ft)"
        Me.lblAuxPGL_ElevDiff.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblInput_RdwyOffset
        '
        Me.lblInput_RdwyOffset.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInput_RdwyOffset.Location = New System.Drawing.Point(193, 47)
        Me.lblInput_RdwyOffset.Name = "lblInput_RdwyOffset"
        Me.lblInput_RdwyOffset.Size = New System.Drawing.Size(100, 25)
        Me.lblInput_RdwyOffset.TabIndex = 37
        Me.lblInput_RdwyOffset.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblInput_AuxPGL_ElevDiff
        '
        Me.lblInput_AuxPGL_ElevDiff.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInput_AuxPGL_ElevDiff.Enabled = False
        Me.lblInput_AuxPGL_ElevDiff.Location = New System.Drawing.Point(193, 117)
        Me.lblInput_AuxPGL_ElevDiff.Name = "lblInput_AuxPGL_ElevDiff"
        Me.lblInput_AuxPGL_ElevDiff.Size = New System.Drawing.Size(100, 25)
        Me.lblInput_AuxPGL_ElevDiff.TabIndex = 35
        Me.lblInput_AuxPGL_ElevDiff.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAuxPGL_Offset
        '
        Me.lblAuxPGL_Offset.Enabled = False
        Me.lblAuxPGL_Offset.Location = New System.Drawing.Point(6, 88)
        Me.lblAuxPGL_Offset.Name = "lblAuxPGL_Offset"
        Me.lblAuxPGL_Offset.Size = New System.Drawing.Size(174, 17)
        Me.lblAuxPGL_Offset.TabIndex = 34
        Me.lblAuxPGL_Offset.Text = "Auxiliary PGL to PGL  (ft)"
        Me.lblAuxPGL_Offset.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPGLLocation
        '
        Me.lblPGLLocation.Location = New System.Drawing.Point(57, 19)
        Me.lblPGLLocation.Name = "lblPGLLocation"
        Me.lblPGLLocation.Size = New System.Drawing.Size(123, 18)
        Me.lblPGLLocation.TabIndex = 32
        Me.lblPGLLocation.Text = "PGL Location"
        Me.lblPGLLocation.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblInput_AuxPGL_Offset
        '
        Me.lblInput_AuxPGL_Offset.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInput_AuxPGL_Offset.Enabled = False
        Me.lblInput_AuxPGL_Offset.Location = New System.Drawing.Point(193, 82)
        Me.lblInput_AuxPGL_Offset.Name = "lblInput_AuxPGL_Offset"
        Me.lblInput_AuxPGL_Offset.Size = New System.Drawing.Size(100, 25)
        Me.lblInput_AuxPGL_Offset.TabIndex = 33
        Me.lblInput_AuxPGL_Offset.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblInput_PGLLocation
        '
        Me.lblInput_PGLLocation.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInput_PGLLocation.Location = New System.Drawing.Point(193, 12)
        Me.lblInput_PGLLocation.Name = "lblInput_PGLLocation"
        Me.lblInput_PGLLocation.Size = New System.Drawing.Size(100, 25)
        Me.lblInput_PGLLocation.TabIndex = 31
        Me.lblInput_PGLLocation.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboBeamLine
        '
        Me.cboBeamLine.FormattingEnabled = True
        Me.cboBeamLine.Location = New System.Drawing.Point(124, 18)
        Me.cboBeamLine.Name = "cboBeamLine"
        Me.cboBeamLine.Size = New System.Drawing.Size(171, 21)
        Me.cboBeamLine.TabIndex = 34
        '
        'lblBeamLineID
        '
        Me.lblBeamLineID.AutoSize = True
        Me.lblBeamLineID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBeamLineID.Location = New System.Drawing.Point(49, 23)
        Me.lblBeamLineID.Name = "lblBeamLineID"
        Me.lblBeamLineID.Size = New System.Drawing.Size(71, 13)
        Me.lblBeamLineID.TabIndex = 29
        Me.lblBeamLineID.Text = "Beam Line ID"
        '
        'btnDeleteBeamLine
        '
        Me.btnDeleteBeamLine.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDeleteBeamLine.Location = New System.Drawing.Point(208, 49)
        Me.btnDeleteBeamLine.Name = "btnDeleteBeamLine"
        Me.btnDeleteBeamLine.Size = New System.Drawing.Size(67, 24)
        Me.btnDeleteBeamLine.TabIndex = 24
        Me.btnDeleteBeamLine.Text = "Delete"
        Me.btnDeleteBeamLine.UseVisualStyleBackColor = True
        '
        'btnEditBeamLine
        '
        Me.btnEditBeamLine.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnEditBeamLine.Location = New System.Drawing.Point(139, 49)
        Me.btnEditBeamLine.Name = "btnEditBeamLine"
        Me.btnEditBeamLine.Size = New System.Drawing.Size(67, 24)
        Me.btnEditBeamLine.TabIndex = 23
        Me.btnEditBeamLine.Text = "Edit"
        Me.btnEditBeamLine.UseVisualStyleBackColor = True
        '
        'btnAddBeamLine
        '
        Me.btnAddBeamLine.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAddBeamLine.Location = New System.Drawing.Point(70, 49)
        Me.btnAddBeamLine.Name = "btnAddBeamLine"
        Me.btnAddBeamLine.Size = New System.Drawing.Size(67, 24)
        Me.btnAddBeamLine.TabIndex = 22
        Me.btnAddBeamLine.Text = "Add"
        Me.btnAddBeamLine.UseVisualStyleBackColor = True
        '
        'pnlElevLine
        '
        Me.pnlElevLine.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlElevLine.Controls.Add(Me.lblInput_ElevAdjust)
        Me.pnlElevLine.Controls.Add(Me.lblElevAdjust)
        Me.pnlElevLine.Controls.Add(Me.lblElevType)
        Me.pnlElevLine.Controls.Add(Me.lblInput_BeamOffset)
        Me.pnlElevLine.Controls.Add(Me.lblBeamOffset)
        Me.pnlElevLine.Controls.Add(Me.lblInput_ElevType)
        Me.pnlElevLine.Controls.Add(Me.lblInput_CrossSlope)
        Me.pnlElevLine.Controls.Add(Me.lblCrossSlope)
        Me.pnlElevLine.Location = New System.Drawing.Point(17, 95)
        Me.pnlElevLine.Name = "pnlElevLine"
        Me.pnlElevLine.Size = New System.Drawing.Size(310, 165)
        Me.pnlElevLine.TabIndex = 37
        '
        'lblInput_ElevAdjust
        '
        Me.lblInput_ElevAdjust.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInput_ElevAdjust.Location = New System.Drawing.Point(192, 86)
        Me.lblInput_ElevAdjust.Name = "lblInput_ElevAdjust"
        Me.lblInput_ElevAdjust.Size = New System.Drawing.Size(100, 25)
        Me.lblInput_ElevAdjust.TabIndex = 33
        Me.lblInput_ElevAdjust.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblElevAdjust
        '
        Me.lblElevAdjust.Location = New System.Drawing.Point(28, 91)
        Me.lblElevAdjust.Name = "lblElevAdjust"
        Me.lblElevAdjust.Size = New System.Drawing.Size(151, 15)
        Me.lblElevAdjust.TabIndex = 34
        Me.lblElevAdjust.Text = "Top of Slab Elev. Adjust. (in)"
        Me.lblElevAdjust.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblElevType
        '
        Me.lblElevType.Location = New System.Drawing.Point(22, 125)
        Me.lblElevType.Name = "lblElevType"
        Me.lblElevType.Size = New System.Drawing.Size(157, 18)
        Me.lblElevType.TabIndex = 32
        Me.lblElevType.Text = "Slab Elevation Tables Report"
        Me.lblElevType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblInput_BeamOffset
        '
        Me.lblInput_BeamOffset.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInput_BeamOffset.Location = New System.Drawing.Point(192, 16)
        Me.lblInput_BeamOffset.Name = "lblInput_BeamOffset"
        Me.lblInput_BeamOffset.Size = New System.Drawing.Size(100, 25)
        Me.lblInput_BeamOffset.TabIndex = 26
        Me.lblInput_BeamOffset.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblBeamOffset
        '
        Me.lblBeamOffset.Location = New System.Drawing.Point(23, 22)
        Me.lblBeamOffset.Name = "lblBeamOffset"
        Me.lblBeamOffset.Size = New System.Drawing.Size(158, 15)
        Me.lblBeamOffset.TabIndex = 30
        Me.lblBeamOffset.Text = "CL Beam to PGL (ft)"
        Me.lblBeamOffset.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblInput_ElevType
        '
        Me.lblInput_ElevType.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInput_ElevType.Location = New System.Drawing.Point(192, 121)
        Me.lblInput_ElevType.Name = "lblInput_ElevType"
        Me.lblInput_ElevType.Size = New System.Drawing.Size(100, 25)
        Me.lblInput_ElevType.TabIndex = 28
        Me.lblInput_ElevType.Text = "Slab && BL Haunch"
        Me.lblInput_ElevType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblInput_CrossSlope
        '
        Me.lblInput_CrossSlope.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInput_CrossSlope.Location = New System.Drawing.Point(192, 51)
        Me.lblInput_CrossSlope.Name = "lblInput_CrossSlope"
        Me.lblInput_CrossSlope.Size = New System.Drawing.Size(100, 25)
        Me.lblInput_CrossSlope.TabIndex = 27
        Me.lblInput_CrossSlope.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCrossSlope
        '
        Me.lblCrossSlope.Location = New System.Drawing.Point(104, 56)
        Me.lblCrossSlope.Name = "lblCrossSlope"
        Me.lblCrossSlope.Size = New System.Drawing.Size(77, 16)
        Me.lblCrossSlope.TabIndex = 31
        Me.lblCrossSlope.Text = "Cross Slope"
        Me.lblCrossSlope.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblBeamLines
        '
        Me.lblBeamLines.AutoSize = True
        Me.lblBeamLines.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBeamLines.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBeamLines.Location = New System.Drawing.Point(25, 121)
        Me.lblBeamLines.Name = "lblBeamLines"
        Me.lblBeamLines.Size = New System.Drawing.Size(129, 13)
        Me.lblBeamLines.TabIndex = 33
        Me.lblBeamLines.Text = "Beam Line Elevations"
        '
        'tabSpansAndBeams
        '
        Me.tabSpansAndBeams.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.tabSpansAndBeams.Controls.Add(Me.tbpgSpansAndBeams)
        Me.tabSpansAndBeams.Controls.Add(Me.tbpgCrossSections)
        Me.tabSpansAndBeams.Location = New System.Drawing.Point(6, 6)
        Me.tabSpansAndBeams.Name = "tabSpansAndBeams"
        Me.tabSpansAndBeams.SelectedIndex = 0
        Me.tabSpansAndBeams.Size = New System.Drawing.Size(386, 626)
        Me.tabSpansAndBeams.TabIndex = 4
        '
        'tbpgSpansAndBeams
        '
        Me.tbpgSpansAndBeams.BackColor = System.Drawing.Color.Gainsboro
        Me.tbpgSpansAndBeams.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbpgSpansAndBeams.Controls.Add(Me.btnDeleteSpan)
        Me.tbpgSpansAndBeams.Controls.Add(Me.lblTitle_BeamType)
        Me.tbpgSpansAndBeams.Controls.Add(Me.btnEditSpan)
        Me.tbpgSpansAndBeams.Controls.Add(Me.lblBeamSize)
        Me.tbpgSpansAndBeams.Controls.Add(Me.btnAddSpan)
        Me.tbpgSpansAndBeams.Controls.Add(Me.lblBeginSta)
        Me.tbpgSpansAndBeams.Controls.Add(Me.lblNumDivs)
        Me.tbpgSpansAndBeams.Controls.Add(Me.lblSpanNum)
        Me.tbpgSpansAndBeams.Controls.Add(Me.lblBeamSpcg)
        Me.tbpgSpansAndBeams.Controls.Add(Me.cboSpanNum)
        Me.tbpgSpansAndBeams.Controls.Add(Me.lblSkew)
        Me.tbpgSpansAndBeams.Controls.Add(Me.lblPrmpt_SlabDepth)
        Me.tbpgSpansAndBeams.Controls.Add(Me.lblSpanType)
        Me.tbpgSpansAndBeams.Controls.Add(Me.lblPrmpt_SpanType)
        Me.tbpgSpansAndBeams.Controls.Add(Me.lblDiaphType)
        Me.tbpgSpansAndBeams.Controls.Add(Me.lblPrmpt_DiaphType)
        Me.tbpgSpansAndBeams.Controls.Add(Me.lblSlabDepth)
        Me.tbpgSpansAndBeams.Controls.Add(Me.lblPrmpt_Skew)
        Me.tbpgSpansAndBeams.Controls.Add(Me.lblPrmpt_BeamSize)
        Me.tbpgSpansAndBeams.Controls.Add(Me.lblPrmpt_BeamSpcg)
        Me.tbpgSpansAndBeams.Controls.Add(Me.lblPrmpt_BeginSta)
        Me.tbpgSpansAndBeams.Controls.Add(Me.lblPrmpt_NumDivs)
        Me.tbpgSpansAndBeams.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbpgSpansAndBeams.Location = New System.Drawing.Point(4, 25)
        Me.tbpgSpansAndBeams.Name = "tbpgSpansAndBeams"
        Me.tbpgSpansAndBeams.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpgSpansAndBeams.Size = New System.Drawing.Size(378, 597)
        Me.tbpgSpansAndBeams.TabIndex = 0
        Me.tbpgSpansAndBeams.Text = "Spans && Beams"
        '
        'tbpgCrossSections
        '
        Me.tbpgCrossSections.BackColor = System.Drawing.Color.Gainsboro
        Me.tbpgCrossSections.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbpgCrossSections.Controls.Add(Me.lblBeamLines)
        Me.tbpgCrossSections.Controls.Add(Me.btnRenameSection)
        Me.tbpgCrossSections.Controls.Add(Me.btnCopySection)
        Me.tbpgCrossSections.Controls.Add(Me.btnDeleteSection)
        Me.tbpgCrossSections.Controls.Add(Me.btnAddSection)
        Me.tbpgCrossSections.Controls.Add(Me.cboSectionID)
        Me.tbpgCrossSections.Controls.Add(Me.lblDeckCrossSection)
        Me.tbpgCrossSections.Controls.Add(Me.lblSectionID)
        Me.tbpgCrossSections.Controls.Add(Me.pnlElevLines)
        Me.tbpgCrossSections.Location = New System.Drawing.Point(4, 25)
        Me.tbpgCrossSections.Name = "tbpgCrossSections"
        Me.tbpgCrossSections.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpgCrossSections.Size = New System.Drawing.Size(378, 597)
        Me.tbpgCrossSections.TabIndex = 1
        Me.tbpgCrossSections.Text = "Bridge Cross Section"
        '
        'btnRenameSection
        '
        Me.btnRenameSection.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRenameSection.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnRenameSection.Location = New System.Drawing.Point(257, 78)
        Me.btnRenameSection.Name = "btnRenameSection"
        Me.btnRenameSection.Size = New System.Drawing.Size(67, 24)
        Me.btnRenameSection.TabIndex = 50
        Me.btnRenameSection.Text = "Rename"
        Me.btnRenameSection.UseVisualStyleBackColor = True
        '
        'btnCopySection
        '
        Me.btnCopySection.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCopySection.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCopySection.Location = New System.Drawing.Point(189, 78)
        Me.btnCopySection.Name = "btnCopySection"
        Me.btnCopySection.Size = New System.Drawing.Size(67, 24)
        Me.btnCopySection.TabIndex = 44
        Me.btnCopySection.Text = "Copy"
        Me.btnCopySection.UseVisualStyleBackColor = True
        '
        'btnDeleteSection
        '
        Me.btnDeleteSection.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDeleteSection.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnDeleteSection.Location = New System.Drawing.Point(121, 78)
        Me.btnDeleteSection.Name = "btnDeleteSection"
        Me.btnDeleteSection.Size = New System.Drawing.Size(67, 24)
        Me.btnDeleteSection.TabIndex = 43
        Me.btnDeleteSection.Text = "Delete"
        Me.btnDeleteSection.UseVisualStyleBackColor = True
        '
        'btnAddSection
        '
        Me.btnAddSection.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAddSection.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnAddSection.Location = New System.Drawing.Point(53, 78)
        Me.btnAddSection.Name = "btnAddSection"
        Me.btnAddSection.Size = New System.Drawing.Size(67, 24)
        Me.btnAddSection.TabIndex = 42
        Me.btnAddSection.Text = "Add"
        Me.btnAddSection.UseVisualStyleBackColor = True
        '
        'cboSectionID
        '
        Me.cboSectionID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cboSectionID.FormattingEnabled = True
        Me.cboSectionID.Items.AddRange(New Object() {"EVTAZO 30' Roadway - 4 Beams", "EVTAZO 30' Roadway - 5 Beams", "EVTAZO 40' Roadway - 5 Beams", "EVTAZO 40' Roadway - 6 Beams", "EVTAZO 40' Roadway - Sym. Crown - 5 Beams", "EVTAZO 40' Roadway - Sym. Crown - 6 Beams", "EVTAZO 44' Roadway - 6 Beams", "EVTAZO 44' Roadway - 7 Beams"})
        Me.cboSectionID.Location = New System.Drawing.Point(101, 42)
        Me.cboSectionID.Name = "cboSectionID"
        Me.cboSectionID.Size = New System.Drawing.Size(223, 21)
        Me.cboSectionID.TabIndex = 37
        '
        'lblDeckCrossSection
        '
        Me.lblDeckCrossSection.AutoSize = True
        Me.lblDeckCrossSection.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDeckCrossSection.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDeckCrossSection.Location = New System.Drawing.Point(107, 16)
        Me.lblDeckCrossSection.Name = "lblDeckCrossSection"
        Me.lblDeckCrossSection.Size = New System.Drawing.Size(159, 13)
        Me.lblDeckCrossSection.TabIndex = 36
        Me.lblDeckCrossSection.Text = "Bridge Deck Cross Section"
        '
        'lblSectionID
        '
        Me.lblSectionID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSectionID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSectionID.Location = New System.Drawing.Point(36, 43)
        Me.lblSectionID.Name = "lblSectionID"
        Me.lblSectionID.Size = New System.Drawing.Size(65, 20)
        Me.lblSectionID.TabIndex = 35
        Me.lblSectionID.Text = "Section ID"
        Me.lblSectionID.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'HaunchElevsTaskPane
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tabSpansAndBeams)
        Me.Controls.Add(Me.pnlHaunchControls)
        Me.Name = "HaunchElevsTaskPane"
        Me.Size = New System.Drawing.Size(401, 1219)
        Me.pnlHaunchControls.ResumeLayout(False)
        Me.pnlHaunchControls.PerformLayout()
        Me.grpResutlOpts.ResumeLayout(False)
        Me.grpResutlOpts.PerformLayout()
        Me.grpUpdateResults.ResumeLayout(False)
        Me.grpUpdateResults.PerformLayout()
        Me.pnlElevLines.ResumeLayout(False)
        Me.pnlElevLines.PerformLayout()
        Me.pnlPGL.ResumeLayout(False)
        Me.pnlElevLine.ResumeLayout(False)
        Me.tabSpansAndBeams.ResumeLayout(False)
        Me.tbpgSpansAndBeams.ResumeLayout(False)
        Me.tbpgSpansAndBeams.PerformLayout()
        Me.tbpgCrossSections.ResumeLayout(False)
        Me.tbpgCrossSections.PerformLayout()
        Me.ResumeLayout(False)

    End Sub


End Class
