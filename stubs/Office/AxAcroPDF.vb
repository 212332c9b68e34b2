' Stand-in for AxAcroPDFLib.AxAcroPDF, the Adobe PDF viewer ActiveX control, which needs Windows and
' Adobe Reader. A renderer is not rebuilt: this plain control shows which document it was given.
Imports System.Windows.Forms

Namespace AxAcroPDFLib
    Public Class AxAcroPDF
        Inherits Label
        Implements System.ComponentModel.ISupportInitialize

        Public Property OcxState As AxHost.State

        ''' <summary>The address of the PDF to show.</summary>
        Public Property src As String
            Get
                Return mSrc
            End Get
            Set(value As String)
                MyBase.Text = "PDF document (no viewer in this stand-in): " & value
                mSrc = value
            End Set
        End Property
        Private mSrc As String

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
