' Stand-in for the formatting objects of Excel's Range and Worksheet (Font, Interior, Borders,
' PageSetup, CustomProperties). Colours, styles, headers, footers and margins go into the ClosedXML
' workbook, so they are saved; header pictures are kept here by file name (ClosedXML does not write them).
Imports ClosedXML.Excel

Namespace Microsoft.Office.Interop.Excel

    Partial Public Class Range
        Public ReadOnly Property Font As Font
            Get
                Return New Font(Me)
            End Get
        End Property

        Public ReadOnly Property Interior As Interior
            Get
                Return New Interior(Me)
            End Get
        End Property

        Public ReadOnly Property Borders(Optional Index As Object = Nothing) As Borders
            Get
                Return New Borders(Me, Index)
            End Get
        End Property

        ''' <summary>
        ''' This stub ignores ColorIndex and Color, unlike Excel, whose BorderAround also colours
        ''' the border; xlHairline, or a dashed or dotted line style, comes out as a thin solid line
        ''' through ToStyle.
        ''' </summary>
        Public Sub BorderAround(Optional LineStyle As Object = Nothing, Optional Weight As Object = Nothing, Optional ColorIndex As Object = Nothing, Optional Color As Object = Nothing)
            Style.Border.OutsideBorder = Borders.ToStyle(If(LineStyle, XlLineStyle.xlContinuous), Weight)
        End Sub

        Public Property NumberFormat As Object
            Get
                Return Worksheet.XL.Cell(Row, Column).Style.NumberFormat.Format
            End Get
            Set(value As Object)
                Style.NumberFormat.Format = CStr(value)
            End Set
        End Property

        Public Property HorizontalAlignment As Object
            Get
                ' Only the top-left cell is read, here and in NumberFormat, WrapText and
                ' MergeCells, where Excel returns Null for mixed cells; justify, fill or
                ' distributed read as 1 and are written as general, unlike Excel, which keeps
                ' those alignments.
                Select Case Worksheet.XL.Cell(Row, Column).Style.Alignment.Horizontal
                    Case XLAlignmentHorizontalValues.Center : Return Constants.xlCenter
                    Case XLAlignmentHorizontalValues.Right : Return Constants.xlRight
                    Case XLAlignmentHorizontalValues.Left : Return Constants.xlLeft
                    Case Else : Return 1
                End Select
            End Get
            Set(value As Object)
                Select Case CInt(value)
                    Case Constants.xlCenter : Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center
                    Case Constants.xlRight : Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Right
                    Case Constants.xlLeft : Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Left
                    Case Else : Style.Alignment.Horizontal = XLAlignmentHorizontalValues.General
                End Select
            End Set
        End Property

        Public Property VerticalAlignment As Object
            Get
                ' Returns the ClosedXML value's name as text, such as "Bottom", where Excel
                ' returns a constant such as xlBottom; setting anything but xlCenter or xlTop
                ' gives bottom.
                Return Worksheet.XL.Cell(Row, Column).Style.Alignment.Vertical.ToString()
            End Get
            Set(value As Object)
                Select Case CInt(value)
                    Case Constants.xlCenter : Style.Alignment.Vertical = XLAlignmentVerticalValues.Center
                    Case Constants.xlTop : Style.Alignment.Vertical = XLAlignmentVerticalValues.Top
                    Case Else : Style.Alignment.Vertical = XLAlignmentVerticalValues.Bottom
                End Select
            End Set
        End Property

        Public Property WrapText As Object
            Get
                Return Worksheet.XL.Cell(Row, Column).Style.Alignment.WrapText
            End Get
            Set(value As Object)
                Style.Alignment.WrapText = CBool(value)
            End Set
        End Property

        Public Property MergeCells As Object
            Get
                Return Worksheet.XL.Cell(Row, Column).IsMerged()
            End Get
            Set(value As Object)
                If CBool(value) Then XLRange.Merge() Else XLRange.Unmerge()
            End Set
        End Property

        Public Property ColumnWidth As Object
            Get
                Return Worksheet.XL.Column(Column).Width
            End Get
            Set(value As Object)
                ' Only the first 256 columns are sized, and in RowHeight the first 10,001 rows, so
                ' a whole-row or whole-column block is only partly sized, unlike Excel, which
                ' sizes every one.
                For c = Column To Math.Min(LastColumn, Column + 255)
                    Worksheet.XL.Column(c).Width = CDbl(value)
                Next
            End Set
        End Property

        Public Property RowHeight As Object
            Get
                Return Worksheet.XL.Row(Row).Height
            End Get
            Set(value As Object)
                For r = Row To Math.Min(LastRow, Row + 10000)
                    Worksheet.XL.Row(r).Height = CDbl(value)
                Next
            End Set
        End Property
    End Class

    Friend Module ColorConvert
        ''' <summary>Excel colours are BGR integers (RGB(r, g, b) = r + 256 g + 65536 b).</summary>
        Function ToXL(color As Object) As XLColor
            ' The stand-in also takes a System.Drawing.Color, as its OLE colour.
            If TypeOf color Is System.Drawing.Color Then color = System.Drawing.ColorTranslator.ToOle(CType(color, System.Drawing.Color))
            Dim n = CLng(color)
            Return XLColor.FromArgb(CInt(n And &HFF), CInt((n >> 8) And &HFF), CInt((n >> 16) And &HFF))
        End Function
        Function FromXL(color As XLColor) As Object
            ' Any colour that is not a plain RGB one, such as a theme or indexed colour, reads as
            ' 16777215 here, whereas Excel returns the RGB value actually shown.
            If color Is Nothing OrElse color.ColorType <> XLColorType.Color Then Return 16777215
            Dim c = color.Color
            Return CInt(c.R) + CInt(c.G) * 256 + CInt(c.B) * 65536
        End Function
    End Module

    Public Class Font
        Private ReadOnly mRange As Range
        Friend Sub New(r As Range)
            mRange = r
        End Sub
        Private ReadOnly Property Style As IXLFont
            Get
                Return mRange.Style.Font
            End Get
        End Property
        Private ReadOnly Property First As IXLFont
            Get
                Return mRange.Worksheet.XL.Cell(mRange.Row, mRange.Column).Style.Font
            End Get
        End Property
        Public Property Bold As Object
            Get
                Return First.Bold
            End Get
            Set(value As Object)
                Style.Bold = CBool(value)
            End Set
        End Property
        Public Property Italic As Object
            Get
                Return First.Italic
            End Get
            Set(value As Object)
                Style.Italic = CBool(value)
            End Set
        End Property
        Public Property Size As Object
            Get
                Return First.FontSize
            End Get
            Set(value As Object)
                Style.FontSize = CDbl(value)
            End Set
        End Property
        Public Property Name As Object
            Get
                Return First.FontName
            End Get
            Set(value As Object)
                Style.FontName = CStr(value)
            End Set
        End Property
        Public Property Color As Object
            Get
                Return FromXL(First.FontColor)
            End Get
            Set(value As Object)
                Style.FontColor = ToXL(value)
            End Set
        End Property
        Public Property ColorIndex As Object
            Get
                ' A colour that is not indexed reads as xlColorIndexAutomatic, where Excel gives
                ' the nearest palette index; setting 0 or less, xlColorIndexAutomatic included,
                ' gives black rather than Excel's automatic colour.
                Return If(First.FontColor.ColorType = XLColorType.Indexed, First.FontColor.Indexed, XlColorIndex.xlColorIndexAutomatic)
            End Get
            Set(value As Object)
                If CInt(value) > 0 Then Style.FontColor = XLColor.FromIndex(CInt(value)) Else Style.FontColor = XLColor.Black
            End Set
        End Property
        Public Property ThemeColor As Object
            Get
                Return If(First.FontColor.ColorType = XLColorType.Theme, CInt(First.FontColor.ThemeColor) + 1, Nothing)
            End Get
            Set(value As Object)
                Style.FontColor = XLColor.FromTheme(CType(CInt(value) - 1, XLThemeColor))
            End Set
        End Property
        ''' <summary>
        ''' Only stored: TintAndShade here and on Interior changes no colour, unlike Excel, where it
        ''' lightens or darkens the colour.
        ''' </summary>
        Public Property TintAndShade As Object
    End Class

    Public Class Interior
        Private ReadOnly mRange As Range
        Friend Sub New(r As Range)
            mRange = r
        End Sub
        Private ReadOnly Property Fill As IXLFill
            Get
                Return mRange.Style.Fill
            End Get
        End Property
        Private ReadOnly Property First As IXLFill
            Get
                Return mRange.Worksheet.XL.Cell(mRange.Row, mRange.Column).Style.Fill
            End Get
        End Property
        Public Property Color As Object
            Get
                Return FromXL(First.BackgroundColor)
            End Get
            Set(value As Object)
                Fill.BackgroundColor = ToXL(value)
            End Set
        End Property
        Public Property ColorIndex As Object
            Get
                If First.PatternType = XLFillPatternValues.None Then Return XlColorIndex.xlColorIndexNone
                Return If(First.BackgroundColor.ColorType = XLColorType.Indexed, First.BackgroundColor.Indexed, 0)
            End Get
            Set(value As Object)
                If CInt(value) = XlColorIndex.xlColorIndexNone OrElse CInt(value) = Constants.xlNone OrElse CInt(value) = 0 Then
                    Fill.PatternType = XLFillPatternValues.None
                Else
                    Fill.BackgroundColor = XLColor.FromIndex(CInt(value))
                End If
            End Set
        End Property
        Public Property ThemeColor As Object
            Get
                Return If(First.BackgroundColor.ColorType = XLColorType.Theme, CInt(First.BackgroundColor.ThemeColor) + 1, Nothing)
            End Get
            Set(value As Object)
                Fill.BackgroundColor = XLColor.FromTheme(CType(CInt(value) - 1, XLThemeColor))
            End Set
        End Property
        Public Property Pattern As Object
            Get
                ' Any fill reads as 1 (solid), and setting any pattern but xlNone gives solid,
                ' whereas Excel keeps each pattern, such as a grey or hatched one.
                Return If(First.PatternType = XLFillPatternValues.None, Constants.xlNone, 1)
            End Get
            Set(value As Object)
                If CInt(value) = Constants.xlNone Then Fill.PatternType = XLFillPatternValues.None Else Fill.PatternType = XLFillPatternValues.Solid
            End Set
        End Property
        Public Property TintAndShade As Object
        Public Property PatternColor As Object
        Public Property PatternColorIndex As Object
        Public Property PatternTintAndShade As Object
    End Class

    ''' <summary>A block's borders: all its edges, or one edge by index.</summary>
    Public Class Borders
        Private ReadOnly mRange As Range
        Private ReadOnly mIndex As Object
        Friend Sub New(r As Range, index As Object)
            mRange = r
            mIndex = index
        End Sub

        Friend Shared Function ToStyle(lineStyle As Object, weight As Object) As XLBorderStyleValues
            If lineStyle Is Nothing OrElse CInt(lineStyle) = XlLineStyle.xlLineStyleNone Then Return XLBorderStyleValues.None
            If CInt(lineStyle) = XlLineStyle.xlDouble Then Return XLBorderStyleValues.Double
            If weight IsNot Nothing AndAlso CInt(weight) = XlBorderWeight.xlMedium Then Return XLBorderStyleValues.Medium
            If weight IsNot Nothing AndAlso CInt(weight) = XlBorderWeight.xlThick Then Return XLBorderStyleValues.Thick
            Return XLBorderStyleValues.Thin
        End Function

        Default Public ReadOnly Property Item(Index As XlBordersIndex) As Borders
            Get
                Return New Borders(mRange, Index)
            End Get
        End Property

        Private mLineStyle As Object = XlLineStyle.xlContinuous
        Private mWeight As Object = XlBorderWeight.xlThin

        Private Sub Apply()
            Dim b = mRange.Style.Border
            Dim s = ToStyle(mLineStyle, mWeight)
            If mIndex Is Nothing Then
                b.OutsideBorder = s : b.InsideBorder = s
                Return
            End If
            Select Case CType(CInt(mIndex), XlBordersIndex)
                Case XlBordersIndex.xlEdgeLeft : b.LeftBorder = s
                Case XlBordersIndex.xlEdgeRight : b.RightBorder = s
                Case XlBordersIndex.xlEdgeTop : b.TopBorder = s
                Case XlBordersIndex.xlEdgeBottom : b.BottomBorder = s
                ' Either inside index sets both inside directions here, unlike Excel, where
                ' xlInsideVertical sets only vertical lines and xlInsideHorizontal only horizontal
                ' ones.
                Case XlBordersIndex.xlInsideVertical : mRange.Style.Border.InsideBorder = s
                Case XlBordersIndex.xlInsideHorizontal : mRange.Style.Border.InsideBorder = s
            End Select
        End Sub

        Public Property LineStyle As Object
            Get
                ' LineStyle and Weight return what this object was given, starting from continuous
                ' and thin, not the sheet's border as Excel does; Color, ColorIndex and ThemeColor
                ' below are stored but never applied.
                Return mLineStyle
            End Get
            Set(value As Object)
                mLineStyle = value
                Apply()
            End Set
        End Property

        Public Property Weight As Object
            Get
                Return mWeight
            End Get
            Set(value As Object)
                mWeight = value
                Apply()
            End Set
        End Property

        Public Property ColorIndex As Object
        Public Property Color As Object
        Public Property TintAndShade As Object
        Public Property ThemeColor As Object
    End Class

    ''' <summary>A sheet's page setup. Headers and footers (text with Excel's codes), margins (in points)
    ''' and header/footer scaling are the ClosedXML sheet's, so they reach the saved file; a header picture
    ''' keeps only its file name here (ClosedXML does not write header pictures), and so does the print area.</summary>
    Public Class PageSetup
        Private ReadOnly mSheet As Worksheet
        Friend Sub New(sheet As Worksheet)
            mSheet = sheet
        End Sub
        Private ReadOnly Property XL As IXLPageSetup
            Get
                Return mSheet.XL.PageSetup
            End Get
        End Property
        Private Shared Sub SetText(item As IXLHFItem, text As String)
            item.Clear(XLHFOccurrence.AllPages)
            item.AddText(text, XLHFOccurrence.AllPages)
        End Sub
        Public Property LeftHeader As String
            Get
                Return XL.Header.Left.GetText(XLHFOccurrence.OddPages)
            End Get
            Set(value As String)
                SetText(XL.Header.Left, value)
            End Set
        End Property
        Public Property CenterHeader As String
            Get
                Return XL.Header.Center.GetText(XLHFOccurrence.OddPages)
            End Get
            Set(value As String)
                SetText(XL.Header.Center, value)
            End Set
        End Property
        Public Property RightHeader As String
            Get
                Return XL.Header.Right.GetText(XLHFOccurrence.OddPages)
            End Get
            Set(value As String)
                SetText(XL.Header.Right, value)
            End Set
        End Property
        Public Property LeftFooter As String
            Get
                Return XL.Footer.Left.GetText(XLHFOccurrence.OddPages)
            End Get
            Set(value As String)
                SetText(XL.Footer.Left, value)
            End Set
        End Property
        Public Property CenterFooter As String
            Get
                Return XL.Footer.Center.GetText(XLHFOccurrence.OddPages)
            End Get
            Set(value As String)
                SetText(XL.Footer.Center, value)
            End Set
        End Property
        Public Property RightFooter As String
            Get
                Return XL.Footer.Right.GetText(XLHFOccurrence.OddPages)
            End Get
            Set(value As String)
                SetText(XL.Footer.Right, value)
            End Set
        End Property
        Public ReadOnly Property LeftHeaderPicture As New Graphic
        Public ReadOnly Property RightHeaderPicture As New Graphic
        Public Property LeftMargin As Double
            Get
                Return XL.Margins.Left * 72
            End Get
            Set(value As Double)
                XL.Margins.Left = value / 72
            End Set
        End Property
        Public Property RightMargin As Double
            Get
                Return XL.Margins.Right * 72
            End Get
            Set(value As Double)
                XL.Margins.Right = value / 72
            End Set
        End Property
        Public Property TopMargin As Double
            Get
                Return XL.Margins.Top * 72
            End Get
            Set(value As Double)
                XL.Margins.Top = value / 72
            End Set
        End Property
        Public Property BottomMargin As Double
            Get
                Return XL.Margins.Bottom * 72
            End Get
            Set(value As Double)
                XL.Margins.Bottom = value / 72
            End Set
        End Property
        Public Property HeaderMargin As Double
            Get
                Return XL.Margins.Header * 72
            End Get
            Set(value As Double)
                XL.Margins.Header = value / 72
            End Set
        End Property
        Public Property FooterMargin As Double
            Get
                Return XL.Margins.Footer * 72
            End Get
            Set(value As Double)
                XL.Margins.Footer = value / 72
            End Set
        End Property
        Public Property ScaleWithDocHeaderFooter As Boolean
            Get
                Return XL.ScaleHFWithDocument
            End Get
            Set(value As Boolean)
                XL.ScaleHFWithDocument = value
            End Set
        End Property
        Public Property PrintArea As Object = ""
    End Class

    Public Class Graphic
        Public Property Filename As String = ""
        Public Property Height As Double
        Public Property Width As Double
        Public Property LockAspectRatio As Object
    End Class

    ''' <summary>A sheet's own custom properties (name and value pairs), counted from 1.</summary>
    Public Class CustomProperties
        Implements IEnumerable
        Private ReadOnly mList As New List(Of CustomProperty)
        Public Function Add(Name As String, Value As Object) As CustomProperty
            Dim p As New CustomProperty With {.Name = Name, .Value = Value}
            mList.Add(p)
            Return p
        End Function
        Default Public ReadOnly Property Item(Index As Object) As CustomProperty
            Get
                If TypeOf Index Is String Then Return mList.First(Function(p) p.Name = CStr(Index))
                Return mList(CInt(Index) - 1)
            End Get
        End Property
        Public ReadOnly Property Count As Integer
            Get
                Return mList.Count
            End Get
        End Property
        Friend Sub Remove(p As CustomProperty)
            mList.Remove(p)
        End Sub
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mList.ToList().GetEnumerator()
        End Function
    End Class

    Public Class CustomProperty
        Public Property Name As String
        Public Property Value As Object
    End Class
End Namespace
