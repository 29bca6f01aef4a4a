' Captures the primary screen as a WPF BitmapSource for use as the still picture. It copies a
' region the size of the primary screen from screen point (0,0) into a GDI+ bitmap, then converts
' that bitmap through an HBITMAP.
Imports System.Drawing
Imports System.Windows.Media.Imaging

Public Class ScreenCapture
    Private Declare Function DeleteObject Lib "gdi32" (ByVal hObject As IntPtr) As Integer

    Public Shared Function GetScreenCapture() As BitmapSource
        Dim box = System.Windows.Forms.Screen.PrimaryScreen.Bounds
        Using bitmap = New Bitmap(box.Width, box.Height)
            Using g = Graphics.FromImage(bitmap)
                g.CopyFromScreen(New Point(0, 0), New Point(0, 0), bitmap.Size)
            End Using

            Return ToBitmapSource(bitmap)
        End Using
    End Function

    ' The BitmapSource holds its own copy, so the HBITMAP is deleted after the conversion.
    Friend Shared Function ToBitmapSource(bitmap As Bitmap) As BitmapSource
        Dim hBitmap = bitmap.GetHbitmap(System.Drawing.Color.Transparent)
        Dim source = System.Windows.Interop.Imaging.CreateBitmapSourceFromHBitmap(hBitmap, IntPtr.Zero, New System.Windows.Int32Rect(0, 0, bitmap.Width, bitmap.Height), Nothing)
        DeleteObject(hBitmap)
        Return source
    End Function
End Class
