' Stand-in for Microsoft.Office.Tools.Ribbon (VSTO's ribbon designer classes), which need Office and
' the VSTO runtime and can't run here. Plain controls holding what the designer sets; the host draws
' them and raises Click / TextChanged through PerformClick / PerformTextChanged, as a user would.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Drawing

Namespace Microsoft.Office.Core
    Public Enum RibbonControlSize
        RibbonControlSizeRegular = 0
        RibbonControlSizeLarge = 1
    End Enum
End Namespace

Namespace Microsoft.Office.Tools.Ribbon

    Public Class RibbonControlEventArgs
        Inherits EventArgs
        Public ReadOnly Property Control As RibbonControl
        Public Sub New(control As RibbonControl)
            Me.Control = control
        End Sub
    End Class

    Public Enum RibbonBoxStyle
        Horizontal = 0
        Vertical = 1
    End Enum

    Public MustInherit Class RibbonComponent
        Inherits Component
        Public Property Name As String
        Public Property Tag As Object
        ''' <summary>
        ''' SuspendLayout, ResumeLayout and PerformLayout do nothing in this stub, whereas VSTO's
        ''' hold back and then apply the layout of the ribbon's controls.
        ''' </summary>
        Public Sub SuspendLayout()
        End Sub
        Public Sub ResumeLayout(performLayout As Boolean)
        End Sub
        Public Sub PerformLayout()
        End Sub
    End Class

    Public MustInherit Class RibbonControl
        Inherits RibbonComponent
        Public Property Label As String
        Public Property Enabled As Boolean = True
        Public Property Visible As Boolean = True
        Public Property Image As Image
        Public Property ShowImage As Boolean
        Public Property OfficeImageId As String
        Public Property ImageName As String
        Public Property ControlSize As Microsoft.Office.Core.RibbonControlSize
    End Class

    Public Class RibbonTab
        Inherits RibbonComponent
        Public Property Label As String
        Public ReadOnly Property Groups As New Collection(Of RibbonGroup)
    End Class

    Public Class RibbonGroup
        Inherits RibbonControl
        Public ReadOnly Property Items As New Collection(Of RibbonControl)
    End Class

    Public Class RibbonBox
        Inherits RibbonControl
        Public Property BoxStyle As RibbonBoxStyle
        Public ReadOnly Property Items As New Collection(Of RibbonControl)
    End Class

    Public Class RibbonSeparator
        Inherits RibbonControl
    End Class

    Public Class RibbonButton
        Inherits RibbonControl
        Public Event Click As EventHandler(Of RibbonControlEventArgs)
        ''' <summary>What a user's click on the button does.</summary>
        Public Sub PerformClick()
            RaiseEvent Click(Me, New RibbonControlEventArgs(Me))
        End Sub
    End Class

    Public Class RibbonMenu
        Inherits RibbonControl
        Public Property Dynamic As Boolean
        Public Property ItemSize As Microsoft.Office.Core.RibbonControlSize
        Public ReadOnly Property Items As New Collection(Of RibbonControl)
    End Class

    Public Class RibbonDropDownItem
        Inherits RibbonComponent
        Public Property Label As String
    End Class

    Public Class RibbonComboBox
        Inherits RibbonControl
        Public Property Text As String
        Public Property SizeString As String
        Public ReadOnly Property Items As New Collection(Of RibbonDropDownItem)
        Public Event TextChanged As EventHandler(Of RibbonControlEventArgs)
        ''' <summary>What a user's choice or typing does: the text changes, then TextChanged is raised.</summary>
        Public Sub PerformTextChanged(newText As String)
            Text = newText
            RaiseEvent TextChanged(Me, New RibbonControlEventArgs(Me))
        End Sub
    End Class

    Public Class RibbonFactory
        Public Function CreateRibbonTab() As RibbonTab
            Return New RibbonTab
        End Function
        Public Function CreateRibbonGroup() As RibbonGroup
            Return New RibbonGroup
        End Function
        Public Function CreateRibbonBox() As RibbonBox
            Return New RibbonBox
        End Function
        Public Function CreateRibbonSeparator() As RibbonSeparator
            Return New RibbonSeparator
        End Function
        Public Function CreateRibbonButton() As RibbonButton
            Return New RibbonButton
        End Function
        Public Function CreateRibbonMenu() As RibbonMenu
            Return New RibbonMenu
        End Function
        Public Function CreateRibbonComboBox() As RibbonComboBox
            Return New RibbonComboBox
        End Function
        Public Function CreateRibbonDropDownItem() As RibbonDropDownItem
            Return New RibbonDropDownItem
        End Function
    End Class

    Public Class RibbonBase
        Inherits RibbonComponent
        Public ReadOnly Property Factory As RibbonFactory
        Public Property RibbonType As String
        Public ReadOnly Property Tabs As New Collection(Of RibbonTab)
        Public Sub New(factory As RibbonFactory)
            Me.Factory = factory
        End Sub
    End Class

    ''' <summary>The add-in's ribbons, made once each when first asked for.</summary>
    Public Class RibbonCollectionBase
        Private ReadOnly mFactory As RibbonFactory
        Private ReadOnly mRibbons As New Dictionary(Of Type, RibbonBase)
        Public Sub New(factory As RibbonFactory)
            mFactory = factory
        End Sub
        Public Function GetRibbon(Of T As {RibbonBase, New})() As T
            If Not mRibbons.ContainsKey(GetType(T)) Then mRibbons(GetType(T)) = New T
            Return DirectCast(mRibbons(GetType(T)), T)
        End Function
        Public ReadOnly Property Ribbons As IEnumerable(Of RibbonBase)
            Get
                Return mRibbons.Values
            End Get
        End Property
    End Class
End Namespace
