' The host's one window: the add-in's ribbon tab (groups with buttons, combo boxes and menus whose
' Enabled, Visible and Text follow the add-in), the active workbook's sheets as tabs with a cell grid
' (editing a cell writes through Range, so SheetChange fires; choosing a tab activates the sheet;
' right-click raises SheetBeforeRightClick), the visible task panes docked at the right, and File
' Open / Save / Close. Only what a user of Excel needs to reach the add-in's jobs.
Imports Microsoft.Office.Tools.Ribbon
Imports Excel = Microsoft.Office.Interop.Excel

Public Class HostWindow
    Inherits Form

    Private ReadOnly mHost As ExcelHost
    Private ReadOnly mRibbon As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 150, .WrapContents = False, .AutoScroll = True}
    Private ReadOnly mSheetTabs As New TabControl With {.Dock = DockStyle.Bottom, .Height = 24}
    Private ReadOnly mGrid As New DataGridView With {.Dock = DockStyle.Fill, .VirtualMode = True, .AllowUserToAddRows = False,
                                                     .RowCount = 0, .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing}
    Private ReadOnly mPanes As New Panel With {.Dock = DockStyle.Right, .Width = 0}
    Private ReadOnly mTimer As New Timer With {.Interval = 250}
    Private ReadOnly mControls As New List(Of KeyValuePair(Of RibbonControl, Control))
    Private ReadOnly mCombos As New Dictionary(Of RibbonComboBox, ComboBox)
    Private mDirty As Boolean = True
    Private mSheetNames As String = ""
    Private mPaneKey As String = ""
    Private mUpdatingTabs As Boolean

    Public Sub New(host As ExcelHost)
        mHost = host
        Text = "Excel (stand-in)"
        Size = New Size(1400, 900)
        ' Excel sheets have 16,384 columns and 1,048,576 rows, but this grid shows only columns A
        ' to AN (40) and 300 rows, so cells beyond them can't be seen or edited here.
        For c = 1 To 40
            mGrid.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = ColumnLetter(c), .Width = 80, .SortMode = DataGridViewColumnSortMode.NotSortable})
        Next
        mGrid.RowCount = 300
        mGrid.RowHeadersWidth = 60
        AddHandler mGrid.CellValueNeeded, AddressOf Grid_CellValueNeeded
        AddHandler mGrid.CellValuePushed, AddressOf Grid_CellValuePushed
        AddHandler mGrid.CellMouseClick, AddressOf Grid_CellMouseClick
        AddHandler mGrid.RowPostPaint, Sub(s, e) e.Graphics.DrawString(CStr(e.RowIndex + 1), mGrid.Font, Brushes.Black, e.RowBounds.Left + 4, e.RowBounds.Top + 4)
        AddHandler mSheetTabs.SelectedIndexChanged, AddressOf SheetTabs_SelectedIndexChanged

        Controls.Add(mGrid)
        Controls.Add(mPanes)
        Controls.Add(mSheetTabs)
        Controls.Add(mRibbon)
        Controls.Add(MakeMenu())
        BuildRibbon()

        Dim app = mHost.App
        AddHandler app.SheetChange, Sub(sh, target) mDirty = True
        AddHandler app.SheetActivate, Sub(sh) mDirty = True
        AddHandler app.WorkbookActivate, Sub(wb) mDirty = True
        AddHandler app.WorkbookOpen, Sub(wb) mDirty = True
        ' Excel shows ribbon and task pane changes as the add-in makes them, but this window polls
        ' every 250 ms, so a change in Enabled, Visible, Text or a pane's visibility can appear up
        ' to one tick late.
        AddHandler mTimer.Tick, Sub(s, e) RefreshState()
        mTimer.Start()
    End Sub

    Private Shared Function ColumnLetter(c As Integer) As String
        Dim s = ""
        Do While c > 0
            s = ChrW(AscW("A"c) + (c - 1) Mod 26) & s
            c = (c - 1) \ 26
        Loop
        Return s
    End Function

    Private Function MakeMenu() As MenuStrip
        Dim menu As New MenuStrip
        Dim file As New ToolStripMenuItem("File")
        file.DropDownItems.Add("Open...", Nothing, Sub()
                                                      ' Excel's Open dialog also offers .xls, .xlsm, .csv
                                                      ' and other formats, but this one filters to .xlsx
                                                      ' only.
                                                      Using dlg As New OpenFileDialog With {.Filter = "Excel workbooks|*.xlsx"}
                                                          If dlg.ShowDialog(Me) = DialogResult.OK Then Run(Sub() mHost.App.Workbooks.Open(dlg.FileName))
                                                      End Using
                                                  End Sub)
        file.DropDownItems.Add("Save", Nothing, Sub() Run(Sub() mHost.App.ActiveWorkbook?.Save()))
        file.DropDownItems.Add("Save As...", Nothing, Sub()
                                                         If mHost.App.ActiveWorkbook Is Nothing Then Return
                                                         Using dlg As New SaveFileDialog With {.Filter = "Excel workbooks|*.xlsx", .FileName = mHost.App.ActiveWorkbook.Name}
                                                             If dlg.ShowDialog(Me) = DialogResult.OK Then Run(Sub() mHost.App.ActiveWorkbook.SaveAs(dlg.FileName))
                                                         End Using
                                                     End Sub)
        file.DropDownItems.Add("Close", Nothing, Sub() Run(Sub() mHost.App.ActiveWorkbook?.Close()))
        Dim windows As New ToolStripMenuItem("Window")
        AddHandler windows.DropDownOpening, Sub()
                                                windows.DropDownItems.Clear()
                                                For Each wb As Excel.Workbook In mHost.App.Workbooks
                                                    Dim book = wb
                                                    windows.DropDownItems.Add(book.Name, Nothing, Sub() Run(Sub() book.Activate()))
                                                Next
                                            End Sub
        menu.Items.Add(file)
        menu.Items.Add(windows)
        Return menu
    End Function

    ''' <summary>Runs what the user asked for; an error is shown as Excel would show it.</summary>
    Private Sub Run(action As Action)
        Try
            action()
        Catch ex As Exception
            MessageBox.Show(Me, ex.Message, "Microsoft Excel")
        End Try
        mDirty = True
    End Sub

    ' ----- ribbon -----

    Private Sub BuildRibbon()
        For Each ribbon In mHost.AddIn.Ribbons
            For Each ribbonTab In ribbon.Tabs
                mRibbon.Controls.Add(New Label With {.Text = ribbonTab.Label, .AutoSize = True, .Font = New Font(Font, FontStyle.Bold), .Margin = New Padding(6, 20, 6, 0)})
                For Each group In ribbonTab.Groups
                    Dim box As New GroupBox With {.Text = group.Label, .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink, .MaximumSize = New Size(0, 125)}
                    Dim flow As New FlowLayoutPanel With {.Location = New Point(3, 16), .AutoSize = True, .FlowDirection = FlowDirection.TopDown, .MinimumSize = New Size(0, 105), .MaximumSize = New Size(0, 105)}
                    box.Controls.Add(flow)
                    AddItems(flow, group.Items)
                    mControls.Add(New KeyValuePair(Of RibbonControl, Control)(group, box))
                    mRibbon.Controls.Add(box)
                Next
            Next
        Next
        SyncRibbon()
    End Sub

    Private Sub AddItems(flow As FlowLayoutPanel, items As IEnumerable(Of RibbonControl))
        For Each item In items
            Dim ctl As Control = Nothing
            If TypeOf item Is RibbonButton Then
                Dim b = DirectCast(item, RibbonButton)
                ctl = New Button With {.Text = b.Label, .AutoSize = True}
                AddHandler ctl.Click, Sub() Run(AddressOf b.PerformClick)
            ElseIf TypeOf item Is RibbonComboBox Then
                Dim cbo = DirectCast(item, RibbonComboBox)
                Dim combo As New ComboBox With {.Width = 110}
                combo.Items.AddRange(cbo.Items.Select(Function(i) CObj(i.Label)).ToArray())
                AddHandler combo.SelectionChangeCommitted, Sub() Run(Sub() cbo.PerformTextChanged(CStr(combo.SelectedItem)))
                AddHandler combo.KeyDown, Sub(s, e)
                                              If e.KeyCode = Keys.Enter Then Run(Sub() cbo.PerformTextChanged(combo.Text))
                                          End Sub
                ctl = New FlowLayoutPanel With {.AutoSize = True, .FlowDirection = FlowDirection.LeftToRight, .WrapContents = False, .Margin = New Padding(0)}
                ctl.Controls.Add(New Label With {.Text = cbo.Label, .AutoSize = True, .Margin = New Padding(3, 6, 0, 0)})
                ctl.Controls.Add(combo)
                mCombos(cbo) = combo
            ElseIf TypeOf item Is RibbonMenu Then
                Dim m = DirectCast(item, RibbonMenu)
                Dim b As New Button With {.Text = m.Label & " ▾", .AutoSize = True}
                AddHandler b.Click, Sub()
                                        Dim strip As New ContextMenuStrip
                                        AddMenuItems(strip.Items, m.Items)
                                        strip.Show(b, New Point(0, b.Height))
                                    End Sub
                ctl = b
            ElseIf TypeOf item Is RibbonBox Then
                Dim inner As New FlowLayoutPanel With {.AutoSize = True, .FlowDirection = FlowDirection.TopDown}
                AddItems(inner, DirectCast(item, RibbonBox).Items)
                ctl = inner
            End If
            If ctl Is Nothing Then Continue For
            mControls.Add(New KeyValuePair(Of RibbonControl, Control)(item, ctl))
            flow.Controls.Add(ctl)
        Next
    End Sub

    Private Sub AddMenuItems(target As ToolStripItemCollection, items As IEnumerable(Of RibbonControl))
        For Each item In items.Where(Function(i) i.Visible)
            Dim mi As New ToolStripMenuItem(item.Label) With {.Enabled = item.Enabled}
            If TypeOf item Is RibbonButton Then
                Dim b = DirectCast(item, RibbonButton)
                AddHandler mi.Click, Sub() Run(AddressOf b.PerformClick)
            ElseIf TypeOf item Is RibbonMenu Then
                AddMenuItems(mi.DropDownItems, DirectCast(item, RibbonMenu).Items)
            End If
            target.Add(mi)
        Next
    End Sub

    ''' <summary>Shows each ribbon control as the add-in left it: Enabled, Visible, Text.</summary>
    Private Sub SyncRibbon()
        For Each pair In mControls
            pair.Value.Visible = pair.Key.Visible
            pair.Value.Enabled = pair.Key.Enabled
        Next
        For Each pair In mCombos
            If Not pair.Value.Focused AndAlso pair.Value.Text <> pair.Key.Text Then pair.Value.Text = pair.Key.Text
        Next
    End Sub

    ' ----- workbook, sheets, grid, panes -----

    Private ReadOnly Property Sheet As Excel.Worksheet
        Get
            Return TryCast(mHost.App.ActiveSheet, Excel.Worksheet)
        End Get
    End Property

    Private Sub RefreshState()
        SyncRibbon()
        SyncPanes()
        If Not mDirty Then Return
        mDirty = False
        Dim wb = mHost.App.ActiveWorkbook
        Text = If(wb Is Nothing, "", wb.Name & " - ") & "Excel (stand-in)"
        Dim visible = If(wb Is Nothing, New List(Of Excel.Worksheet),
                         wb.Worksheets.Cast(Of Excel.Worksheet)().Where(Function(s) s.Visible = Excel.XlSheetVisibility.xlSheetVisible).ToList())
        Dim names = String.Join("|", visible.Select(Function(s) s.Name))
        mUpdatingTabs = True
        If names <> mSheetNames Then
            mSheetNames = names
            mSheetTabs.TabPages.Clear()
            For Each s In visible
                mSheetTabs.TabPages.Add(New TabPage(s.Name) With {.Tag = s})
            Next
        End If
        For Each page As TabPage In mSheetTabs.TabPages
            If page.Tag Is Sheet Then mSheetTabs.SelectedTab = page
        Next
        mUpdatingTabs = False
        mGrid.Invalidate()
    End Sub

    Private Sub SyncPanes()
        Dim shown = mHost.AddIn.CustomTaskPanes.Cast(Of Microsoft.Office.Tools.CustomTaskPane)().Where(Function(p) p.Visible).ToList()
        Dim key = String.Join("|", shown.Select(Function(p) p.Title))
        If key = mPaneKey Then Return
        mPaneKey = key
        mPanes.Controls.Clear()
        ' Excel lets a task pane dock at any edge (or float) through its DockPosition, but here
        ' every visible pane is docked at the right and the rest of that setting is ignored.
        mPanes.Width = shown.Sum(Function(p) p.Width)
        For Each pane In shown
            Dim holder As New Panel With {.Dock = DockStyle.Right, .Width = pane.Width}
            pane.Control.Dock = DockStyle.Fill
            pane.Control.AutoScroll = True
            holder.Controls.Add(pane.Control)
            holder.Controls.Add(New Label With {.Text = pane.Title, .Dock = DockStyle.Top, .Font = New Font(Font, FontStyle.Bold), .UseMnemonic = False})
            mPanes.Controls.Add(holder)
        Next
    End Sub

    Private Sub SheetTabs_SelectedIndexChanged(sender As Object, e As EventArgs)
        If mUpdatingTabs OrElse mSheetTabs.SelectedTab Is Nothing Then Return
        Dim s = DirectCast(mSheetTabs.SelectedTab.Tag, Excel.Worksheet)
        Run(AddressOf s.Activate)
    End Sub

    Private Sub Grid_CellValueNeeded(sender As Object, e As DataGridViewCellValueEventArgs)
        If Sheet Is Nothing Then Return
        e.Value = Sheet.Cells(e.RowIndex + 1, e.ColumnIndex + 1).Text
    End Sub

    Private Sub Grid_CellValuePushed(sender As Object, e As DataGridViewCellValueEventArgs)
        If Sheet Is Nothing Then Return
        Dim cell = Sheet.Cells(e.RowIndex + 1, e.ColumnIndex + 1)
        Run(Sub() cell.Value = e.Value)
    End Sub

    Private Sub Grid_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs)
        If Sheet Is Nothing OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
        Dim cell As Excel.Range = Sheet.Cells(e.RowIndex + 1, e.ColumnIndex + 1)
        If e.Button = MouseButtons.Right Then
            Run(Sub() mHost.App.RightClick(cell))
        Else
            ' Excel lets the user drag or shift-click to select a range of cells, but here a left
            ' click sets Selection to the single clicked cell only.
            mHost.App.Selection = cell
        End If
    End Sub
End Class
