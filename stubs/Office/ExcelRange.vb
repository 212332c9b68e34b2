' Stand-in for Excel's Range (Microsoft.Office.Interop.Excel): one rectangular block of a sheet, read and
' written through ClosedXML. As in Excel: Value/Value2 of a block is a 1-based 2-D array and setting one
' writes the block; Item(r, c) is relative to the block and may go past it; number-like text written
' through Value becomes a number; a write made by code raises SheetChange while EnableEvents is True.
Imports System.Globalization
Imports ClosedXML.Excel

Namespace Microsoft.Office.Interop.Excel

    Partial Public Class Range
        Implements IEnumerable
        Friend Const MaxRows As Integer = 1048576
        Friend Const MaxColumns As Integer = 16384
        Private Enum Kind
            Cells
            Rows
            Columns
        End Enum

        Public ReadOnly Property Worksheet As Worksheet
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Column As Integer
        Friend ReadOnly LastRow As Integer
        Friend ReadOnly LastColumn As Integer
        Private ReadOnly mKind As Kind

        Friend Sub New(ws As Worksheet, r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer)
            Me.New(ws, r1, c1, r2, c2, Kind.Cells)
        End Sub

        Private Sub New(ws As Worksheet, r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer, k As Kind)
            If r1 < 1 OrElse c1 < 1 OrElse r2 > MaxRows OrElse c2 > MaxColumns Then
                Throw New System.Runtime.InteropServices.COMException("Exception from HRESULT: 0x800A03EC (range outside the sheet)")
            End If
            Worksheet = ws
            Row = r1 : Column = c1 : LastRow = r2 : LastColumn = c2
            mKind = k
        End Sub

        ''' <summary>Parses "A1", "$A$1:$C$3", "A:C", "3:5", or "Sheet!A1".</summary>
        Friend Shared Function FromAddress(ws As Worksheet, address As String) As Range
            Dim a = address.Replace("$", "")
            If a.Contains("!") Then
                Dim sheetName = a.Substring(0, a.LastIndexOf("!"c)).Trim("'"c)
                ws = DirectCast(ws.Parent.Sheets(sheetName), Worksheet)
                a = a.Substring(a.LastIndexOf("!"c) + 1)
            End If
            Dim parts = a.Split(":"c)
            Dim r1 = 0, c1 = 0, r2 = 0, c2 = 0
            ' Defined names are not looked up here: their letters are read as a column, so "AB"
            ' gives column AB and a longer name usually falls outside the sheet, whereas Excel's
            ' Range accepts defined names.
            ParseRef(parts(0), r1, c1)
            If parts.Length > 1 Then ParseRef(parts(1), r2, c2) Else r2 = r1 : c2 = c1
            If c1 = 0 Then c1 = 1 : c2 = MaxColumns
            If r1 = 0 Then r1 = 1 : r2 = MaxRows
            Return New Range(ws, Math.Min(r1, r2), Math.Min(c1, c2), Math.Max(r1, r2), Math.Max(c1, c2))
        End Function

        Private Shared Sub ParseRef(text As String, ByRef r As Integer, ByRef c As Integer)
            Dim i = 0
            Do While i < text.Length AndAlso Char.IsLetter(text(i))
                c = c * 26 + (AscW(Char.ToUpperInvariant(text(i))) - AscW("A"c) + 1)
                i += 1
            Loop
            If i = 0 AndAlso text.Length = 0 Then Throw New System.Runtime.InteropServices.COMException("Bad address")
            If i < text.Length Then
                If Not Integer.TryParse(text.Substring(i), r) Then Throw New System.Runtime.InteropServices.COMException("Method 'Range' failed: '" & text & "'")
            End If
            If i = 0 AndAlso r = 0 Then Throw New System.Runtime.InteropServices.COMException("Method 'Range' failed: '" & text & "'")
        End Sub

        Friend ReadOnly Property XLRange As IXLRange
            Get
                Return Worksheet.XL.Range(Row, Column, LastRow, LastColumn)
            End Get
        End Property

        ''' <summary>The block's style: whole columns or rows style the columns or rows themselves, as Excel
        ''' does, rather than each of their million cells.</summary>
        Friend ReadOnly Property Style As IXLStyle
            Get
                If Row = 1 AndAlso LastRow = MaxRows Then Return Worksheet.XL.Columns(Column, LastColumn).Style
                If Column = 1 AndAlso LastColumn = MaxColumns Then Return Worksheet.XL.Rows(Row, LastRow).Style
                Return XLRange.Style
            End Get
        End Property

        Private ReadOnly Property RowCount As Integer
            Get
                Return LastRow - Row + 1
            End Get
        End Property

        Private ReadOnly Property ColumnCount As Integer
            Get
                Return LastColumn - Column + 1
            End Get
        End Property

        Public ReadOnly Property Application As Application
            Get
                Return Worksheet.Application
            End Get
        End Property

        Public ReadOnly Property Parent As Worksheet
            Get
                Return Worksheet
            End Get
        End Property

        ''' <summary>Cells, or rows or columns for a Rows / Columns range.</summary>
        Public ReadOnly Property Count As Integer
            Get
                If SpecialCellList IsNot Nothing Then Return SpecialCellList.Count
                Select Case mKind
                    Case Kind.Rows : Return RowCount
                    Case Kind.Columns : Return ColumnCount
                    Case Else : Return RowCount * ColumnCount
                End Select
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(Worksheet, Row, Column, LastRow, LastColumn, Kind.Rows)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(Worksheet, Row, Column, LastRow, LastColumn, Kind.Columns)
            End Get
        End Property

        Public ReadOnly Property Cells As Range
            Get
                If SpecialCellList IsNot Nothing Then Return Me
                Return New Range(Worksheet, Row, Column, LastRow, LastColumn)
            End Get
        End Property

        Public ReadOnly Property EntireRow As Range
            Get
                Return New Range(Worksheet, Row, 1, LastRow, MaxColumns, Kind.Rows)
            End Get
        End Property

        Public ReadOnly Property EntireColumn As Range
            Get
                Return New Range(Worksheet, 1, Column, MaxRows, LastColumn, Kind.Columns)
            End Get
        End Property

        ''' <summary>Item(r, c): the cell relative to the block's top left, which may lie past it. Item(i) of a
        ''' Rows or Columns range is its i-th row or column; of a cell block, the i-th cell row by row.
        ''' Setting it sets that cell's value.</summary>
        Default Public Property Item(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Object
            Get
                Return Cell(RowIndex, ColumnIndex)
            End Get
            Set(value As Object)
                Dim other = TryCast(value, Range)
                Cell(RowIndex, ColumnIndex).Value = If(other Is Nothing, value, other.Value)
            End Set
        End Property

        Private Function Cell(RowIndex As Object, ColumnIndex As Object) As Range
            ' Columns("B") or Columns("A:R"): columns by letter.
            If ColumnIndex Is Nothing AndAlso mKind = Kind.Columns AndAlso TypeOf RowIndex Is String AndAlso Not IsNumeric(RowIndex) Then
                Dim letters = CStr(RowIndex).Split(":"c)
                Return New Range(Worksheet, Row, Column + ColumnNumber(letters(0)) - 1, LastRow, Column + ColumnNumber(letters.Last()) - 1, Kind.Columns)
            End If
            Dim i = CInt(RowIndex)
            If ColumnIndex Is Nothing Then
                Select Case mKind
                    Case Kind.Rows : Return New Range(Worksheet, Row + i - 1, Column, Row + i - 1, LastColumn)
                    Case Kind.Columns : Return New Range(Worksheet, Row, Column + i - 1, LastRow, Column + i - 1)
                    Case Else
                        Dim r = Row + (i - 1) \ ColumnCount
                        Dim c = Column + (i - 1) Mod ColumnCount
                        Return New Range(Worksheet, r, c, r, c)
                End Select
            End If
            Dim rr = Row + i - 1
            Dim cc = Column + ColumnNumber(ColumnIndex) - 1
            Return New Range(Worksheet, rr, cc, rr, cc)
        End Function

        ''' <summary>A block given relative to this one's top left ("A1" is its first cell), or between two cells.</summary>
        Public ReadOnly Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
            Get
                If Cell2 IsNot Nothing OrElse TypeOf Cell1 Is Range Then Return Worksheet.Range(Cell1, Cell2)
                Dim rel = FromAddress(Worksheet, CStr(Cell1))
                Return New Range(Worksheet, Row + rel.Row - 1, Column + rel.Column - 1, Row + rel.LastRow - 1, Column + rel.LastColumn - 1)
            End Get
        End Property

        Private Shared Function ColumnNumber(c As Object) As Integer
            If TypeOf c Is String AndAlso Not IsNumeric(c) Then
                Dim n = 0
                For Each ch In CStr(c).ToUpperInvariant()
                    n = n * 26 + (AscW(ch) - AscW("A"c) + 1)
                Next
                Return n
            End If
            Return CInt(c)
        End Function

        Public Function Offset(Optional RowOffset As Object = Nothing, Optional ColumnOffset As Object = Nothing) As Range
            Dim dr = If(RowOffset Is Nothing, 0, CInt(RowOffset))
            Dim dc = If(ColumnOffset Is Nothing, 0, CInt(ColumnOffset))
            Return New Range(Worksheet, Row + dr, Column + dc, LastRow + dr, LastColumn + dc, mKind)
        End Function

        Public Function Resize(Optional RowSize As Object = Nothing, Optional ColumnSize As Object = Nothing) As Range
            Dim nr = If(RowSize Is Nothing, RowCount, CInt(RowSize))
            Dim nc = If(ColumnSize Is Nothing, ColumnCount, CInt(ColumnSize))
            Return New Range(Worksheet, Row, Column, Row + nr - 1, Column + nc - 1)
        End Function

        ''' <summary>Ctrl+arrow from the top-left cell: the last filled cell before a blank, or the next
        ''' filled cell after blanks, or the sheet's edge.</summary>
        Public ReadOnly Property [End](Direction As XlDirection) As Range
            Get
                Dim dr = 0, dc = 0
                Select Case Direction
                    Case XlDirection.xlDown : dr = 1
                    Case XlDirection.xlUp : dr = -1
                    Case XlDirection.xlToRight : dc = 1
                    Case XlDirection.xlToLeft : dc = -1
                End Select
                Dim r = Row, c = Column
                Dim inside = Not IsBlank(r, c) AndAlso Not IsBlank(r + dr, c + dc)
                Do
                    Dim nr = r + dr, nc = c + dc
                    If nr < 1 OrElse nc < 1 OrElse nr > MaxRows OrElse nc > MaxColumns Then Exit Do
                    If inside Then
                        If IsBlank(nr, nc) Then Exit Do
                        r = nr : c = nc
                    Else
                        r = nr : c = nc
                        If Not IsBlank(r, c) Then Exit Do
                        If (dr = 1 AndAlso r > Worksheet.XL.LastRowUsed()?.RowNumber) OrElse
                           (dc = 1 AndAlso c > Worksheet.XL.LastColumnUsed()?.ColumnNumber) Then
                            If dr = 1 Then r = MaxRows Else c = MaxColumns
                            Exit Do
                        End If
                    End If
                Loop
                Return New Range(Worksheet, r, c, r, c)
            End Get
        End Property

        Private Function IsBlank(r As Integer, c As Integer) As Boolean
            If r < 1 OrElse c < 1 OrElse r > MaxRows OrElse c > MaxColumns Then Return True
            Dim cell = Worksheet.XL.Cell(r, c)
            Return Not cell.HasFormula AndAlso cell.IsEmpty()
        End Function

        ''' <summary>The common block with another range of the same sheet, or Nothing.</summary>
        Friend Function IntersectWith(other As Range) As Range
            If other Is Nothing OrElse other.Worksheet IsNot Worksheet Then Return Nothing
            Dim r1 = Math.Max(Row, other.Row), c1 = Math.Max(Column, other.Column)
            Dim r2 = Math.Min(LastRow, other.LastRow), c2 = Math.Min(LastColumn, other.LastColumn)
            If r1 > r2 OrElse c1 > c2 Then Return Nothing
            Return New Range(Worksheet, r1, c1, r2, c2)
        End Function

        ' ----- values -----

        Friend Shared Function ToObject(cell As IXLCell) As Object
            If WorkbookFunctions.Uses(cell) Then Return WorkbookFunctions.Evaluate(cell)
            Dim v As XLCellValue
            Try
                v = cell.Value
            Catch ex As Exception
                ' Every cell error, and any read that throws, becomes the one error CVErr2015
                ' builds, whereas Excel gives each error, such as #N/A or #DIV/0!, its own code.
                Return CVErr2015()
            End Try
            Select Case v.Type
                Case XLDataType.Blank : Return Nothing
                Case XLDataType.Boolean : Return v.GetBoolean()
                Case XLDataType.Number : Return v.GetNumber()
                Case XLDataType.Text : Return v.GetText()
                Case XLDataType.DateTime : Return v.GetDateTime()
                Case XLDataType.TimeSpan : Return v.GetTimeSpan().TotalDays
                Case Else : Return CVErr2015()
            End Select
        End Function

        Private Shared Function CVErr2015() As Object
            Return New System.Runtime.InteropServices.ErrorWrapper(-2146826273)
        End Function

        Friend Shared Sub WriteCell(cell As IXLCell, v As Object)
            If v Is Nothing OrElse TypeOf v Is DBNull Then
                cell.Clear(XLClearOptions.Contents)
                Return
            End If
            If TypeOf v Is String Then
                Dim s = CStr(v)
                Dim d As Double
                If s.StartsWith("=") AndAlso s.Length > 1 Then
                    cell.FormulaA1 = s.Substring(1)
                ElseIf s = "" Then
                    cell.Clear(XLClearOptions.Contents)
                ElseIf s.StartsWith("'") Then
                    cell.Value = s.Substring(1)
                ElseIf Double.TryParse(s, NumberStyles.Float Or NumberStyles.AllowThousands, CultureInfo.InvariantCulture, d) AndAlso
                       (Not s.Contains(",") OrElse System.Text.RegularExpressions.Regex.IsMatch(s, "^\s*[-+]?\d{1,3}(,\d{3})+(\.\d*)?\s*$")) Then
                    ' Thousands separators only in groups of three, as Excel reads "1,234" but keeps "7,6,6" as text.
                    cell.Value = d
                Else
                    ' Date-like text such as "1/2/2020" stays text here, unlike Excel, which
                    ' stores it as a date when it is written through Value.
                    cell.Value = s
                End If
            ElseIf TypeOf v Is Boolean Then
                cell.Value = CBool(v)
            ElseIf TypeOf v Is Date Then
                cell.Value = CDate(v)
            ElseIf IsNumeric(v) Then
                cell.Value = CDbl(v)
            Else
                cell.Value = CStr(v)
            End If
        End Sub

        Private Function ReadBlock(read As Func(Of IXLCell, Object)) As Object
            If RowCount = 1 AndAlso ColumnCount = 1 Then Return read(Worksheet.XL.Cell(Row, Column))
            Dim arr(,) As Object = CType(Array.CreateInstance(GetType(Object), New Integer() {RowCount, ColumnCount}, New Integer() {1, 1}), Object(,))
            For r = 1 To RowCount
                For c = 1 To ColumnCount
                    arr(r, c) = read(Worksheet.XL.Cell(Row + r - 1, Column + c - 1))
                Next
            Next
            Return arr
        End Function

        Private Sub WriteBlock(value As Object, write As Action(Of IXLCell, Object))
            Dim arr = TryCast(value, Array)
            If arr IsNot Nothing AndAlso arr.Rank = 2 Then
                Dim lb0 = arr.GetLowerBound(0), lb1 = arr.GetLowerBound(1)
                For r = 0 To RowCount - 1
                    For c = 0 To ColumnCount - 1
                        Dim v As Object = Nothing
                        ' Cells past the array's bounds get Nothing and so are cleared by
                        ' WriteCell, where Excel fills them with #N/A; for example, a 1-by-2 array
                        ' written to A1:C2 leaves C1 and row 2 empty.
                        If r <= arr.GetUpperBound(0) - lb0 AndAlso c <= arr.GetUpperBound(1) - lb1 Then v = arr.GetValue(lb0 + r, lb1 + c)
                        write(Worksheet.XL.Cell(Row + r, Column + c), v)
                    Next
                Next
            ElseIf arr IsNot Nothing AndAlso arr.Rank = 1 Then
                Dim lb = arr.GetLowerBound(0)
                For r = 0 To RowCount - 1
                    For c = 0 To ColumnCount - 1
                        ' A 1-D array is written into every row, as in Excel, but columns past its
                        ' length are cleared rather than filled with #N/A.
                        write(Worksheet.XL.Cell(Row + r, Column + c), If(c < arr.Length, arr.GetValue(lb + c), Nothing))
                    Next
                Next
            Else
                For r = Row To LastRow
                    For c = Column To LastColumn
                        write(Worksheet.XL.Cell(r, c), value)
                    Next
                Next
            End If
            Application.OnSheetChange(Worksheet, Me)
        End Sub

        Public Property Value(Optional RangeValueDataType As Object = Nothing) As Object
            Get
                Return ReadBlock(AddressOf ToObject)
            End Get
            Set(value As Object)
                WriteBlock(value, AddressOf WriteCell)
            End Set
        End Property

        Public Property Value2 As Object
            Get
                Return ReadBlock(Function(cell)
                                     Dim v = ToObject(cell)
                                     If TypeOf v Is Date Then Return CDate(v).ToOADate()
                                     Return v
                                 End Function)
            End Get
            Set(value As Object)
                Me.Value = value
            End Set
        End Property

        Public Property Formula As Object
            Get
                ' A constant cell gives its value unchanged, such as the Double 5, where Excel's
                ' Formula returns the text "5".
                Return ReadBlock(Function(cell) If(cell.HasFormula, "=" & cell.FormulaA1, If(ToObject(cell), "")))
            End Get
            Set(value As Object)
                WriteBlock(value, AddressOf WriteCell)
            End Set
        End Property

        Public Property FormulaR1C1 As Object
            Get
                Return ReadBlock(Function(cell) If(cell.HasFormula, "=" & cell.FormulaR1C1, If(ToObject(cell), "")))
            End Get
            Set(value As Object)
                WriteBlock(value, Sub(cell, v)
                                      Dim s = CStr(If(v, ""))
                                      If s.StartsWith("=") Then cell.FormulaR1C1 = s.Substring(1) Else WriteCell(cell, v)
                                  End Sub)
            End Set
        End Property

        ''' <summary>What the first cell shows, formatted.</summary>
        Public ReadOnly Property Text As Object
            Get
                ' Only the top-left cell is read; Excel returns Null when the block's cells show
                ' different text.
                Dim cell = Worksheet.XL.Cell(Row, Column)
                Try
                    If WorkbookFunctions.Uses(cell) Then
                        Dim v = WorkbookFunctions.Evaluate(cell), fmt = cell.Style.NumberFormat.Format
                        If TypeOf v IsNot Double Then Return "#VALUE!"
                        Return If(fmt = "", CDbl(v).ToString("G10"), New ExcelNumberFormat.NumberFormat(fmt).Format(v, CultureInfo.CurrentCulture))
                    End If
                    Return cell.GetFormattedString()
                Catch ex As Exception
                    Return "#VALUE!"
                End Try
            End Get
        End Property

        Public ReadOnly Property HasFormula As Object
            Get
                Return Worksheet.XL.Cell(Row, Column).HasFormula
            End Get
        End Property

        Public Function Address(Optional RowAbsolute As Object = Nothing, Optional ColumnAbsolute As Object = Nothing,
                                Optional ReferenceStyle As Object = Nothing, Optional External As Object = Nothing,
                                Optional RelativeTo As Object = Nothing) As String
            ' ReferenceStyle and RelativeTo are ignored, so R1C1 is never produced, and whole
            ' columns come out as "$A$1:$A$1048576" where Excel writes "$A:$A".
            Dim ra = If(RowAbsolute Is Nothing, True, CBool(RowAbsolute))
            Dim ca = If(ColumnAbsolute Is Nothing, True, CBool(ColumnAbsolute))
            Dim one = Function(r As Integer, c As Integer) If(ca, "$", "") & XLHelper.GetColumnLetterFromNumber(c) & If(ra, "$", "") & r
            Dim a = one(Row, Column)
            If RowCount > 1 OrElse ColumnCount > 1 Then a &= ":" & one(LastRow, LastColumn)
            If External IsNot Nothing AndAlso CBool(External) Then a = "[" & Worksheet.Parent.Name & "]" & Worksheet.Name & "!" & a
            Return a
        End Function

        ''' <summary>The defined name whose block is exactly this one, if any.</summary>
        Public ReadOnly Property Name As Object
            Get
                For Each n As Name In Worksheet.Names
                    Dim r = n.RefersToRange
                    If r IsNot Nothing AndAlso r.Worksheet Is Worksheet AndAlso r.Row = Row AndAlso r.Column = Column AndAlso
                       r.LastRow = LastRow AndAlso r.LastColumn = LastColumn Then Return n
                Next
                Return Nothing
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim list As New List(Of Range)
            For i = 1 To Count
                list.Add(Cell(i, Nothing))
            Next
            Return list.GetEnumerator()
        End Function

        ' ----- editing -----

        Public Sub ClearContents()
            XLRange.Clear(XLClearOptions.Contents)
            Application.OnSheetChange(Worksheet, Me)
        End Sub

        Public Sub Clear()
            XLRange.Clear(XLClearOptions.All)
            Application.OnSheetChange(Worksheet, Me)
        End Sub

        Public Sub [Select]()
            Worksheet.Activate()
            Application.Selection = Me
        End Sub

        Public Sub Activate()
            [Select]()
        End Sub

        Public Function Find(What As Object, Optional After As Object = Nothing, Optional LookIn As Object = Nothing, Optional LookAt As Object = Nothing,
                             Optional SearchOrder As Object = Nothing, Optional SearchDirection As Object = Nothing, Optional MatchCase As Object = Nothing) As Range
            ' After, LookIn, LookAt, SearchOrder, SearchDirection and MatchCase are ignored: only
            ' a whole cell whose value as text equals What, ignoring case, is found, row by row
            ' from the top-left cell, whereas Excel starts after the After cell (by default the
            ' first cell, which it then checks last) and can match part of a cell.
            Dim target = CStr(What)
            For r = Row To Math.Min(LastRow, If(Worksheet.XL.LastRowUsed()?.RowNumber, 0))
                For c = Column To Math.Min(LastColumn, If(Worksheet.XL.LastColumnUsed()?.ColumnNumber, 0))
                    Dim v = ToObject(Worksheet.XL.Cell(r, c))
                    If v IsNot Nothing AndAlso String.Equals(CStr(v), target, StringComparison.OrdinalIgnoreCase) Then Return New Range(Worksheet, r, c, r, c)
                Next
            Next
            Return Nothing
        End Function
    End Class
End Namespace
