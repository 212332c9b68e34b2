' Stand-in for Excel's Worksheet and Names (Microsoft.Office.Interop.Excel), over a ClosedXML sheet.
' Range(name) finds a sheet-scoped name first, then a workbook name, ignoring case, as Excel does.
Imports ClosedXML.Excel

Namespace Microsoft.Office.Interop.Excel

    Public Class Worksheet
        Friend XL As IXLWorksheet
        Private mCodeName As String

        Public ReadOnly Property Parent As Workbook
        Public ReadOnly Property Shapes As Shapes
        Public ReadOnly Property PageSetup As New PageSetup(Me)
        Public ReadOnly Property CustomProperties As New CustomProperties

        Friend Sub New(wb As Workbook, ws As IXLWorksheet, codeName As String)
            Parent = wb
            XL = ws
            mCodeName = codeName
            Shapes = New Shapes(Me)
        End Sub

        Public ReadOnly Property Application As Application
            Get
                Return Parent.Application
            End Get
        End Property

        Public Property Name As String
            Get
                Return XL.Name
            End Get
            Set(value As String)
                XL.Name = value
            End Set
        End Property

        Public ReadOnly Property CodeName As String
            Get
                Return mCodeName
            End Get
        End Property

        Public ReadOnly Property Index As Integer
            Get
                Return Parent.SheetList.IndexOf(Me) + 1
            End Get
        End Property

        Public Property Visible As XlSheetVisibility
            Get
                Select Case XL.Visibility
                    Case XLWorksheetVisibility.Hidden : Return XlSheetVisibility.xlSheetHidden
                    Case XLWorksheetVisibility.VeryHidden : Return XlSheetVisibility.xlSheetVeryHidden
                    Case Else : Return XlSheetVisibility.xlSheetVisible
                End Select
            End Get
            Set(value As XlSheetVisibility)
                Select Case value
                    Case XlSheetVisibility.xlSheetHidden, 0 : XL.Visibility = XLWorksheetVisibility.Hidden
                    Case XlSheetVisibility.xlSheetVeryHidden : XL.Visibility = XLWorksheetVisibility.VeryHidden
                    Case Else : XL.Visibility = XLWorksheetVisibility.Visible
                End Select
            End Set
        End Property

        ''' <summary>A cell block by address ("A1", "A1:C3"), by defined name, or between two cells.</summary>
        Public ReadOnly Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
            Get
                If Cell2 IsNot Nothing AndAlso Not TypeOf Cell2 Is System.Reflection.Missing Then
                    Dim a = If(TypeOf Cell1 Is Range, DirectCast(Cell1, Range), Range(Cell1))
                    Dim b = If(TypeOf Cell2 Is Range, DirectCast(Cell2, Range), Range(Cell2))
                    Return New Range(Me, Math.Min(a.Row, b.Row), Math.Min(a.Column, b.Column),
                                     Math.Max(a.LastRow, b.LastRow), Math.Max(a.LastColumn, b.LastColumn))
                End If
                If TypeOf Cell1 Is Range Then Return DirectCast(Cell1, Range)
                Dim text = CStr(Cell1).Trim()
                Dim found = Names.Resolve(text)
                If found IsNot Nothing Then Return found
                Return Global.Microsoft.Office.Interop.Excel.Range.FromAddress(Me, text)
            End Get
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, Global.Microsoft.Office.Interop.Excel.Range.MaxRows, Global.Microsoft.Office.Interop.Excel.Range.MaxColumns)
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return Cells.Rows
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return Cells.Columns
            End Get
        End Property

        Public ReadOnly Property UsedRange As Range
            Get
                Dim used = XL.RangeUsed()
                If used Is Nothing Then Return Range("A1")
                Return New Range(Me, used.FirstRow.RowNumber, used.FirstColumn.ColumnNumber, used.LastRow.RowNumber, used.LastColumn.ColumnNumber)
            End Get
        End Property

        ''' <summary>Names on this sheet's scope, with the workbook's behind them.</summary>
        Public ReadOnly Property Names As Names
            Get
                Return New Names(Parent, Me)
            End Get
        End Property

        Public Function ChartObjects(Optional Index As Object = Nothing) As Object
            If Index Is Nothing Then Return Shapes.Charts
            Return Shapes.Item(Index)
        End Function

        Public Sub Activate()
            Parent.SetActiveSheet(Me)
        End Sub

        ''' <summary>
        ''' Replace is ignored and the sheet only becomes active, unlike Excel, where Replace set to
        ''' False adds the sheet to the current group of selected sheets.
        ''' </summary>
        Public Sub [Select](Optional Replace As Object = Nothing)
            Activate()
        End Sub

        ''' <summary>
        ''' Does nothing in this stub, unlike Excel, which recalculates the sheet's formulas.
        ''' </summary>
        Public Sub Calculate()
        End Sub

        ''' <summary>
        ''' Every argument is ignored and nothing is protected here, unlike Excel, where a protected
        ''' sheet refuses changes to locked cells.
        ''' </summary>
        Public Sub Protect(Optional Password As Object = Nothing, Optional DrawingObjects As Object = Nothing, Optional Contents As Object = Nothing,
                           Optional Scenarios As Object = Nothing, Optional UserInterfaceOnly As Object = Nothing)
        End Sub

        ''' <summary>
        ''' No password is checked here, unlike Excel, which raises an error when a protected sheet
        ''' is given the wrong password.
        ''' </summary>
        Public Sub Unprotect(Optional Password As Object = Nothing)
        End Sub

        ''' <summary>Copies the sheet beside another, in that sheet's workbook. A copy in the same workbook is
        ''' named "Name (2)" and its CodeName is the original's with a number added, as Excel names them.</summary>
        Public Sub Copy(Optional Before As Object = Nothing, Optional After As Object = Nothing)
            ' When neither Before nor After is given, the copy goes to the end of this workbook.
            ' Excel instead puts the copy in a new workbook.
            Dim target = If(DirectCast(If(After, Before), Worksheet)?.Parent, Parent)
            target.CheckStructure()
            Dim newName = Name
            Dim n = 2
            Do While target.SheetList.Any(Function(s) String.Equals(s.Name, newName, StringComparison.OrdinalIgnoreCase))
                newName = BaseName(Name) & " (" & n & ")"
                n += 1
            Loop
            Dim pos As Integer
            If After IsNot Nothing Then
                pos = target.SheetList.IndexOf(DirectCast(After, Worksheet)) + 1
            ElseIf Before IsNot Nothing Then
                pos = target.SheetList.IndexOf(DirectCast(Before, Worksheet))
            Else
                pos = target.SheetList.Count
            End If
            Dim copied = XL.CopyTo(target.XL, newName, pos + 1)
            Dim newCode = mCodeName
            Dim k = 1
            Do While target.SheetList.Any(Function(s) s.CodeName = newCode)
                newCode = mCodeName & k
                k += 1
            Loop
            Dim sh As New Worksheet(target, copied, newCode)
            Shapes.CopyTo(sh.Shapes)
            target.SheetList.Insert(pos, sh)
            sh.Activate()
        End Sub

        ''' <summary>Pastes what was last copied (a shape) onto the sheet.</summary>
        Public Sub Paste(Optional Destination As Object = Nothing, Optional Link As Object = Nothing)
            ' Only a Shape held in Application.CutCopyMode is pasted, and anything else is
            ' silently skipped. Excel instead pastes whatever is on the clipboard, and there
            ' CutCopyMode is only a mode value.
            Dim copied = TryCast(Application.CutCopyMode, Shape)
            If copied Is Nothing Then Return
            Dim s = Shapes.AddCopy(copied)
            Dim dest = TryCast(Destination, Range)
            If dest IsNot Nothing Then s.Left = CSng(dest.Left) : s.Top = CSng(dest.Top)
        End Sub

        Private Shared Function BaseName(name As String) As String
            Dim i = name.LastIndexOf(" (")
            Return If(i > 0 AndAlso name.EndsWith(")"), name.Substring(0, i), name)
        End Function

        Public Sub Delete()
            Parent.CheckStructure()
            If Parent.Application.DisplayAlerts AndAlso
               System.Windows.Forms.MessageBox.Show("Microsoft Excel will permanently delete this sheet. Do you want to continue?", "Microsoft Excel",
                                                    System.Windows.Forms.MessageBoxButtons.OKCancel) <> System.Windows.Forms.DialogResult.OK Then Return
            Dim wasActive = Parent.ActiveSheet Is Me
            Parent.SheetList.Remove(Me)
            XL.Delete()
            If wasActive AndAlso Parent.SheetList.Count > 0 Then Parent.SheetList(0).Activate()
        End Sub
    End Class

    ''' <summary>Defined names of a workbook, or of one sheet's scope with the workbook's behind.</summary>
    Public Class Names
        Implements IEnumerable
        Private ReadOnly mWb As Workbook
        Private ReadOnly mSheet As Worksheet

        Friend Sub New(wb As Workbook, sheet As Worksheet)
            mWb = wb
            mSheet = sheet
        End Sub

        Private Function Find(name As String) As IXLDefinedName
            Dim dn As IXLDefinedName = Nothing
            If mSheet IsNot Nothing AndAlso mSheet.XL.DefinedNames.TryGetValue(name, dn) Then Return dn
            If mSheet Is Nothing Then
                For Each ws In mWb.XL.Worksheets
                    If ws.DefinedNames.TryGetValue(name, dn) Then Return dn
                Next
            End If
            If mWb.XL.DefinedNames.TryGetValue(name, dn) Then Return dn
            Return Nothing
        End Function

        ''' <summary>The block a name refers to, or Nothing where there is no such name.</summary>
        Friend Function Resolve(name As String) As Range
            If name.Contains("!") OrElse name.Contains(":") Then Return Nothing
            Dim dn = Find(name)
            If dn Is Nothing Then Return Nothing
            Dim r = dn.Ranges.FirstOrDefault()
            If r Is Nothing Then Return Nothing
            Dim sh = mWb.SheetList.First(Function(s) s.XL Is r.Worksheet OrElse s.Name = r.Worksheet.Name)
            Return New Range(sh, r.RangeAddress.FirstAddress.RowNumber, r.RangeAddress.FirstAddress.ColumnNumber,
                             r.RangeAddress.LastAddress.RowNumber, r.RangeAddress.LastAddress.ColumnNumber)
        End Function

        Default Public ReadOnly Property Item(index As Object) As Name
            Get
                ' A number given as the index is looked up as a name's text, unlike Excel, where
                ' Names(1) is the first name in the collection.
                Dim dn = Find(CStr(index))
                If dn Is Nothing Then Throw New System.Runtime.InteropServices.COMException("No name '" & CStr(index) & "'")
                Return New Name(Me, CStr(index), dn)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return All().Count
            End Get
        End Property

        ''' <summary>
        ''' For a workbook's Names, only workbook-scope names are listed and counted here. Excel's
        ''' Workbook.Names also holds each sheet's own names, given as "Sheet!name".
        ''' </summary>
        Private Function All() As List(Of Name)
            Dim list As New List(Of Name)
            If mSheet IsNot Nothing Then
                For Each dn In mSheet.XL.DefinedNames
                    list.Add(New Name(Me, dn.Name, dn))
                Next
            End If
            For Each dn In mWb.XL.DefinedNames
                list.Add(New Name(Me, dn.Name, dn))
            Next
            Return list
        End Function

        ''' <summary>Adds a name for a block: on the sheet's scope where these are a sheet's names. A name
        ''' already there is replaced, as in Excel.</summary>
        Public Function Add(Name As String, RefersTo As Object) As Name
            Dim scope = If(mSheet IsNot Nothing, mSheet.XL.DefinedNames, mWb.XL.DefinedNames)
            If scope.Contains(Name) Then scope.Delete(Name)
            Dim r = TryCast(RefersTo, Range)
            If r Is Nothing Then
                Dim text = CStr(RefersTo).TrimStart("="c)
                If mSheet IsNot Nothing Then mSheet.XL.DefinedNames.Add(Name, text) Else mWb.XL.DefinedNames.Add(Name, text)
            ElseIf mSheet IsNot Nothing Then
                mSheet.XL.DefinedNames.Add(Name, r.XLRange)
            Else
                mWb.XL.DefinedNames.Add(Name, r.XLRange)
            End If
            Return Item(Name)
        End Function

        Friend Sub Delete(dn As IXLDefinedName)
            If mSheet IsNot Nothing AndAlso mSheet.XL.DefinedNames.Contains(dn.Name) AndAlso mSheet.XL.DefinedNames.First(Function(d) d.Name = dn.Name) Is dn Then
                mSheet.XL.DefinedNames.Delete(dn.Name)
            ElseIf mWb.XL.DefinedNames.Contains(dn.Name) Then
                mWb.XL.DefinedNames.Delete(dn.Name)
            Else
                For Each ws In mWb.XL.Worksheets
                    If ws.DefinedNames.Contains(dn.Name) Then ws.DefinedNames.Delete(dn.Name) : Exit For
                Next
            End If
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return All().GetEnumerator()
        End Function
    End Class

    Public Class Name
        Private ReadOnly mNames As Names
        Private ReadOnly mDn As IXLDefinedName
        Friend Sub New(names As Names, text As String, dn As IXLDefinedName)
            mNames = names
            Me.Name = text
            mDn = dn
        End Sub
        Public ReadOnly Property Name As String
        Public ReadOnly Property RefersTo As String
            Get
                Return "=" & mDn.RefersTo
            End Get
        End Property
        Public ReadOnly Property RefersToRange As Range
            Get
                Return mNames.Resolve(Name)
            End Get
        End Property
        Public Sub Delete()
            mNames.Delete(mDn)
        End Sub
    End Class
End Namespace
