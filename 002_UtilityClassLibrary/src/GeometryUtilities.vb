Imports System.Globalization

''' <summary>
''' Station and alignment geometry shared by the add-in's task panes.
''' </summary>
Public Module GeometryUtilities

    ''' <summary>
    ''' A station written "123+45.67" (hundreds of feet, then feet) as feet, 12345.67; a plain number
    ''' (or numeric text) is returned as it is.
    ''' </summary>
    Public Function StaToDbl(ByVal Station As Object) As Double
        Dim Text As String = CStr(Station).Trim()
        Dim PlusAt As Integer = Text.IndexOf("+"c)
        If PlusAt < 0 Then Return Double.Parse(Text, CultureInfo.InvariantCulture)
        Dim Hundreds As Double = Double.Parse(Text.Substring(0, PlusAt), CultureInfo.InvariantCulture)
        Dim Feet As Double = Double.Parse(Text.Substring(PlusAt + 1), CultureInfo.InvariantCulture)
        Return If(Text.StartsWith("-"), Hundreds * 100 - Feet, Hundreds * 100 + Feet)
    End Function

End Module
