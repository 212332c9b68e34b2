' Stand-in for Excel's Workbooks and Workbook (Microsoft.Office.Interop.Excel). The workbook's content
' lives in a ClosedXML XLWorkbook; what ClosedXML does not expose (each sheet's CodeName, shapes and
' charts by name) is read from the file with DocumentFormat.OpenXml and kept here.
Imports ClosedXML.Excel
Imports DocumentFormat.OpenXml.Packaging

Namespace Microsoft.Office.Interop.Excel

    Public Class Workbooks
        Implements IEnumerable
        Private ReadOnly mApp As Application
        Private ReadOnly mList As New List(Of Workbook)

        Friend Sub New(app As Application)
            mApp = app
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return mList.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Object) As Workbook
            Get
                ' A name that matches no open workbook makes First throw
                ' InvalidOperationException, where Excel raises a COM subscript-out-of-range
                ' error.
                If TypeOf index Is String Then Return mList.First(Function(w) String.Equals(w.Name, CStr(index), StringComparison.OrdinalIgnoreCase))
                Return mList(CInt(index) - 1)
            End Get
        End Property

        ''' <summary>Opens an .xlsx from a local path or a mapped network address, makes it active and raises
        ''' WorkbookOpen then WorkbookActivate, as Excel does. Other formats fail as they would for a reader
        ''' without them.</summary>
        Public Function Open(Filename As String, Optional UpdateLinks As Object = Nothing, Optional [ReadOnly] As Object = Nothing) As Workbook
            ' UpdateLinks and ReadOnly are ignored here, while Excel uses them to update external
            ' links and to open the file read-only.
            Dim path = mApp.LocalPath(Filename)
            Dim existing = mList.FirstOrDefault(Function(w) String.Equals(w.FullName, IO.Path.GetFullPath(path), StringComparison.OrdinalIgnoreCase))
            If existing IsNot Nothing Then
                existing.Activate()
                Return existing
            End If
            If Not IO.File.Exists(path) Then Throw New IO.FileNotFoundException("'" & Filename & "' could not be found.", Filename)
            If Not path.EndsWith(".xlsx", StringComparison.OrdinalIgnoreCase) Then
                Throw New NotSupportedException("This stand-in Excel opens .xlsx workbooks only: " & IO.Path.GetFileName(path))
            End If
            Dim wb As New Workbook(mApp, New XLWorkbook(path), IO.Path.GetFullPath(path))
            mList.Add(wb)
            mApp.ActiveWorkbook = wb
            mApp.OnWorkbookOpen(wb)
            mApp.OnWorkbookActivate(wb)
            Return wb
        End Function

        Public Function Add() As Workbook
            Dim xwb As New XLWorkbook()
            xwb.AddWorksheet("Sheet1")
            ' The name follows the count of open workbooks, so with Book1 and Book2 open, closing
            ' Book1 and adding gives a second Book2, whereas Excel keeps its own running counter.
            Dim wb As New Workbook(mApp, xwb, "Book" & (mList.Count + 1))
            mList.Add(wb)
            wb.Activate()
            Return wb
        End Function

        Friend Sub Remove(wb As Workbook)
            mList.Remove(wb)
            If mApp.ActiveWorkbook Is wb Then
                mApp.ActiveWorkbook = Nothing
                If mList.Count > 0 Then mList.Last.Activate()
            End If
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mList.ToList().GetEnumerator()
        End Function
    End Class

    Public Class Workbook
        Friend ReadOnly XL As XLWorkbook
        Private mFullName As String
        Private mSheets As New List(Of Worksheet)
        Private mActiveSheet As Worksheet
        Private mPassword As String

        Public ReadOnly Property Application As Application
        Public ReadOnly Property CustomDocumentProperties As Microsoft.Office.Core.DocumentProperties
        Public Property Saved As Boolean = True
        Friend ReadOnly Window As New Window(Me)

        Friend Sub New(app As Application, xwb As XLWorkbook, fullName As String)
            Me.Application = app
            XL = xwb
            mFullName = fullName
            CustomDocumentProperties = New Microsoft.Office.Core.DocumentProperties(xwb)
            Dim codeNames = ReadCodeNames(fullName)
            Dim drawings = DrawingReader.Read(fullName)
            For Each ws In xwb.Worksheets
                Dim sh As New Worksheet(Me, ws, If(codeNames.ContainsKey(ws.Name), codeNames(ws.Name), ws.Name))
                If drawings.ContainsKey(ws.Name) Then sh.Shapes.Load(drawings(ws.Name))
                mSheets.Add(sh)
            Next
            mActiveSheet = If(mSheets.FirstOrDefault(Function(s) s.XL.TabActive), mSheets.FirstOrDefault())
        End Sub

        Private Shared Function ReadCodeNames(path As String) As Dictionary(Of String, String)
            Dim result As New Dictionary(Of String, String)
            If Not IO.File.Exists(path) Then Return result
            Using doc = SpreadsheetDocument.Open(path, False)
                Dim wbPart = doc.WorkbookPart
                For Each s In wbPart.Workbook.Sheets.Elements(Of DocumentFormat.OpenXml.Spreadsheet.Sheet)()
                    Dim part = TryCast(wbPart.GetPartById(s.Id.Value), WorksheetPart)
                    Dim code = part?.Worksheet.SheetProperties?.CodeName?.Value
                    If code IsNot Nothing Then result(s.Name.Value) = code
                Next
            End Using
            Return result
        End Function

        Public ReadOnly Property FullName As String
            Get
                Return mFullName
            End Get
        End Property

        Public ReadOnly Property Name As String
            Get
                Return IO.Path.GetFileName(mFullName)
            End Get
        End Property

        Public ReadOnly Property Path As String
            Get
                Return IO.Path.GetDirectoryName(mFullName)
            End Get
        End Property

        Friend ReadOnly Property SheetList As List(Of Worksheet)
            Get
                Return mSheets
            End Get
        End Property

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return New Sheets(Me)
            End Get
        End Property

        Public ReadOnly Property Sheets As Sheets
            Get
                Return New Sheets(Me)
            End Get
        End Property

        Public ReadOnly Property Names As Names
            Get
                Return New Names(Me, Nothing)
            End Get
        End Property

        Public ReadOnly Property ActiveSheet As Object
            Get
                Return mActiveSheet
            End Get
        End Property

        Friend Sub SetActiveSheet(sh As Worksheet)
            ' A sheet of another workbook brings its workbook to the front, even where it is that one's active sheet.
            If mActiveSheet Is sh Then Application.ActivateWorkbook(Me) : Return
            mActiveSheet = sh
            Application.ActivateWorkbook(Me)
            Application.OnSheetActivate(sh)
        End Sub

        Public Sub Activate()
            Application.ActivateWorkbook(Me)
        End Sub

        Public ReadOnly Property ProtectStructure As Boolean
            Get
                Return mPassword IsNot Nothing OrElse XL.IsProtected
            End Get
        End Property

        Public Sub Protect(Optional Password As Object = Nothing, Optional [Structure] As Object = Nothing, Optional Windows As Object = Nothing)
            ' Structure and Windows are ignored, so any call, with or without a password, makes
            ' ProtectStructure true.
            mPassword = CStr(If(Password, ""))
        End Sub

        ''' <summary>Lifts the structure protection; a wrong password fails as in Excel.</summary>
        Public Sub Unprotect(Optional Password As Object = Nothing)
            If mPassword IsNot Nothing AndAlso mPassword <> CStr(If(Password, "")) Then
                Throw New System.Runtime.InteropServices.COMException("The password you supplied is not correct.")
            End If
            mPassword = Nothing
            ' Protection saved in the file is checked by ClosedXML against its password hash.
            If XL.IsProtected Then
                Try
                    XL.Unprotect(CStr(If(Password, "")))
                Catch ex As Exception
                    Throw New System.Runtime.InteropServices.COMException("The password you supplied is not correct.")
                End Try
            End If
        End Sub

        ''' <summary>Fails, as Excel does, where the workbook's structure is protected.</summary>
        Friend Sub CheckStructure()
            If ProtectStructure Then Throw New System.Runtime.InteropServices.COMException("Workbook is protected and cannot be changed.")
        End Sub

        Public Sub Save()
            SaveAs(mFullName)
        End Sub

        ''' <summary>Saves as .xlsx with ClosedXML, then writes back each sheet's CodeName.</summary>
        Public Sub SaveAs(Filename As Object)
            ' The file is always written as .xlsx by ClosedXML, whatever the extension, and
            ' Excel's FileFormat choice is not offered.
            Dim path = IO.Path.GetFullPath(CStr(Filename))
            XL.SaveAs(path)
            Using doc = SpreadsheetDocument.Open(path, True)
                Dim wbPart = doc.WorkbookPart
                For Each s In wbPart.Workbook.Sheets.Elements(Of DocumentFormat.OpenXml.Spreadsheet.Sheet)()
                    Dim sh = mSheets.FirstOrDefault(Function(x) x.Name = s.Name.Value)
                    Dim part = TryCast(wbPart.GetPartById(s.Id.Value), WorksheetPart)
                    If sh Is Nothing OrElse part Is Nothing Then Continue For
                    Dim ws = part.Worksheet
                    If ws.SheetProperties Is Nothing Then ws.InsertAt(New DocumentFormat.OpenXml.Spreadsheet.SheetProperties(), 0)
                    ws.SheetProperties.CodeName = sh.CodeName
                    ws.Save()
                Next
            End Using
            mFullName = path
            Saved = True
        End Sub

        Public Sub Close(Optional SaveChanges As Object = Nothing)
            ' With SaveChanges left out, unsaved changes are dropped without the prompt Excel
            ' would show.
            If SaveChanges IsNot Nothing AndAlso CBool(SaveChanges) Then Save()
            Application.Workbooks.Remove(Me)
        End Sub
    End Class

    ''' <summary>A workbook's sheets, counted from 1, or found by name.</summary>
    Public Class Sheets
        Implements IEnumerable
        Private ReadOnly mWb As Workbook
        Friend Sub New(wb As Workbook)
            mWb = wb
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return mWb.SheetList.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(index As Object) As Object
            Get
                If TypeOf index Is String Then
                    Dim sh = mWb.SheetList.FirstOrDefault(Function(s) String.Equals(s.Name, CStr(index), StringComparison.OrdinalIgnoreCase))
                    If sh Is Nothing Then Throw New System.Runtime.InteropServices.COMException("Subscript out of range: no sheet '" & CStr(index) & "'")
                    Return sh
                End If
                Return mWb.SheetList(CInt(index) - 1)
            End Get
        End Property
        ''' <summary>Adds a new sheet after the given one (or at the end).</summary>
        Public Function Add(Optional Before As Object = Nothing, Optional After As Object = Nothing, Optional Count As Object = Nothing, Optional Type As Object = Nothing) As Worksheet
            mWb.CheckStructure()
            Dim n = 1
            Do While mWb.XL.Worksheets.Any(Function(w) w.Name = "Sheet" & n)
                n += 1
            Loop
            ' Count and Type are ignored, and with neither Before nor After the new sheet goes
            ' last, whereas Excel puts it before the active sheet.
            Dim pos = mWb.SheetList.Count
            If After IsNot Nothing Then pos = mWb.SheetList.IndexOf(DirectCast(After, Worksheet)) + 1
            If Before IsNot Nothing Then pos = mWb.SheetList.IndexOf(DirectCast(Before, Worksheet))
            Dim ws = mWb.XL.Worksheets.Add("Sheet" & n, pos + 1)
            Dim sh As New Worksheet(mWb, ws, "Sheet" & n)
            mWb.SheetList.Insert(pos, sh)
            sh.Activate()
            Return sh
        End Function
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mWb.SheetList.ToList().GetEnumerator()
        End Function
    End Class
End Namespace
