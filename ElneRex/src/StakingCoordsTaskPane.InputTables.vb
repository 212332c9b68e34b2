' Lets the task pane resize the alignment PI table and the station offset table on the Main sheet,
' print the output block, and copy text box entries into both the UserInput and Main sheets. Each
' resize handler reads the current row count from its button caption and asks for a new count
' through Excel's InputBox. It then captures the old block's values, clears and shades the old
' block, and rewrites a block of the new height with kept values, blanks, borders, formats and row
' numbers. Every input edit ends with ClearOutputResults, so results computed from old input are
' dropped.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

Partial Public Class StakingCoordsTaskPane
    Inherits System.Windows.Forms.UserControl


#Region "Main worksheet event handlers"

    Private Sub btnNumPIs_Click(sender As Object, e As EventArgs) Handles btnNumPIs.Click
        ' The caption holds the current PI count, and Val turns an empty caption into 0, which the
        ' branch below treats as having no table yet.
        Dim oldN As Object = Val(btnNumPIs.Text)
        Dim prompt As Object = "Enter a new number of Alignment PIs."
        Dim input As Object = XL.InputBox(prompt, "Contoso Bridge Tools", oldN)
        ' Excel's InputBox returns False when the user cancels, and that compares equal to the
        ' string here.
        If input = "False" Then Return

        ' Val reads only the leading number, so "5 PIs" gives 5 and "abc" gives 0, which the
        ' minimum check then rejects.
        Dim n As Object = Val(input)
        Dim s As String

        If Not IsNumeric(n) Then
            s = "The Number of PIs is not valid."
            MessageBox.Show(s, "Contoso Bridge Tools", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub

        ElseIf n < 2 Then
            s = "The minimum number of PIs required is 2."
            MessageBox.Show(s, "Contoso Bridge Tools", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub

        ElseIf oldN = 0 Then
            oldN = n

        ElseIf n = oldN Then
            Exit Sub

        End If

        ' Shrinking drops the trailing rows, so going from 5 to 3 discards rows 4 and 5.
        If n < oldN Then
            s = "Reducing the number of PIs may result in a loss of input." & vbNewLine & vbNewLine _
                & "Do you wish to continue?" & vbNewLine
            input = MessageBox.Show(s, "Contoso Bridge Tools", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
            If input = DialogResult.Cancel Then Exit Sub
        End If

        ' The table begins one row below the named anchor cell.
        Dim anchor = Tab.Main.Range(RangeNames.Main.AnchorCell_HorzAlign).Offset(1, 0)
        With CType(GetRange(anchor, oldN, 4), Range)
            ' The values are captured as a 1-based 2-D array before Clear wipes the block.
            Dim arr = .Value2
            ' Clear removes values and formats, and the accent fill that follows covers the whole
            ' old block, so rows cut off by shrinking stay shaded while kept rows lose their fill
            ' at the end of the copy.
            .Clear()
            With .Interior
                .Pattern = Constants.xlBoth
                .PatternColorIndex = Constants.xlAutomatic
                .ThemeColor = XlThemeColor.xlThemeColorAccent1
                .TintAndShade = 0.6
                .PatternTintAndShade = 0
            End With

            ' Resize keeps the top-left cell, so growing from 3 to 5 rows copies rows 1 to 3 and
            ' blanks rows 4 and 5.
            Dim rng = .Resize(n, 4)
            For i = 1 To n
                For j = 1 To 4
                    If i > oldN Then
                        rng.Item(i, j).Value = ""
                    Else
                        rng.Item(i, j).Value = arr(i, j)
                    End If
                Next
            Next
            rng.Interior.ColorIndex = 0


            ' Each column gets its own box: column 1 is centred, columns 2 and 3 show two
            ' decimals, and column 4 shows four.
            For j = 1 To 4
                Dim rng_column As Range = rng.Columns(j)
                With rng_column
                    .BorderAround(XlLineStyle.xlContinuous, XlBorderWeight.xlThin, XlColorIndex.xlColorIndexAutomatic)
                    Select Case j
                        Case 1
                            .HorizontalAlignment = Constants.xlCenter
                        Case 2, 3
                            .NumberFormat = "0.00"
                        Case 4
                            .NumberFormat = "0.0000"
                    End Select
                End With
            Next

            Dim rng_col1 As Range = rng.Columns(1)
            ' Column 1 is rewritten as 1 to n, so the numbering stays consecutive whatever values
            ' were copied.
            For i = 1 To n
                rng.Item(i, 1).Value = i
            Next

        End With

        ' The caption keeps the new count for the next click and for printing.
        btnNumPIs.Text = CStr(n)

        ClearOutputResults()

    End Sub

    Private Sub btnNumStas_Click(sender As Object, e As EventArgs) Handles btnNumStas.Click
        Dim oldNumSta As Object = Val(btnNumStas.Text)
        Dim prompt As String = "Enter a new Number of Station Offsets"
        Dim input As Object = XL.InputBox(prompt, "Contoso Bridge Tools", oldNumSta)
        If input = "False" Then Return

        Dim n As Object = Val(input)
        Dim s As String

        ' A count of zero or less is rejected, so a single station is allowed while PIs need at
        ' least two.
        If Not IsNumeric(n) Or n <= 0 Then
            s = "The Number of Stations is not valid."
            MessageBox.Show(s, "Contoso Bridge Tools", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub

        ElseIf oldNumSta = 0 Then
            oldNumSta = n

        ElseIf n = oldNumSta Then
            Exit Sub

        End If
        If n < oldNumSta Then
            s = "Reducing the Number of Stations may result in a loss of input." & vbNewLine & vbNewLine _
                & "Do you wish to continue?" & vbNewLine
            Dim answer As DialogResult = MessageBox.Show(s, "Contoso Bridge Tools", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation)
            If answer = DialogResult.Cancel Then Exit Sub
        End If


        Dim anchor = Tab.Main.Range(RangeNames.Main.AnchorCell_StaOffsets).Offset(1, 0)
        With CType(GetRange(anchor, oldNumSta, 6), Range)
            Dim arr = .Value2
            .Clear()
            With .Interior
                .Pattern = Constants.xlBoth
                .PatternColorIndex = Constants.xlAutomatic
                .ThemeColor = XlThemeColor.xlThemeColorAccent2
                .TintAndShade = 0.6
                .PatternTintAndShade = 0
            End With

            ' Rows past the old count are blanked by the loop below.
            .Resize(n, 6).Value2 = arr
            Dim rng = .Resize(n, 6)
            For i = 1 To n
                For j = 1 To 6
                    If i > oldNumSta Then
                        rng.Item(i, j).value = ""
                    Else
                        rng.Value2(i, j) = arr(i, j)
                    End If
                Next
            Next
            rng.Interior.ColorIndex = 0


            For j = 1 To 6
                Dim rng_column As Range = rng.Columns(j)
                With rng_column
                    .BorderAround(XlLineStyle.xlContinuous,
                                  XlBorderWeight.xlThin,
                                  XlColorIndex.xlColorIndexAutomatic)
                    Select Case j
                        Case 1, 2, 4
                            .HorizontalAlignment = Constants.xlCenter
                        Case 3
                            ' The station format shows 1234.5 as 12+34.50.
                            .NumberFormat = "00+00.00"
                        Case 5, 6
                            .NumberFormat = "0.0000"
                    End Select

                End With
            Next

            Dim rng_col1 As Range = rng.Columns(1)
            For i = 1 To n
                rng.Item(i, 1).value = i
            Next

        End With

        btnNumStas.Text = CStr(n)

        ClearOutputResults()

    End Sub


    Private Sub btnPrintOutput_Click(sender As Object, e As EventArgs) Handles btnPrintOutput.Click
        Dim numStations As Object = btnNumStas.Text

        ' An empty caption means there is no station table, so nothing is printed.
        If numStations = "" Then Exit Sub

        Dim firstRow, lastRow, firstColumn, lastColumn As Object
        With Tab.Main
            firstRow = .Range(RangeNames.Main.AnchorCell_PrintArea).Row
            ' The output has one row per station, so an output anchor on row 20 with 10 stations
            ' ends on row 29.
            lastRow = .Range(RangeNames.Main.AnchorCell_Output).Row + numStations - 1
            firstColumn = .Range(RangeNames.Main.AnchorCell_PrintArea).Column
            lastColumn = firstColumn + NumColsInRange.Output - 1
        End With

        XL.ScreenUpdating = False
        Dim printArea = GetRange(Tab.Main, firstRow, lastRow, firstColumn, lastColumn)
        ' The fill is removed so the page prints without shading.
        printArea.Interior.ColorIndex = 0
        XL.ActiveSheet.PageSetup.PrintArea = printArea.Address(ReferenceStyle:=XlReferenceStyle.xlA1)
        ' Errors from the print dialog are ignored, so the print area reset and reshading below
        ' still run.
        On Error Resume Next
        Dim result As DialogResult = XL.Dialogs(XlBuiltInDialog.xlDialogPrint).Show()
        XL.ActiveSheet.PageSetup.PrintArea = ""
        ' The whole area is shaded again, then the output rows have their fill removed, leaving
        ' only the rows above the output shaded.
        With printArea.Interior
            .ThemeColor = XlThemeColor.xlThemeColorAccent4
            .TintAndShade = 0.8
        End With

        With Tab.Main.Range(RangeNames.Main.AnchorCell_Output)
            With .Resize(numStations, NumColsInRange.Output)
                .Interior.ColorIndex = 0
            End With

        End With
        XL.ScreenUpdating = True

    End Sub

#End Region

#Region "UserInput worksheet event handlers"

    ''' <summary>
    ''' Every keystroke writes the text to both sheets and clears the results.
    ''' </summary>
    Private Sub txtInitialSta_TextChanged(sender As Object, e As EventArgs) Handles txtInitialSta.TextChanged
        Tab.UserInput.Range(RangeNames.UserInput.InitialSta).Value = txtInitialSta.Text
        Tab.Main.Range(RangeNames.Main.InitialSta).Value = txtInitialSta.Text
        ClearOutputResults()
    End Sub

    ''' <summary>
    ''' On leaving the box the station is reformatted, so 1234.5 becomes 12+34.50, and a result of 0
    ''' leaves the typed text as it is. Setting Text raises TextChanged again, which writes the
    ''' formatted text to both sheets.
    ''' </summary>
    Private Sub txtInitialSta_LostFocus(sender As Object, e As EventArgs) Handles txtInitialSta.LostFocus
        Dim dbl = GeometryUtilities.StaToDbl(txtInitialSta.Text)

        If dbl = 0 Then Exit Sub
        txtInitialSta.Text = Format(dbl, "00+00.00")
    End Sub

    ''' <summary>
    ''' The name goes to three cells, one on UserInput and two on Main.
    ''' </summary>
    Private Sub txtAlignmentName_TextChanged(sender As Object, e As EventArgs) Handles txtAlignmentName.TextChanged
        Tab.UserInput.Range(RangeNames.UserInput.AlignmentName).Value = txtAlignmentName.Text
        Tab.Main.Range(RangeNames.Main.AlignName).Value = txtAlignmentName.Text
        Tab.Main.Range(RangeNames.Main.ControlAlignment).Value = txtAlignmentName.Text
        ClearOutputResults()
    End Sub

#End Region


End Class
