' Stand-in for the editing members of Excel's Range (Microsoft.Office.Interop.Excel): copy and paste,
' row insert and delete, partial-text fonts, and the block's position in points, over ClosedXML.
Imports ClosedXML.Excel

Namespace Microsoft.Office.Interop.Excel

    Partial Public Class Range
        ''' <summary>Copies to a destination, or (without one) remembers the block for PasteSpecial.</summary>
        Public Function Copy(Optional Destination As Object = Nothing) As Object
            Dim dest = TryCast(Destination, Range)
            If dest Is Nothing Then
                Application.CutCopyMode = Me
                Return True
            End If
            XLRange.CopyTo(dest.Worksheet.XL.Cell(dest.Row, dest.Column))
            Application.OnSheetChange(dest.Worksheet, dest.Resize(RowCount, ColumnCount))
            Return True
        End Function

        ''' <summary>Pastes the copied block's formats, formulas, values or validation here.</summary>
        Public Function PasteSpecial(Optional Paste As XlPasteType = XlPasteType.xlPasteAll, Optional Operation As Object = Nothing,
                                     Optional SkipBlanks As Object = Nothing, Optional Transpose As Object = Nothing) As Object
            Dim source = TryCast(Application.CutCopyMode, Range)
            If source Is Nothing Then Return False
            Dim rows = Math.Max(RowCount, source.RowCount), cols = Math.Max(ColumnCount, source.ColumnCount)
            For r = 0 To rows - 1
                For c = 0 To cols - 1
                    Dim src = source.Worksheet.XL.Cell(source.Row + r Mod source.RowCount, source.Column + c Mod source.ColumnCount)
                    Dim dst = Worksheet.XL.Cell(Row + r, Column + c)
                    Select Case Paste
                        Case XlPasteType.xlPasteFormats : dst.Style = src.Style
                        Case XlPasteType.xlPasteValues : WriteCell(dst, ToObject(src))
                        Case XlPasteType.xlPasteFormulas
                            If src.HasFormula Then dst.FormulaR1C1 = src.FormulaR1C1 Else WriteCell(dst, ToObject(src))
                        Case XlPasteType.xlPasteValidation
                            If src.HasDataValidation Then src.GetDataValidation().AddRange(dst.AsRange())
                        Case Else : src.CopyTo(dst)
                    End Select
                Next
            Next
            If Paste <> XlPasteType.xlPasteFormats AndAlso Paste <> XlPasteType.xlPasteValidation Then Application.OnSheetChange(Worksheet, Resize(rows, cols))
            Return True
        End Function

        ''' <summary>Inserts blank rows (or cells) above, shifting the rest down.</summary>
        Public Function Insert(Optional Shift As Object = Nothing, Optional CopyOrigin As Object = Nothing) As Object
            If mKind = Kind.Rows OrElse ColumnCount = MaxColumns Then
                Worksheet.XL.Row(Row).InsertRowsAbove(RowCount)
            ElseIf Shift IsNot Nothing AndAlso CInt(Shift) = XlInsertShiftDirection.xlShiftToRight Then
                XLRange.InsertColumnsBefore(ColumnCount)
            Else
                XLRange.InsertRowsAbove(RowCount)
            End If
            Return True
        End Function

        ''' <summary>Deletes the rows (or cells), shifting the rest up.</summary>
        Public Function Delete(Optional Shift As Object = Nothing) As Object
            If mKind = Kind.Rows OrElse ColumnCount = MaxColumns Then
                Worksheet.XL.Rows(Row, LastRow).Delete()
            ElseIf Shift IsNot Nothing AndAlso CInt(Shift) = XlDeleteShiftDirection.xlShiftToLeft Then
                XLRange.Delete(XLShiftDeletedCells.ShiftCellsLeft)
            Else
                XLRange.Delete(XLShiftDeletedCells.ShiftCellsUp)
            End If
            Return True
        End Function

        Public Property Formula2R1C1 As Object
            Get
                Return FormulaR1C1
            End Get
            Set(value As Object)
                FormulaR1C1 = value
            End Set
        End Property

        ''' <summary>Part of a cell's text, whose font can be set (the stand-in formats the whole cell).</summary>
        Public ReadOnly Property Characters(Optional Start As Object = Nothing, Optional Length As Object = Nothing) As Range
            Get
                Return Me
            End Get
        End Property

        Public Sub BorderAround2(Optional LineStyle As Object = Nothing, Optional Weight As Object = Nothing, Optional ColorIndex As Object = Nothing, Optional Color As Object = Nothing)
            BorderAround(LineStyle, Weight, ColorIndex, Color)
        End Sub

        ' Position and size in points, from the column widths (in characters) and row heights.
        Private Function ColumnPoints(c As Integer) As Double
            Return Worksheet.XL.Column(c).Width * 5.25 + 5
        End Function

        Public ReadOnly Property Left As Object
            Get
                Dim x = 0.0
                For c = 1 To Column - 1
                    x += ColumnPoints(c)
                Next
                Return x
            End Get
        End Property

        Public ReadOnly Property Top As Object
            Get
                Dim y = 0.0
                For r = 1 To Row - 1
                    y += Worksheet.XL.Row(r).Height
                Next
                Return y
            End Get
        End Property

        Public ReadOnly Property Width As Object
            Get
                Dim w = 0.0
                For c = Column To Math.Min(LastColumn, Column + 255)
                    w += ColumnPoints(c)
                Next
                Return w
            End Get
        End Property

        Public ReadOnly Property Height As Object
            Get
                Dim h = 0.0
                For r = Row To Math.Min(LastRow, Row + 10000)
                    h += Worksheet.XL.Row(r).Height
                Next
                Return h
            End Get
        End Property
    End Class

    Partial Public Class Shapes
        Public Sub SelectAll()
            mSheet.Application.Selection = Me
        End Sub

        Friend Function AddCopy(s As Shape) As Shape
            Dim c As New Shape(Me, s.Name, s.Type) With {.Left = s.Left, .Top = s.Top, .Width = s.Width, .Height = s.Height, .SourceFile = s.SourceFile}
            mList.Add(c)
            Return c
        End Function
    End Class

    Partial Public Class Shape
        ''' <summary>Copies the shape for Worksheet.Paste.</summary>
        Public Sub Copy()
            mShapes.Sheet.Application.CutCopyMode = Me
        End Sub
        Public Sub IncrementTop(Increment As Single)
            Top += Increment
        End Sub
        Public Sub IncrementLeft(Increment As Single)
            Left += Increment
        End Sub
    End Class
End Namespace
