' Form class with no members or handlers of its own.
Imports System.Windows.Forms
Public Class frmProgressUpdate

End Class
