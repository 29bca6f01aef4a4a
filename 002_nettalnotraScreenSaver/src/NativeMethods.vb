' User32 declarations used to read a window's screen rectangle, read and rewrite its style word,
' and give it a new parent window, all through 32-bit Integer style values and the ANSI entry
' points.
Imports System.Runtime.InteropServices

''' <summary>
''' プレビュー表示で使用する user32 の関数と定数
''' </summary>
Friend NotInheritable Class NativeMethods

    ''' <summary>
    ''' Index passed to GetWindowLong and SetWindowLong to select the window style word rather than
    ''' another window field.
    ''' </summary>
    Friend Const GWL_STYLE As Integer = -16
    ''' <summary>
    ''' Style bit that marks a window as a child; it is combined into the value read through
    ''' GWL_STYLE.
    ''' </summary>
    Friend Const WS_CHILD As Integer = &H40000000

    <StructLayout(LayoutKind.Sequential)>
    Friend Structure RECT
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure

    Friend Declare Function GetWindowRect Lib "user32" (ByVal hWnd As IntPtr, ByRef lpRect As RECT) As Boolean
    Friend Declare Function GetWindowLong Lib "user32" Alias "GetWindowLongA" (ByVal hWnd As IntPtr, ByVal nIndex As Integer) As Integer
    Friend Declare Function SetWindowLong Lib "user32" Alias "SetWindowLongA" (ByVal hWnd As IntPtr, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer
    Friend Declare Function SetParent Lib "user32" (ByVal hWndChild As IntPtr, ByVal hWndNewParent As IntPtr) As IntPtr

End Class
