''' <summary>
''' Copies selected custom document properties of an Excel workbook into eight private fields by
''' matching each property's Name against a fixed list of strings in a Select Case. The
''' parameterless constructor reads the add-in's current active workbook, while the other reads a
''' workbook passed in, and both run the same loop. Values are captured once at construction, so
''' later edits to the workbook are not seen, and the setters change only the cached fields without
''' writing anything back. If one of the eight names is absent from the workbook, its field stays
''' Nothing.
''' </summary>
Friend Class GetCustomDocumentProperties
    ''' <summary>
    ''' The fields are declared without a type, so they are Object and hold whatever type each
    ''' property's Value has, such as a string, number or date.
    ''' </summary>
    Private mSource
    Private mWorkbookID
    Private mMajorVersion
    Private mMinorVersion
    Private mRevision
    Private mRevDate
    Private mIssuedTo
    Private mIssueDate
    Public Sub New()
        ' Needs an open active workbook, because when Excel has none, ActiveWorkbook is Nothing
        ' and reading CustomDocumentProperties fails.
        For Each CustProp As Microsoft.Office.Core.DocumentProperty In CType(Globals.ThisAddIn.Application.ActiveWorkbook, Microsoft.Office.Interop.Excel.Workbook).CustomDocumentProperties
            Select Case CustProp.Name
                Case "Source"
                    mSource = CustProp.Value
                Case "WorkbookID"
                    mWorkbookID = CustProp.Value
                Case "Major Version"
                    mMajorVersion = CustProp.Value
                Case "Minor Version"
                    mMinorVersion = CustProp.Value
                Case "Revision"
                    mRevision = CustProp.Value
                Case "RevDate"
                    mRevDate = CustProp.Value
                Case "IssuedTo"
                    mIssuedTo = CustProp.Value
                Case "IssueDate"
                    mIssueDate = CustProp.Value
                ' Custom properties with any other name are passed over without being stored.
                Case Else
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Repeats the name list of the parameterless constructor, so a name added to one loop must
    ''' also be added to the other for both constructors to fill the same fields.
    ''' </summary>
    Public Sub New(ActiveWorkbook As Microsoft.Office.Interop.Excel.Workbook)
        For Each CustProp As Microsoft.Office.Core.DocumentProperty In ActiveWorkbook.CustomDocumentProperties
            Select Case CustProp.Name
                Case "Source"
                    mSource = CustProp.Value
                Case "WorkbookID"
                    mWorkbookID = CustProp.Value
                Case "Major Version"
                    mMajorVersion = CustProp.Value
                Case "Minor Version"
                    mMinorVersion = CustProp.Value
                Case "Revision"
                    mRevision = CustProp.Value
                Case "RevDate"
                    mRevDate = CustProp.Value
                Case "IssuedTo"
                    mIssuedTo = CustProp.Value
                Case "IssueDate"
                    mIssueDate = CustProp.Value
                Case Else
            End Select
        Next
    End Sub
    Public Property Source
        Get
            Return mSource
        End Get
        Set(value)
            mSource = value
        End Set
    End Property
    Public Property WorkbookID
        Get
            Return mWorkbookID
        End Get
        Set(value)
            mWorkbookID = value
        End Set
    End Property
    Public Property MajorVersion
        Get
            Return mMajorVersion
        End Get
        Set(value)
            mMajorVersion = value
        End Set
    End Property
    Public Property MinorVersion
        Get
            Return mMinorVersion
        End Get
        Set(value)
            mMinorVersion = value
        End Set
    End Property
    Public Property Revision
        Get
            Return mRevision
        End Get
        Set(value)
            mRevision = value
        End Set
    End Property
    Public Property RevDate
        Get
            Return mRevDate
        End Get
        Set(value)
            mRevDate = value
        End Set
    End Property
    Public Property IssuedTo
        Get
            Return mIssuedTo
        End Get
        Set(value)
            mIssuedTo = value
        End Set
    End Property
    Public Property IssueDate
        Get
            Return mIssueDate
        End Get
        Set(value)
            mIssueDate = value
        End Set
    End Property
End Class
