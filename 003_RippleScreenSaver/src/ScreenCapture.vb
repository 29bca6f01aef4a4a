''' <summary>
''' Captures the whole desktop across every monitor into a managed Bitmap. GetPicture finds the
''' rectangle that bounds all screens. It copies that area from a display device context into a
''' compatible GDI bitmap held by a memory DC, turns the result into a Bitmap and deletes the GDI
''' objects it made.
''' </summary>
Public Class ScreenCapture
    Declare Function GetDesktopWindow Lib "user32" () As IntPtr
    Declare Function GetDC Lib "user32" (ByVal hwnd As IntPtr) As IntPtr
    Declare Function ReleaseDC Lib "user32" (ByVal hwnd As IntPtr, ByVal hdc As IntPtr) As Integer
    Public Declare Function BitBlt Lib "gdi32" (ByVal hDestDC As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hSrcDC As IntPtr, ByVal xSrc As Integer, ByVal ySrc As Integer, ByVal dwRop As Integer) As Integer
    Private Declare Function CreateDC Lib "gdi32" Alias "CreateDCA" (ByVal lpDriverName As String, ByVal lpDeviceName As String, ByVal lpOutput As String, ByVal lpInitData As String) As IntPtr
    Private Declare Function CreateCompatibleDC Lib "GDI32" (ByVal hDC As IntPtr) As IntPtr
    Private Declare Function CreateCompatibleBitmap Lib "GDI32" (ByVal hDC As IntPtr, ByVal nWidth As Integer, ByVal nHeight As Integer) As IntPtr
    Private Declare Function GetDeviceCaps Lib "gdi32" (ByVal hdc As IntPtr, ByVal nIndex As Integer) As Integer
    Private Declare Function SelectObject Lib "GDI32" (ByVal hDC As IntPtr, ByVal hObject As IntPtr) As IntPtr
    Private Declare Function DeleteDC Lib "GDI32" (ByVal hDC As IntPtr) As Integer
    Private Declare Function DeleteObject Lib "GDI32" (ByVal hObj As IntPtr) As Integer

    Public Const SRCCOPY As Integer = &HCC0020

    Public Shared Function GetPicture() As Bitmap
        ' The union starts from the first screen, not an empty Rectangle, which would pull the
        ' span to the origin: one monitor at (1920,0,1920,1080) united with (0,0,0,0) gives width
        ' 3840.
        Dim first As Boolean = True

        Dim screenSpan As Rectangle = New Rectangle()

        For Each currentScreen As Screen In Screen.AllScreens
            If first Then
                screenSpan = currentScreen.Bounds
                first = False
            Else
                screenSpan = Rectangle.Union(screenSpan, currentScreen.Bounds)
            End If
        Next

        Dim hScreen As IntPtr
        Dim hMemDC As IntPtr
        Dim hBmp As IntPtr
        Dim hBmpOld As IntPtr
        Dim nWidth As Integer
        Dim nHeight As Integer


        hScreen = CreateDC("DISPLAY", "", "", "")
        hMemDC = CreateCompatibleDC(hScreen)
        nWidth = screenSpan.Width
        nHeight = screenSpan.Height
        hBmp = CreateCompatibleBitmap(hScreen, nWidth, nHeight)
        hBmpOld = SelectObject(hMemDC, hBmp)
        ' The source offset is the span's top-left corner, which is negative when a monitor sits
        ' left of or above the primary, so X = -1920 copies from -1920 into column 0.
        BitBlt(hMemDC, 0, 0, nWidth, nHeight, hScreen, screenSpan.X, screenSpan.Y, SRCCOPY)
        ' Putting the original bitmap back frees hBmp from the memory DC, so it can still be read
        ' after both DCs are deleted.
        hBmp = SelectObject(hMemDC, hBmpOld)
        DeleteDC(hScreen)
        DeleteDC(hMemDC)

        Dim image As Bitmap
        ' Copying into a new Bitmap lets the temporary image be disposed and the GDI bitmap
        ' deleted while the returned image stays usable.
        Using captured As Image = System.Drawing.Image.FromHbitmap(hBmp)
            image = New Bitmap(captured)
        End Using
        DeleteObject(hBmp)

        Return image
    End Function

End Class
