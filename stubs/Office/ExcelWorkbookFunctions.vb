' Stand-in for the worksheet functions a workbook's own code (its VBA module) supplies to its formulas,
' which ClosedXML can't call: the HaunchElevs workbook's FeetToInches, fxCamber and fxDeflection. The
' add-in holds fxCamber and fxDeflection too, so those are its own functions, called here; FeetToInches
' is what its name says. A cell whose formula calls one is evaluated here: each reference to another
' such cell and each call (innermost first, its arguments evaluated by ClosedXML) is replaced by its
' value, and ClosedXML evaluates what is left.
Imports System.Globalization
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports ClosedXML.Excel

Namespace Microsoft.Office.Interop.Excel

    Friend Module WorkbookFunctions
        Private ReadOnly Functions As New Dictionary(Of String, Func(Of Double(), Double))(StringComparer.OrdinalIgnoreCase) From {
            {"FeetToInches", Function(a) a(0) * 12},
            {"fxCamber", Function(a) AddIn(Of Func(Of Double, Double, Double, Double))("fxCamber")(a(0), a(1), a(2))},
            {"fxDeflection", Function(a) AddIn(Of Func(Of Double, Double, Double, Double, Double, Double))("fxDeflection")(a(0), a(1), a(2), a(3), a(4))}}
        Private ReadOnly CallStart As New Regex("\b(" & String.Join("|", Functions.Keys) & ")\(", RegexOptions.IgnoreCase Or RegexOptions.RightToLeft)
        Private ReadOnly CellRef As New Regex("(?<![\w.$!])\$?[A-Z]{1,3}\$?\d+(?![\w(!])")

        ''' <summary>The add-in's function of that name (it uses nothing of its instance).</summary>
        Private Function AddIn(Of T As Class)(name As String) As T
            Dim pane = AppDomain.CurrentDomain.GetAssemblies().Select(Function(a) a.GetType("ElneRex.HaunchElevsTaskPane")).First(Function(x) x IsNot Nothing)
            Return TryCast([Delegate].CreateDelegate(GetType(T), Nothing, pane.GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance)), T)
        End Function

        ''' <summary>Whether the cell's formula calls one of the functions or refers to a cell that does.</summary>
        Function Uses(cell As IXLCell, Optional seen As Dictionary(Of String, Boolean) = Nothing) As Boolean
            If Not cell.HasFormula Then Return False
            seen = If(seen, New Dictionary(Of String, Boolean))
            Dim key = cell.Address.ToStringRelative()
            If seen.ContainsKey(key) Then Return seen(key)
            seen(key) = False
            Dim f = cell.FormulaA1
            seen(key) = CallStart.IsMatch(f) OrElse CellRef.Matches(f).Cast(Of Match).Any(Function(m) Uses(cell.Worksheet.Cell(m.Value.Replace("$", "")), seen))
            Return seen(key)
        End Function

        ''' <summary>The cell's value, or #VALUE! where a part can't be evaluated.</summary>
        Function Evaluate(cell As IXLCell) As Object
            Dim ws = cell.Worksheet
            Try
                Dim f = CellRef.Replace(cell.FormulaA1, Function(m)
                                                            Dim other = ws.Cell(m.Value.Replace("$", ""))
                                                            Return If(Uses(other), Literal(Evaluate(other)), m.Value)
                                                        End Function)
                Dim found = CallStart.Match(f)
                Do While found.Success
                    Dim args As New List(Of String), depth = 0, start = found.Index + found.Length, i = start
                    Do
                        Dim ch = f(i)
                        If ch = "("c Then depth += 1
                        If ch = ")"c AndAlso depth > 0 Then depth -= 1 : i += 1 : Continue Do
                        If depth = 0 AndAlso (ch = ","c OrElse ch = ")"c) Then args.Add(f.Substring(start, i - start)) : start = i + 1
                        If depth = 0 AndAlso ch = ")"c Then Exit Do
                        i += 1
                    Loop
                    Dim values = args.Select(Function(a) ws.Evaluate(a).GetNumber()).ToArray()
                    f = f.Substring(0, found.Index) & Literal(Functions(found.Groups(1).Value)(values)) & f.Substring(i + 1)
                    found = CallStart.Match(f)
                Loop
                Return ws.Evaluate(f).GetNumber()
            Catch ex As Exception
                Return New System.Runtime.InteropServices.ErrorWrapper(-2146826273)
            End Try
        End Function

        Private Function Literal(v As Object) As String
            Return "(" & CDbl(v).ToString("R", CultureInfo.InvariantCulture) & ")"
        End Function
    End Module
End Namespace
