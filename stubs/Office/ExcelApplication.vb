' Stand-in for Excel's Application object (Microsoft.Office.Interop.Excel), which needs Excel and COM.
' It keeps the open workbooks (held in ClosedXML), the active workbook and sheet, and raises the
' application events Excel raises: WorkbookOpen, WorkbookActivate, SheetActivate, SheetChange (also for
' writes made by code while EnableEvents is True) and SheetBeforeRightClick.
Namespace Microsoft.Office.Interop.Excel

    Public Class Application
        Public Event WorkbookOpen(Wb As Workbook)
        Public Event WorkbookActivate(Wb As Workbook)
        Public Event SheetActivate(Sh As Object)
        Public Event SheetChange(Sh As Object, Target As Range)
        Public Event SheetBeforeRightClick(Sh As Object, Target As Range, ByRef Cancel As Boolean)

        Public ReadOnly Property Workbooks As Workbooks
        Public Property EnableEvents As Boolean = True
        Public Property ScreenUpdating As Boolean = True
        Public Property DisplayAlerts As Boolean = True
        Public Property CutCopyMode As Object
        Public Property StatusBar As Object
        Public ReadOnly Property ActiveWindow As New Window
        ''' <summary>Network places the add-in names (address prefix) mapped to folders on this machine,
        ''' as a drive mapping would: set by the host from its settings.</summary>
        Public ReadOnly Property MappedPlaces As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        ''' <summary>Answers InputBox: given prompt, title and default, returns the text typed, or Nothing
        ''' for Cancel. The host shows a dialog; a test sets its own.</summary>
        Public Property InputBoxHandler As Func(Of String, String, Object, String)
        Private mSelection As Object

        Public Sub New()
            Workbooks = New Workbooks(Me)
            InputBoxHandler = Function(prompt, title, def)
                                  Dim s = Microsoft.VisualBasic.Interaction.InputBox(prompt, title, CStr(If(def, "")))
                                  Return If(s = "", Nothing, s)
                              End Function
        End Sub

        Public ReadOnly Property Application As Application
            Get
                Return Me
            End Get
        End Property

        Public Property ActiveWorkbook As Workbook

        Public ReadOnly Property ActiveSheet As Object
            Get
                Return ActiveWorkbook?.ActiveSheet
            End Get
        End Property

        Public Property Selection As Object
            Get
                If mSelection Is Nothing AndAlso ActiveSheet IsNot Nothing Then Return ActiveSheet.Range("A1")
                Return mSelection
            End Get
            Set(value As Object)
                mSelection = value
            End Set
        End Property

        Public ReadOnly Property ActiveCell As Range
            Get
                Dim sel = TryCast(Selection, Range)
                Return sel?.Cells(1, 1)
            End Get
        End Property

        ''' <summary>The common block of two or more ranges on one sheet, or Nothing.</summary>
        Public Function Intersect(Arg1 As Range, Arg2 As Range, Optional Arg3 As Range = Nothing) As Range
            Dim r = Arg1.IntersectWith(Arg2)
            If r IsNot Nothing AndAlso Arg3 IsNot Nothing Then r = r.IntersectWith(Arg3)
            Return r
        End Function

        ''' <summary>Excel's InputBox: the text typed (a number when Type 1 asks for one), or False on Cancel.</summary>
        Public Function InputBox(Prompt As String, Optional Title As Object = Nothing, Optional [Default] As Object = Nothing,
                                 Optional Left As Object = Nothing, Optional Top As Object = Nothing, Optional HelpFile As Object = Nothing,
                                 Optional HelpContextID As Object = Nothing, Optional Type As Object = Nothing) As Object
            Dim answer = InputBoxHandler(Prompt, CStr(If(Title, "Input")), [Default])
            If answer Is Nothing Then Return False
            Dim d As Double
            If Type IsNot Nothing AndAlso CInt(Type) = 1 AndAlso Double.TryParse(answer, d) Then Return d
            Return answer
        End Function

        Public ReadOnly Property Dialogs(index As XlBuiltInDialog) As Dialog
            Get
                Return New Dialog(index)
            End Get
        End Property

        Friend Sub OnWorkbookOpen(wb As Workbook)
            RaiseEvent WorkbookOpen(wb)
        End Sub

        ''' <summary>Makes the workbook active, as a click on its window does.</summary>
        Friend Sub ActivateWorkbook(wb As Workbook)
            If ActiveWorkbook Is wb Then Return
            ActiveWorkbook = wb
            OnWorkbookActivate(wb)
        End Sub

        Friend Sub OnWorkbookActivate(wb As Workbook)
            mSelection = Nothing
            If EnableEvents Then RaiseEvent WorkbookActivate(wb)
        End Sub

        Friend Sub OnSheetActivate(sh As Worksheet)
            mSelection = Nothing
            If EnableEvents Then RaiseEvent SheetActivate(sh)
        End Sub

        Friend Sub OnSheetChange(sh As Worksheet, target As Range)
            If EnableEvents Then RaiseEvent SheetChange(sh, target)
        End Sub

        ''' <summary>What a right-click on a cell does; True when a handler cancelled Excel's own menu.</summary>
        Public Function RightClick(target As Range) As Boolean
            Dim cancel As Boolean
            Selection = target
            If EnableEvents Then RaiseEvent SheetBeforeRightClick(target.Worksheet, target, cancel)
            Return cancel
        End Function

        ''' <summary>A local path for an address the add-in opens: a mapped network place becomes its folder.</summary>
        Friend Function LocalPath(address As String) As String
            For Each place In MappedPlaces
                If address.StartsWith(place.Key, StringComparison.OrdinalIgnoreCase) Then
                    Dim rest = address.Substring(place.Key.Length)
                    If address.StartsWith("http", StringComparison.OrdinalIgnoreCase) Then rest = Uri.UnescapeDataString(rest)
                    Return IO.Path.Combine(place.Value, rest.Replace("\"c, "/"c))
                End If
            Next
            Return address
        End Function

        Public Sub Quit()
        End Sub

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return ActiveWorkbook.Worksheets
            End Get
        End Property

        Public Function InchesToPoints(Inches As Double) As Double
            Return Inches * 72
        End Function

        Public Property PrintCommunication As Boolean = True
        Public ReadOnly Property Version As String = "16.0"
        Public ReadOnly Property Caption As String = "Microsoft Excel"
        ''' <summary>The host's window handle, where it has one.</summary>
        Public Property Hwnd As Integer
    End Class

    Public Class Window
        Public Property DisplayGridlines As Boolean = True
        Public Property DisplayHeadings As Boolean = True
        Public Property Visible As Boolean = True
        Public Property Zoom As Object = 100
    End Class

    ''' <summary>Excel's built-in dialogs. Printing is a device: the print dialog is a plain stand-in that
    ''' says what it would print and prints nothing.</summary>
    Public Class Dialog
        Private ReadOnly mIndex As XlBuiltInDialog
        ''' <summary>How many times a print dialog was shown (so a test can see it).</summary>
        Public Shared Property ShownCount As Integer
        Friend Sub New(index As XlBuiltInDialog)
            mIndex = index
        End Sub
        Public Function Show(Optional Arg1 As Object = Nothing) As Boolean
            ShownCount += 1
            System.Windows.Forms.MessageBox.Show("Printing is not available in this stand-in Excel; nothing was printed.", "Print")
            Return False
        End Function
    End Class
End Namespace
