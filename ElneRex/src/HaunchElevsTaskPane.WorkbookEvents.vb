' Keeps a task pane in step with Excel by hooking the add-in's workbook and sheet events and
' several ribbon buttons in its constructor. When a workbook is activated, the ribbon's
' HaunchElevs group is shown only if the workbook's ID property reads HaunchElevs. Cell changes
' are routed to a per-sheet handler chosen by sheet code name. A separate routine writes fixed
' version numbers into a workbook's custom document properties.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.Excel
Imports ElneRex.ComponentManager
Imports System.Windows.Forms

Partial Public Class HaunchElevsTaskPane
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Supplies the Haunches and VertProfile sheets whose code names SheetChanged compares against.
    ''' </summary>
    Dim Tab As New WorkSheetCodeName()

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        XL = Globals.ThisAddIn.Application
        Tab = New WorkSheetCodeName()

        ' The handlers below run for every workbook and sheet event the add-in raises, not only
        ' for HaunchElevs books, so each one must check what it was handed.
        AddHandler Globals.ThisAddIn.WorkbookOpen, AddressOf WorkbookOpen
        AddHandler Globals.ThisAddIn.WorkbookActivate, AddressOf WorkbookActivate
        AddHandler Globals.ThisAddIn.SheetChanged, AddressOf SheetChanged
        AddHandler Globals.ThisAddIn.SheetActiveate, AddressOf SheetActivate


        With Globals.Ribbons.Ribbon1
            ' This is for TaskPane buttons
            AddHandler .btnViewTaskPane_HaunchElevs.Click, AddressOf btnViewTaskPane_Click
            AddHandler .btnViewRefImage.Click, AddressOf btnViewRefImage_Click
            AddHandler .btnRdwyCrossSectLibrary.Click, AddressOf btnRdwyCrossSectTemplate_Click

        End With
    End Sub

    Private Sub UpdateVersionInfo(ByVal ActiveWorkbook As Workbook)

        Dim CustomProps As New GetCustomDocumentProperties
        Dim DocProps As DocumentProperties
        DocProps = ActiveWorkbook.CustomDocumentProperties
        Dim MajorVer As Object = 3
        Dim MinorVer As Object = 0
        Dim Rev As Object = 0
        Dim RevDate As Date = New Date(2024, 3, 19)

        ' Each of the four properties is created when the reader returns Nothing for it and
        ' overwritten otherwise, so rerunning leaves one property per name holding the values set
        ' above.
        If IsNothing(CustomProps.MajorVersion) Then
            DocProps.Add("Major Version", False, MsoDocProperties.msoPropertyTypeNumber, MajorVer)
        Else
            DocProps("Major Version").Value = MajorVer
        End If

        If IsNothing(CustomProps.MinorVersion) Then
            DocProps.Add("Minor Version", False, MsoDocProperties.msoPropertyTypeNumber, MinorVer)
        Else
            DocProps("Minor Version").Value = MinorVer
        End If

        If IsNothing(CustomProps.Revision) Then
            DocProps.Add("Revision", False, MsoDocProperties.msoPropertyTypeNumber, Rev)
        Else
            DocProps("Revision").Value = Rev
        End If

        If IsNothing(CustomProps.RevDate) Then
            DocProps.Add("RevDate", False, MsoDocProperties.msoPropertyTypeDate, RevDate)
        Else
            DocProps("RevDate").Value = RevDate
        End If

    End Sub


    Private Sub WorkbookActivate(ByVal ActiveWorkbook As Microsoft.Office.Interop.Excel.Workbook)

        Dim IsActiveBook_ProfileLines As Boolean
        Dim CustomProps As New GetCustomDocumentProperties
        With Globals.Ribbons.Ribbon1

            ' Any other ID, including none, leaves the flag False and hides the group.
            If CustomProps.WorkbookID = "HaunchElevs" Then IsActiveBook_ProfileLines = True

            If IsActiveBook_ProfileLines = True Then
                .grpHaunchElevs.Visible = True
            Else
                .grpHaunchElevs.Visible = False
            End If

        End With

    End Sub


    Private Sub SheetChanged(ByVal Sheet As Microsoft.Office.Interop.Excel.Worksheet, ByVal Target As Microsoft.Office.Interop.Excel.Range)
        ' Until a HaunchElevs workbook has opened, Tab finds none of its sheets: nothing to do.
        If Tab.Haunches Is Nothing Then Exit Sub
        ' Code names are compared instead of tab names, so a user renaming a sheet tab does not
        ' stop the dispatch.
        If Sheet.CodeName = Tab.Haunches.CodeName Then
            SheetChanged_HaunchElevs(Sheet, Target)
        ElseIf Sheet.CodeName = Tab.VertProfile.CodeName Then
            SheetChanged_VertProfile(Sheet, Target)
        End If
    End Sub

End Class
