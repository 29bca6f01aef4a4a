' Captures the primary screen as a WPF BitmapSource for use as the still picture. It copies a
' region the size of the primary screen from screen point (0,0) into a GDI+ bitmap, then converts
' that bitmap through an HBITMAP.
Imports System.Drawing
Imports System.Windows.Media.Imaging

Public Class ScreenCapture

    Public Shared Function GetScreenCapture() As BitmapSource
        Dim box = System.Windows.Forms.Screen.PrimaryScreen.Bounds
        Dim bitmap = New Bitmap(box.Width, System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height)
        Using g = Graphics.FromImage(bitmap)
            g.CopyFromScreen(New Point(0, 0), New Point(0, 0), bitmap.Size)
            g.Dispose()
        End Using

        Return System.Windows.Interop.Imaging.CreateBitmapSourceFromHBitmap(bitmap.GetHbitmap(System.Drawing.Color.Transparent), IntPtr.Zero, New System.Windows.Int32Rect(0, 0, bitmap.Width, bitmap.Height), Nothing)
    End Function
End Class
