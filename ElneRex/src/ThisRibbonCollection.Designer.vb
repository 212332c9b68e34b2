Imports Microsoft.Office.Tools.Ribbon
<System.Diagnostics.DebuggerNonUserCode()> _
<System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "16.0.0.0")> _
Friend NotInheritable Class ThisRibbonCollection
    Inherits Microsoft.Office.Tools.Ribbon.RibbonCollectionBase

    Friend Sub New(ByVal factory As RibbonFactory)
        MyBase.New(factory)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Friend ReadOnly Property Ribbon1() As BridgeToolsRibbon
        Get
            Return Me.GetRibbon(Of BridgeToolsRibbon)()
        End Get
    End Property
End Class
