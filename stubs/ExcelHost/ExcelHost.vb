' The host: a stand-in for Excel.exe, which can't run here. It makes the Excel Application stand-in,
' maps the network places the add-in names to local folders (places.txt), and loads the add-in as VSTO
' does: the ribbon collection first, then ThisAddIn's Startup.
Imports System.IO
Imports System.Reflection
Imports Microsoft.Office.Tools
Imports Excel = Microsoft.Office.Interop.Excel

Public Class ExcelHost
    Public ReadOnly Property App As Excel.Application
    Public ReadOnly Property AddIn As AddInBase

    Private Sub New(app As Excel.Application, addIn As AddInBase)
        Me.App = app
        Me.AddIn = addIn
    End Sub

    ''' <summary>Starts Excel with the add-in (ElneRex.dll beside the host), as the Office runtime does.</summary>
    Public Shared Function Start() As ExcelHost
        Dim folder = Path.GetDirectoryName(GetType(ExcelHost).Assembly.Location)
        Dim app As New Excel.Application
        Dim places = Path.Combine(folder, "places.txt")
        If File.Exists(places) Then
            For Each line In File.ReadAllLines(places)
                If line.Trim() = "" OrElse line.StartsWith("#") Then Continue For
                Dim parts = line.Split("|"c)
                app.MappedPlaces(parts(0)) = Path.GetFullPath(Path.Combine(folder, parts(1)))
            Next
        End If
        Dim asm = Assembly.LoadFrom(Path.Combine(folder, "ElneRex.dll"))
        Dim addIn = DirectCast(Activator.CreateInstance(asm.GetType("ElneRex.ThisAddIn")), AddInBase)
        addIn.Start(app)
        Return New ExcelHost(app, addIn)
    End Function

    Public Sub [Stop]()
        AddIn.Stop()
    End Sub
End Class

Module Program
    <STAThread>
    Sub Main(args As String())
        Application.EnableVisualStyles()
        Dim host = ExcelHost.Start()
        Dim window As New HostWindow(host)
        For Each file In args
            host.App.Workbooks.Open(Path.GetFullPath(file))
        Next
        Application.Run(window)
        host.Stop()
    End Sub
End Module
