Imports System.IO
Imports Excel = Microsoft.Office.Interop.Excel

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Starts the add-in the way the host does and opens copies of the shipped workbooks.</summary>
Friend Module TestHost
    ''' <summary>The add-in started in a new stand-in Excel, through the host's own start path.</summary>
    Function StartAddIn() As ExcelHost.ExcelHost
        Return ExcelHost.ExcelHost.Start()
    End Function

    ''' <summary>The folder the shipped workbooks are copied to beside the host.</summary>
    ReadOnly Property WorkbooksFolder As String
        Get
            Return Path.Combine(Path.GetDirectoryName(GetType(ExcelHost.ExcelHost).Assembly.Location), "workbooks")
        End Get
    End Property

    ''' <summary>The workbook's sheet of that CodeName, as the add-in finds its sheets.</summary>
    Function SheetByCodeName(wb As Excel.Workbook, codeName As String) As Excel.Worksheet
        Return wb.Worksheets.Cast(Of Excel.Worksheet)().Single(Function(ws) ws.CodeName = codeName)
    End Function

    ''' <summary>Opens a copy (in a new temp folder) of a shipped workbook, so a test never changes it.</summary>
    Function OpenCopy(host As ExcelHost.ExcelHost, relativePath As String) As Excel.Workbook
        Dim folder = Path.Combine(Path.GetTempPath(), "ElneRexTests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Dim copy = Path.Combine(folder, Path.GetFileName(relativePath))
        File.Copy(Path.Combine(WorkbooksFolder, relativePath), copy)
        Return host.App.Workbooks.Open(copy)
    End Function
End Module

''' <summary>
''' Answers the modal forms and message boxes a job shows, as a user would: each queued answer is
''' given the next form it accepts. A message box nobody queued an answer for is closed with its
''' default button, and its text is kept in Messages.
''' </summary>
Friend NotInheritable Class FormDriver
    Implements IDisposable
    Private ReadOnly mTimer As New Timer With {.Interval = 50}
    Private ReadOnly mAnswers As New Queue(Of KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form)))
    Public ReadOnly Property Messages As New List(Of String)

    Public Sub New()
        AddHandler mTimer.Tick, AddressOf Tick
        mTimer.Start()
    End Sub

    ''' <summary>The next form of type T gets this answer (the action closes it, e.g. by a button's PerformClick).
    ''' It runs from the form's own message loop, so a dialog it opens gets answered in turn.</summary>
    Public Sub Answer(Of T As Form)(act As Action(Of T))
        mAnswers.Enqueue(New KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form))(Function(f) TypeOf f Is T, Sub(f) act(DirectCast(f, T))))
    End Sub

    ''' <summary>The next message box is answered with the button of this text ("Yes", "No", "OK", "Cancel").</summary>
    Public Sub AnswerMessage(buttonText As String)
        mAnswers.Enqueue(New KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form))(AddressOf IsMessageBox,
                                                                                  Sub(f)
                                                                                      Messages.Add(MessageText(f))
                                                                                      Press(f, buttonText)
                                                                                  End Sub))
    End Sub

    Private Shared Function IsMessageBox(f As Form) As Boolean
        Return f.GetType().Name = "MessageBoxForm"
    End Function

    Private Shared Function MessageText(f As Form) As String
        Dim field = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return f.Text & ": " & CStr(field?.GetValue(f))
    End Function

    Private Shared Sub Press(f As Form, buttonText As String)
        Dim b = f.Controls.OfType(Of Button)().FirstOrDefault(Function(x) x.Text.Replace("&", "") = buttonText)
        If b IsNot Nothing Then b.PerformClick() Else f.Close()
    End Sub

    Private Sub Tick(sender As Object, e As EventArgs)
        For Each f In Application.OpenForms.Cast(Of Form)().Reverse().ToList()
            If Not f.Visible Then Continue For
            If mAnswers.Count > 0 AndAlso mAnswers.Peek().Key(f) Then
                Dim answer = mAnswers.Dequeue().Value
                f.BeginInvoke(Sub() answer(f))
            ElseIf IsMessageBox(f) Then
                Messages.Add(MessageText(f))
                f.Close()
            End If
            Exit For
        Next
    End Sub

    Public ReadOnly Property Pending As Integer
        Get
            Return mAnswers.Count
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        mTimer.Stop()
        mTimer.Dispose()
    End Sub
End Class
