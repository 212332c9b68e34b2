''***********************************************************************************  
''* Screen information: size, resolution.
''***********************************************************************************  

Friend Module MScreen
' -- For information on these, see:
' -- http://msdn.microsoft.com/library/default.asp?url=/library/en-us/sysinfo/base/getsystemmetrics.asp
Enum SystemMetricsConstants
    smScreenWidth = 0
    smScreenHeight = 1
End Enum
Private Const SM_CXSCREEN = 0
Private Const SM_CYSCREEN = 1
Private Declare Function GetSystemMetrics Lib "user32" Alias "GetSystemMetrics" (ByVal nIndex As Integer) As Integer
Private Declare Function GetDC Lib "user32" Alias "GetDC" (ByVal hWnd As IntPtr) As IntPtr
Private Declare Function GetDeviceCaps Lib "gdi32" Alias "GetDeviceCaps" (ByVal hDC As IntPtr, ByVal nIndex As Integer) As Integer
Private Declare Function ReleaseDC Lib "user32" Alias "ReleaseDC" (ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer
Private Const LOGPIXELSX = 88
Private Const POINTS_PER_INCH As Long = 72

''' <summary>
''' The enum values equal SM_CXSCREEN and SM_CYSCREEN, so uIndex passes straight through.
''' </summary>
Public Function SystemMetrics(ByVal uIndex As SystemMetricsConstants) As Long
    SystemMetrics = GetSystemMetrics(uIndex)
End Function

''' <summary>
''' This is the same as SystemMetrics(smScreenWidth) and covers the primary display only.
''' </summary>
Function ScreenWidth() As Long
    ' -- Current width of the screen, in pixels. Not the twips width of a form.
    ScreenWidth = GetSystemMetrics(0)
End Function

Function ScreenHeight() As Long
    ' -- Current height of the screen, in pixels. Not the twips height of a form.
    ScreenHeight = GetSystemMetrics(1)
End Function

Function PointsPerPixel() As Double
    ' -- Arguments: None
    ' -- Returns: Float.
    ' --   Gets the current screen resolution. Divide this by 72 to get the number
    ' --   of pixels for each printer point. Multiply this by the number of points
    ' --   to get the size in pixels.
    ' -- Note: Screen twips are a constant 15, regardless of screen resolution. Since
    ' --   1440 twips is an inch, 1440/15 = 96 pixels per inch.
    Dim hWnd As IntPtr
    Dim lngPixelsPerInch As Long
    Dim sngPointsPerPixel As Double

    ' Handle 0 returns the device context for the whole screen, so the result is the display's
    ' logical resolution rather than any one window's.
    hWnd = GetDC(IntPtr.Zero)
    lngPixelsPerInch = GetDeviceCaps(hWnd, LOGPIXELSX)
    ' At 96 pixels per inch this gives 72 / 96 = 0.75 points per pixel, and at 120 it gives
    ' 0.6.
    sngPointsPerPixel = POINTS_PER_INCH / lngPixelsPerInch
    ' Every GetDC must be paired with ReleaseDC using the same window handle. The reading
    ' above must come before this release.
    ReleaseDC(IntPtr.Zero, hWnd)

    PointsPerPixel = sngPointsPerPixel
End Function

End Module
