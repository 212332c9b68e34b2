'''***********************************************************************************  
'''* Excel application and window information.
'''***********************************************************************************  

Friend Module MWindows
    Private Declare Function GetDesktopWindow Lib "user32" _
                                              () As Long
    Private Declare Function FindWindowEx Lib "user32" Alias "FindWindowExA" (ByVal hWnd1 As Long, _
         ByVal hWnd2 As Long, _
         ByVal lpsz1 As String, _
         ByVal lpsz2 As String) As Long
    Private Declare Function GetCurrentProcessId Lib "kernel32" () As Long
    Private Declare Function GetWindowThreadProcessId Lib "user32" (ByVal hWnd As Long, _
                                                                    ByRef lpdwProcessId As Long) As Long
    Private Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hWnd As Long, _
                                                                            ByVal wMsg As Long, _
                                                                            ByVal wParam As Long, _
                                                                            ByVal lParam As Long) As Long
    Private Declare Function ExtractIcon Lib "shell32.dll" Alias "ExtractIconA" (ByVal hInst As Long, _
                                                                                 ByVal lpszExeFileName As String, _
                                                                                 ByVal nIconIndex As Long) As Long

'''* Constants from Winuser.h, Commctrl.h.
    Private Const CB_SETDROPPEDWIDTH As Long = (&H160)
    Private Const WM_SETICON As Long = &H80

''' <summary>
''' Returns the main window handle. When the leading number of the version string is 10 or more
''' (e.g. Val("16.0") = 16), the Hwnd property is read directly. Otherwise the handle comes from a
''' search for an XLMAIN window whose caption matches and which belongs to this process.
''' </summary>
Function ApphWnd() As Long
'''* Actually return the hWnd of the Excel app window, not the app object.
    If Val(XL.Application.Version) >= 10 Then
        ApphWnd = XL.Application.Hwnd
    Else
    ' -- Typecast to a long integer.
        ApphWnd = CLng(FindOurWindow("XLMAIN", XL.Application.Caption))
    End If
End Function

Function FindOurWindow(Optional sClass As String = vbNullString, _
                       Optional sCaption As String = vbNullString) As Object
    Dim hWndDesktop As Long
    Dim hWnd As Long
    Dim lPIDApp As Long
    Dim lPIDGotten As Long

    hWndDesktop = GetDesktopWindow()
    lPIDApp = GetCurrentProcessId()
    ' Each FindWindowEx call resumes after the previous handle, so the loop steps through the
    ' matching top-level windows. It stops when a window's owning process id equals the current
    ' one, or when no match is left, in which case 0 is returned.
    Do
        hWnd = FindWindowEx(hWndDesktop, hWnd, sClass, sCaption)
        Call GetWindowThreadProcessId(hWnd, lPIDGotten)
    Loop Until (lPIDGotten = lPIDApp) Or (hWnd = 0)
    FindOurWindow = hWnd
End Function

Sub SetNameDropdownWidth()
'''* Increase the width of the name dropdown in application window.
    Dim i As Long, j As Long
    Dim hWndApp As Long
    
    hWndApp = ApphWnd
    ' Descends from the application window to its child of class EXCEL; and then to that child's
    ' combobox. CB_SETDROPPEDWIDTH sets the minimum width of the combobox's list to 200 pixels.
    i = FindWindowEx(hWndApp, 0, "EXCEL;", vbNullString)
    j = FindWindowEx(i, 0, "combobox", vbNullString)
    Call SendMessage(j, CB_SETDROPPEDWIDTH, 200, 0)
End Sub

Sub SetIcon(ByVal hWnd As Long, ByVal sIcon As String)
'''* Arguments:
'''*   hWnd - Long integer, handle of the window to modify.
'''*   sIcon - String, path & filename to file containing icon.
'''* Returns:  N/A
    Dim hIcon As Long

    hIcon = ExtractIcon(0, sIcon, 0)
    ' The first icon in the file (index 0) is set as both the large window icon (wParam 1) and the
    ' small one (wParam 0).
    Call SendMessage(hWnd, WM_SETICON, 1, hIcon)
    Call SendMessage(hWnd, WM_SETICON, 0, hIcon)
End Sub
End Module
