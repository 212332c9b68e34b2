'------------------------------------------------------------------------------
' The add-in's plumbing, as VSTO's designer lays it out: the base class the Office runtime (here the
' stand-in host) starts, the Startup and Shutdown events, and Globals.
'------------------------------------------------------------------------------
Partial Public NotInheritable Class ThisAddIn
    Inherits Microsoft.Office.Tools.AddInBase

    Friend Event Startup As System.EventHandler
    Friend Event Shutdown As System.EventHandler

    Public Sub New()
        Globals.ThisAddIn = Me
        Globals.Factory = New ApplicationFactory
    End Sub

    Protected Overrides Function CreateRibbonObjects() As Microsoft.Office.Tools.Ribbon.RibbonBase()
        Globals.Ribbons = New ThisRibbonCollection(Globals.Factory.GetRibbonFactory())
        Return New Microsoft.Office.Tools.Ribbon.RibbonBase() {Globals.Ribbons.Ribbon1}
    End Function

    Protected Overrides Sub OnStartup()
        RaiseEvent Startup(Me, System.EventArgs.Empty)
    End Sub

    Protected Overrides Sub OnShutdown()
        RaiseEvent Shutdown(Me, System.EventArgs.Empty)
    End Sub
End Class

Friend NotInheritable Class ApplicationFactory
    Private ReadOnly mRibbonFactory As New Microsoft.Office.Tools.Ribbon.RibbonFactory
    Friend Function GetRibbonFactory() As Microsoft.Office.Tools.Ribbon.RibbonFactory
        Return mRibbonFactory
    End Function
End Class

Friend NotInheritable Class Globals
    Private Sub New()
    End Sub
    Friend Shared Property ThisAddIn As ThisAddIn
    Friend Shared Property Ribbons As ThisRibbonCollection
    Friend Shared Property Factory As ApplicationFactory
End Class
