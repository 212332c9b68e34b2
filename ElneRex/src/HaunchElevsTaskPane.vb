' Designer half of a Windows Forms user control for a task pane: it declares the pane's buttons,
' combo box and labels as event-raising fields, and holds the component container that Dispose
' releases before handing off to the base class.
Imports System.Windows.Forms
Imports Microsoft.Office.Interop.Word
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Tools
Imports Microsoft.Office.Core
Imports Microsoft.Office.Tools.Word
Imports Microsoft.Office.Interop.Outlook
Imports Microsoft.Office.Interop
Imports System.Drawing.Imaging
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Windows

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class HaunchElevsTaskPane
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if disposing the container throws.
        Try
            ' Managed components are released only on explicit disposal, never from the finalizer
            ' path, and only if the container was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses in the other partial half attach to these controls.
    ''' </summary>
    Friend WithEvents btnAddSection As System.Windows.Forms.Button
    Friend WithEvents cboSectionID As System.Windows.Forms.ComboBox
    Friend WithEvents lblDeckCrossSection As System.Windows.Forms.Label
    Friend WithEvents lblSectionID As System.Windows.Forms.Label
    Friend WithEvents btnRenameSection As System.Windows.Forms.Button

    'Which worksheet is visible

End Class
