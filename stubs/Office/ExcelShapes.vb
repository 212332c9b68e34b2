' Stand-in for Excel's Shapes, Shape, ChartObject and Chart (Microsoft.Office.Interop.Excel). ClosedXML
' does not read drawings, so the shapes' names and kinds (picture, chart, other) are read from the file's
' drawing parts with DocumentFormat.OpenXml and kept here; charts keep their series in memory. Nothing
' is drawn: a renderer is not rebuilt.
Imports DocumentFormat.OpenXml.Packaging
Imports Xdr = DocumentFormat.OpenXml.Drawing.Spreadsheet

Namespace Microsoft.Office.Interop.Excel

    Friend Class ShapeInfo
        Public Name As String
        Public IsChart As Boolean
        Public IsPicture As Boolean
    End Class

    Friend Module DrawingReader
        ''' <summary>Per sheet name, the shapes its drawing holds, in order.</summary>
        Function Read(path As String) As Dictionary(Of String, List(Of ShapeInfo))
            Dim result As New Dictionary(Of String, List(Of ShapeInfo))
            If Not IO.File.Exists(path) Then Return result
            Using doc = SpreadsheetDocument.Open(path, False)
                For Each s In doc.WorkbookPart.Workbook.Sheets.Elements(Of DocumentFormat.OpenXml.Spreadsheet.Sheet)()
                    Dim part = TryCast(doc.WorkbookPart.GetPartById(s.Id.Value), WorksheetPart)
                    If part?.DrawingsPart Is Nothing Then Continue For
                    Dim list As New List(Of ShapeInfo)
                    For Each anchor In part.DrawingsPart.WorksheetDrawing.ChildElements
                        Dim frame = anchor.Descendants(Of Xdr.GraphicFrame)().FirstOrDefault()
                        Dim pic = anchor.Descendants(Of Xdr.Picture)().FirstOrDefault()
                        Dim sp = anchor.Descendants(Of Xdr.Shape)().FirstOrDefault()
                        Dim props = anchor.Descendants(Of Xdr.NonVisualDrawingProperties)().FirstOrDefault()
                        If props Is Nothing Then Continue For
                        list.Add(New ShapeInfo With {.Name = props.Name?.Value, .IsChart = frame IsNot Nothing, .IsPicture = pic IsNot Nothing})
                    Next
                    result(s.Name.Value) = list
                Next
            End Using
            Return result
        End Function
    End Module

    Partial Public Class Shapes
        Implements IEnumerable
        Private ReadOnly mSheet As Worksheet
        Private ReadOnly mList As New List(Of Shape)

        Friend Sub New(sheet As Worksheet)
            mSheet = sheet
        End Sub

        Friend ReadOnly Property Sheet As Worksheet
            Get
                Return mSheet
            End Get
        End Property

        Friend Sub Load(infos As List(Of ShapeInfo))
            For Each i In infos
                mList.Add(New Shape(Me, i.Name, If(i.IsChart, Microsoft.Office.Core.MsoShapeType.msoChart,
                                                   If(i.IsPicture, Microsoft.Office.Core.MsoShapeType.msoPicture, Microsoft.Office.Core.MsoShapeType.msoAutoShape))))
            Next
        End Sub

        Friend Sub CopyTo(other As Shapes)
            For Each s In mList
                other.mList.Add(New Shape(other, s.Name, s.Type))
            Next
        End Sub

        Friend ReadOnly Property Charts As List(Of Shape)
            Get
                Return mList.Where(Function(s) s.Type = Microsoft.Office.Core.MsoShapeType.msoChart).ToList()
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return mList.Count
            End Get
        End Property

        ''' <summary>A shape by name, or by position counted from 1.</summary>
        Default Public ReadOnly Property Item(Index As Object) As Shape
            Get
                If TypeOf Index Is String Then
                    Dim s = mList.FirstOrDefault(Function(x) String.Equals(x.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                    If s Is Nothing Then Throw New ArgumentException("The item with the specified name wasn't found: " & CStr(Index))
                    Return s
                End If
                Return mList(CInt(Index) - 1)
            End Get
        End Property

        ''' <summary>A picture from a file, placed at the given point.</summary>
        Public Function AddPicture(Filename As String, LinkToFile As Object, SaveWithDocument As Object, Left As Single, Top As Single,
                                   Width As Single, Height As Single) As Shape
            ' LinkToFile and SaveWithDocument are ignored and only the path is kept in SourceFile,
            ' whereas Excel uses them to decide whether the picture is linked or embedded.
            If Width < 0 OrElse Height < 0 Then
                ' -1 keeps the picture's own size (pixels at 96 dpi, in points).
                Using img = System.Drawing.Image.FromFile(Filename)
                    If Width < 0 Then Width = img.Width * 0.75F
                    If Height < 0 Then Height = img.Height * 0.75F
                End Using
            End If
            Dim s As New Shape(Me, "Picture " & (mList.Count + 1), Microsoft.Office.Core.MsoShapeType.msoPicture) With {
                .Left = Left, .Top = Top, .Width = Width, .Height = Height, .SourceFile = Filename}
            mList.Add(s)
            Return s
        End Function

        Friend Sub Remove(s As Shape)
            mList.Remove(s)
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mList.ToList().GetEnumerator()
        End Function
    End Class

    Partial Public Class Shape
        Private ReadOnly mShapes As Shapes
        Friend Sub New(shapes As Shapes, name As String, type As Microsoft.Office.Core.MsoShapeType)
            mShapes = shapes
            Me.Name = name
            Me.Type = type
            If type = Microsoft.Office.Core.MsoShapeType.msoChart Then Chart = New Chart
        End Sub
        Public Property Name As String
        Public ReadOnly Property Type As Microsoft.Office.Core.MsoShapeType
        Public ReadOnly Property Chart As Chart
        Public Property Visible As Object = True
        Public Property Left As Single
        Public Property Top As Single
        Public Property Width As Single
        Public Property Height As Single
        ''' <summary>The file a picture was added from.</summary>
        Public Property SourceFile As String
        Public Sub Delete()
            mShapes.Remove(Me)
        End Sub
    End Class

    ''' <summary>A chart's title, axes and series, kept in memory.</summary>
    Public Class Chart
        Public ReadOnly Property ChartTitle As New ChartTitle
        Private ReadOnly mSeries As New List(Of Series)
        Private ReadOnly mAxes As New Dictionary(Of Integer, Axis)
        Public Property HasTitle As Boolean = True
        Public Function SeriesCollection(Optional Index As Object = Nothing) As Object
            If Index Is Nothing Then Return New SeriesCollection(mSeries)
            Dim i = CInt(Index)
            ' An index past the last series adds empty series up to it instead of failing, unlike
            ' Excel, which raises an error for a series that does not exist.
            Do While mSeries.Count < i
                mSeries.Add(New Series)
            Loop
            Return mSeries(i - 1)
        End Function
        Public Function Axes(Type As Object, Optional AxisGroup As Object = Nothing) As Axis
            ' AxisGroup is ignored, so the primary and secondary axes of one type share one Axis
            ' here, unlike Excel.
            Dim k = CInt(Type)
            If Not mAxes.ContainsKey(k) Then mAxes(k) = New Axis
            Return mAxes(k)
        End Function
    End Class

    Public Class ChartTitle
        Public Property Caption As String = ""
        Public Property Text As String
            Get
                Return Caption
            End Get
            Set(value As String)
                Caption = value
            End Set
        End Property
    End Class

    Public Class Axis
        Public Property MinimumScale As Object
        Public Property MaximumScale As Object
        Public Property MajorUnit As Object
        Public Property HasTitle As Boolean
        Public ReadOnly Property AxisTitle As New ChartTitle
        Public Property TickLabelSpacing As Object
        Public Property CategoryNames As Object
    End Class

    Public Class SeriesCollection
        Implements IEnumerable
        Private ReadOnly mList As List(Of Series)
        Friend Sub New(list As List(Of Series))
            mList = list
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return mList.Count
            End Get
        End Property
        Public Function NewSeries() As Series
            Dim s As New Series
            mList.Add(s)
            Return s
        End Function
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mList.GetEnumerator()
        End Function
    End Class

    Public Class Series
        Public Property Name As Object
        Public Property Values As Object
        Public Property XValues As Object
        Public Property Formula As Object
    End Class
End Namespace
