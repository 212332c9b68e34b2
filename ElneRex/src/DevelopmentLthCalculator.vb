' Keeps a development length worksheet and two ribbon combo boxes in step, and recalculates lap
' lengths on that sheet. The constructor subscribes to sheet activation, sheet change and the text
' changes of the two combo boxes. Ribbon edits go through DevLth_Change, which writes the choices
' into the named cells EpoxyCoated and BarLocation and then calls UpdateResults. Cell edits go
' through SheetChanged, which reads those same cells back. UpdateResults reads the inputs from
' named ranges, fills one parameter object and writes one result per row.
Imports ElneRex.DevelopmentLth
Imports Microsoft.Office.Interop.Excel


Friend Class DevelopmentLthCalculator


  Sub New()
    AddHandler Globals.ThisAddIn.SheetActiveate, AddressOf SheetActivate
    AddHandler Globals.ThisAddIn.SheetChanged, AddressOf SheetChanged

    'Adding methods to the ribbon control actions
    With Globals.Ribbons.Ribbon1
      AddHandler .cboEpoxyCoated.TextChanged, AddressOf cboEpoxyCoated_TextChanged
      AddHandler .cboTopOrBot.TextChanged, AddressOf cboTopOrBot_TextChanged
    End With
  End Sub


  Private Sub cboEpoxyCoated_TextChanged(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs)
    DevLth_Change()
  End Sub

  Private Sub cboTopOrBot_TextChanged(sender As Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs)
    DevLth_Change()
  End Sub


  Sub DevLth_Change()
    Dim Epoxy As Boolean
    Dim BarLoc As BarLocationEnum
    With Globals.Ribbons.Ribbon1
      Dim ActiveSheet As Worksheet = XL.ActiveWorkbook.ActiveSheet
      ' Events are switched off so that writing EpoxyCoated and BarLocation does not raise
      ' SheetChanged and run UpdateResults a second time. The Finally block turns them back on
      ' even if a write throws.
      Globals.ThisAddIn.Application.EnableEvents = False
      Try
        ' Any text other than "Yes" counts as not coated, so an empty combo box writes "No".
        If .cboEpoxyCoated.Text = "Yes" Then
          Epoxy = True
          ActiveSheet.Range("EpoxyCoated").Value = "Yes"
        Else
          Epoxy = False
          ActiveSheet.Range("EpoxyCoated").Value = "No"
        End If
        If .cboTopOrBot.Text = "Top" Then
          BarLoc = BarLocationEnum.Top
          ActiveSheet.Range("BarLocation").Value = "Top"
        Else
          BarLoc = BarLocationEnum.Bottom
          ActiveSheet.Range("BarLocation").Value = "Bottom"
        End If
        UpdateResults(ActiveSheet, Epoxy, BarLoc)
      Finally
        Globals.ThisAddIn.Application.EnableEvents = True
      End Try
    End With
  End Sub


  Private Sub SheetActivate(Sheet As Object)
    With Globals.Ribbons.Ribbon1
      Dim ActiveSheet = CType(Sheet, Microsoft.Office.Interop.Excel.Worksheet)
      ' The group shows only while a development length sheet is active.
      .grpDevelopmentLth.Visible = (ActiveSheet.CodeName = "tabDevLth")
    End With
  End Sub

  'User changes value in cells on the table
  Private Sub SheetChanged(Sheet As Microsoft.Office.Interop.Excel.Worksheet, Tagret As Microsoft.Office.Interop.Excel.Range)
    With Sheet
      ' Edits on any sheet whose CodeName is not tabDevLth are ignored.
      If .CodeName <> "tabDevLth" Then Return
      Dim TargetCell As Microsoft.Office.Interop.Excel.Range
      ' The loop stops at the first named range that the edited cells overlap. If none overlap,
      ' TargetCell stays Nothing and the edit is ignored.
      For Each v In {"UserInput", "EpoxyCoated", "BarLocation"}
        TargetCell = XL.Intersect(Tagret, .Range(v))
        If Not IsNothing(TargetCell) Then Exit For
      Next
      If IsNothing(TargetCell) Then Return
      Dim Epoxy As Boolean
      ' Epoxy stays False unless the cell holds exactly "Yes".
      If .Range("EpoxyCoated").Value = "Yes" Then Epoxy = True
      Dim BarLoc As DevelopmentLth.BarLocationEnum
      If .Range("BarLocation").Value = "Top" Then BarLoc = DevelopmentLth.BarLocationEnum.Top Else BarLoc = DevelopmentLth.BarLocationEnum.Bottom
      'Update the results
      UpdateResults(Sheet, Epoxy, BarLoc)
    End With
  End Sub


  Private Sub UpdateResults(ActiveSheet As Worksheet, Epoxy As Boolean, BarLocation As BarLocationEnum)
    Dim BarNum As Integer
    Dim resCell = ActiveSheet.Range("LapLth")
    Dim resCell_csv = ActiveSheet.Range("Results")
    Dim barNumCell = ActiveSheet.Range("BarNum")
    Dim inputCell = ActiveSheet.Range("UserInput")
    Dim fc, fy, h, foo_st, foo_ts As Double

    Dim DevLthPar As New DevLthParameters
    ' UserInput is read by position: items 1, 2, 3, 6 and 7 are used, and items 4 and 5 are not
    ' read here.
    fc = inputCell(1).value
    fy = inputCell(2).value
    h = inputCell(3).value
    foo_ts = inputCell(6).value
    foo_st = inputCell(7).value

    With DevLthPar
      .fc = fc
      .fy = fy
      .Epoxy = Epoxy
      .BarSpcg = foo_st
      .WearSurface = foo_ts
      .BarLocation = BarLocation
      .SlabDepth = h
    End With

    Dim LapLength As Double


    ' The row count of Results drives the loop, and BarNum and LapLth are indexed by the same
    ' position, so they need at least as many cells. For a row whose bar number is 5, the DevLth
    ' value for bar 5 divided by 12 goes to both Results and LapLth.
    For CellNum = 1 To resCell_csv.Rows.Count
      BarNum = barNumCell(CellNum).value
      ' The same parameter object is reused for every row, and only BarNum changes.
      DevLthPar.BarNum = BarNum
      LapLength = DevLth(DevLthPar) / 12
      resCell_csv(CellNum).value = LapLength
      resCell(CellNum).value = LapLength
    Next

  End Sub

  Enum BarLocationEnum
    Top
    Bottom
  End Enum


End Class
