' Stand-in for Excel's Worksheet.Tab, Worksheet.DrawingObjects (Group) and the deletion of all shapes
' selected with Shapes.SelectAll (Microsoft.Office.Interop.Excel). A group keeps its pictures as
' GroupItems; the tab colour goes into the ClosedXML sheet, so it is saved.
Imports ClosedXML.Excel

Namespace Microsoft.Office.Interop.Excel

    Partial Public Class Worksheet
        Public ReadOnly Property Tab As Tab
            Get
                Return New Tab(Me)
            End Get
        End Property

        ''' <summary>All the drawings on the sheet, which can be grouped into one.</summary>
        Public ReadOnly Property DrawingObjects As DrawingObjects
            Get
                Return New DrawingObjects(Shapes)
            End Get
        End Property
    End Class

    Public Class Tab
        Private ReadOnly mSheet As Worksheet
        Friend Sub New(sheet As Worksheet)
            mSheet = sheet
        End Sub
        Public Property Color As Object
            Get
                Return FromXL(mSheet.XL.TabColor)
            End Get
            Set(value As Object)
                ' Excel takes an OLE colour number here; anything else fails, as through COM.
                mSheet.XL.TabColor = ToXL(CInt(value))
            End Set
        End Property
    End Class

    Public Class DrawingObjects
        Private ReadOnly mShapes As Shapes
        Friend Sub New(shapes As Shapes)
            mShapes = shapes
        End Sub
        ''' <summary>Groups every shape of the sheet into one "Group N" shape; fails with fewer than two,
        ''' as Excel does.</summary>
        Public Function Group() As Shape
            Return mShapes.Group()
        End Function
    End Class

    Partial Public Class Shapes
        ''' <summary>Deletes every shape (Selection.Delete after SelectAll).</summary>
        Public Sub Delete()
            mList.Clear()
        End Sub

        Friend Function Group() As Shape
            If mList.Count < 2 Then Throw New System.Runtime.InteropServices.COMException("Group method of DrawingObjects class failed")
            Dim g As New Shape(Me, "Group " & (mList.Count + 1), Microsoft.Office.Core.MsoShapeType.msoGroup)
            For Each s In mList
                g.GroupItems.mList.Add(s)
            Next
            mList.Clear()
            mList.Add(g)
            Return g
        End Function
    End Class

    Partial Public Class Shape
        ''' <summary>The shapes a group holds.</summary>
        Public ReadOnly Property GroupItems As Shapes
            Get
                If mGroupItems Is Nothing Then mGroupItems = New Shapes(mShapes.Sheet)
                Return mGroupItems
            End Get
        End Property
        Private mGroupItems As Shapes
    End Class
End Namespace
