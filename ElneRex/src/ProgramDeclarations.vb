''' <summary>
''' What every job class shares: the Excel application the add-in runs in. ThisAddIn sets it at
''' start, before any job class is made.
''' </summary>
Module ProgramDeclarations
    Public XL As Microsoft.Office.Interop.Excel.Application
End Module
