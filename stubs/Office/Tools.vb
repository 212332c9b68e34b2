' Stand-in for Microsoft.Office.Tools (the VSTO runtime): the add-in base class the host starts, and the
' custom task panes (a UserControl with a title, shown docked by the host while Visible).
Imports System.Windows.Forms

Namespace Microsoft.Office.Tools

    Public Class CustomTaskPane
        Public ReadOnly Property Control As UserControl
        Public ReadOnly Property Title As String
        Public Property Width As Integer = 300
        Public Event VisibleChanged As EventHandler
        Private mVisible As Boolean
        Friend Sub New(control As UserControl, title As String)
            Me.Control = control
            Me.Title = title
        End Sub
        Public Property Visible As Boolean
            Get
                Return mVisible
            End Get
            Set(value As Boolean)
                If mVisible = value Then Return
                mVisible = value
                RaiseEvent VisibleChanged(Me, EventArgs.Empty)
            End Set
        End Property
    End Class

    Public Class CustomTaskPaneCollection
        Implements IEnumerable
        Private ReadOnly mList As New List(Of CustomTaskPane)
        Public Event PanesChanged As EventHandler
        Public Function Add(control As UserControl, title As String) As CustomTaskPane
            Dim p As New CustomTaskPane(control, title)
            mList.Add(p)
            RaiseEvent PanesChanged(Me, EventArgs.Empty)
            Return p
        End Function
        Public ReadOnly Property Count As Integer
            Get
                Return mList.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(index As Integer) As CustomTaskPane
            Get
                Return mList(index)
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mList.GetEnumerator()
        End Function
    End Class

    ''' <summary>What VSTO's runtime does with an add-in: sets its Application, makes its ribbons, then
    ''' runs Startup. The host calls Start; Shutdown on close.</summary>
    Public MustInherit Class AddInBase
        Public Property Application As Microsoft.Office.Interop.Excel.Application
        Public ReadOnly Property CustomTaskPanes As New CustomTaskPaneCollection
        Public Property Ribbons As Ribbon.RibbonBase()
        Protected MustOverride Function CreateRibbonObjects() As Ribbon.RibbonBase()
        Protected MustOverride Sub OnStartup()
        Protected MustOverride Sub OnShutdown()

        Public Sub Start(app As Microsoft.Office.Interop.Excel.Application)
            Application = app
            Ribbons = CreateRibbonObjects()
            OnStartup()
        End Sub

        Public Sub [Stop]()
            OnShutdown()
        End Sub
    End Class
End Namespace
