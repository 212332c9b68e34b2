' Stand-in for Microsoft.Office.Core (Office's shared object model): document properties held in the
' ClosedXML workbook's custom properties, so they are saved with it, and the enumerations the add-in names.
Imports ClosedXML.Excel

Namespace Microsoft.Office.Core
    Public Enum MsoDocProperties
        msoPropertyTypeNumber = 1
        msoPropertyTypeBoolean = 2
        msoPropertyTypeDate = 3
        msoPropertyTypeString = 4
        msoPropertyTypeFloat = 5
    End Enum

    Public Enum MsoTriState
        msoTrue = -1
        msoFalse = 0
    End Enum

    Public Enum MsoShapeType
        msoAutoShape = 1
        msoChart = 3
        msoGroup = 6
        msoPicture = 13
    End Enum

    ''' <summary>A workbook's custom document properties, found by name or counted from 1.</summary>
    Public Class DocumentProperties
        Implements IEnumerable
        Private ReadOnly mWb As XLWorkbook
        Friend Sub New(wb As XLWorkbook)
            mWb = wb
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return mWb.CustomProperties.Count()
            End Get
        End Property
        Default Public ReadOnly Property Item(Index As Object) As DocumentProperty
            Get
                Dim p As IXLCustomProperty
                If TypeOf Index Is String Then
                    p = mWb.CustomProperties.FirstOrDefault(Function(x) String.Equals(x.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                    If p Is Nothing Then Throw New ArgumentException("Invalid procedure call or argument: no property '" & CStr(Index) & "'")
                Else
                    p = mWb.CustomProperties.ElementAt(CInt(Index) - 1)
                End If
                Return New DocumentProperty(mWb, p.Name)
            End Get
        End Property
        ''' <summary>
        ''' This stub ignores Type, LinkToContent and LinkSource, so the stored kind follows only
        ''' the value's runtime type (see Value); Office stores the property as the Type given.
        ''' </summary>
        Public Function Add(Name As String, LinkToContent As Boolean, Optional Type As Object = Nothing, Optional Value As Object = Nothing,
                            Optional LinkSource As Object = Nothing) As DocumentProperty
            Dim p As New DocumentProperty(mWb, Name)
            p.Value = Value
            Return p
        End Function
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mWb.CustomProperties.Select(Function(p) New DocumentProperty(mWb, p.Name)).ToList().GetEnumerator()
        End Function
    End Class

    Public Class DocumentProperty
        Private ReadOnly mWb As XLWorkbook
        Friend Sub New(wb As XLWorkbook, name As String)
            mWb = wb
            Me.Name = name
        End Sub
        Public ReadOnly Property Name As String
        Public Property Value As Object
            Get
                Return mWb.CustomProperty(Name).Value
            End Get
            Set(value As Object)
                If mWb.CustomProperties.Any(Function(x) x.Name = Name) Then mWb.CustomProperties.Delete(Name)
                If TypeOf value Is Date Then
                    mWb.CustomProperties.Add(Name, CDate(value))
                ElseIf TypeOf value Is Boolean Then
                    mWb.CustomProperties.Add(Name, CBool(value))
                ElseIf IsNumeric(value) AndAlso Not TypeOf value Is String Then
                    mWb.CustomProperties.Add(Name, CDbl(value))
                Else
                    mWb.CustomProperties.Add(Name, CStr(If(value, "")))
                End If
            End Set
        End Property
        Public Sub Delete()
            mWb.CustomProperties.Delete(Name)
        End Sub
    End Class
End Namespace
