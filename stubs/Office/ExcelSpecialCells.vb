' Stand-in for Excel's Range.SpecialCells (Microsoft.Office.Interop.Excel) for blank cells: the result
' is the set of empty cells of the block (Cells.Count counts them), and none found is a run-time error.
Namespace Microsoft.Office.Interop.Excel

    Partial Public Class Range
        ''' <summary>The cells of a SpecialCells result, which need not form one block.</summary>
        Friend SpecialCellList As List(Of Range)

        Public Function SpecialCells(Type As XlCellType, Optional Value As Object = Nothing) As Range
            If Type <> XlCellType.xlCellTypeBlanks Then Throw New NotSupportedException("SpecialCells " & Type.ToString())
            Dim found As New List(Of Range)
            For r = Row To LastRow
                For c = Column To LastColumn
                    If IsBlank(r, c) Then found.Add(New Range(Worksheet, r, c, r, c))
                Next
            Next
            If found.Count = 0 Then Throw New System.Runtime.InteropServices.COMException("No cells were found.")
            Dim result = New Range(Worksheet, found.Min(Function(x) x.Row), found.Min(Function(x) x.Column),
                                   found.Max(Function(x) x.Row), found.Max(Function(x) x.Column))
            result.SpecialCellList = found
            Return result
        End Function
    End Class
End Namespace
