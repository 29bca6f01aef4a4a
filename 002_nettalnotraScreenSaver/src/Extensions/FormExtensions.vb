' Extension methods that ready a WinForms form for screen-saver use: hide its cursor, remove the
' border and taskbar entry while routing keys to the form, stretch it over the union of all
' monitors, or shrink and embed it as a child of a preview window given by handle. Each throws
' ArgumentNullException for a Nothing form and keeps no state of its own.
Imports System.Runtime.CompilerServices
Namespace Extensions
Public Module FormExtensions

#Region "FormExtensions"

    ''' <summary>
    ''' カーソルを非表示に設定します
    ''' </summary>
    <Extension()>
    Public Sub SetCursorUnvisible(ByVal this As Form)
        If this Is Nothing Then Throw New System.ArgumentNullException("this")
        ' The cursor is read from the embedded resource's bytes through a stream and applies only
        ' while the pointer is over this form.
        this.Cursor = New Cursor(New IO.MemoryStream(My.Resources.unvisible)) '埋め込み方法検索するのめんどくさいから
    End Sub

    ''' <summary>
    ''' スクリーンセーバーとして使用するのに適切なスタイルを設定します
    ''' </summary>
    <Extension()>
    Public Sub SetStyleProperties(ByVal this As Form)
        If this Is Nothing Then Throw New System.ArgumentNullException("this")
        this.ShowInTaskbar = False
        this.FormBorderStyle = FormBorderStyle.None
        ' KeyPreview lets the form's own KeyDown fire before any focused child control handles the
        ' key.
        this.KeyPreview = True
    End Sub

    ''' <summary>
    ''' 複数モニタを使用した場合でもすべてをカバーすることができるようにフォームのデスクトップ境界を設定します
    ''' </summary>
    ''' <remarks>
    ''' System.Windows.Forms.Screen オブジェクトを使用し、それを統合した場合の矩形をデスクトップサイズとしています
    ''' </remarks>
    <Extension()>
    Public Sub SetFullDesktopBounds(ByVal this As Form)
        If this Is Nothing Then Throw New System.ArgumentNullException("this")
        Dim coverRectangle As Rectangle
        ' The first screen seeds the rectangle so the union does not take in the default empty
        ' rectangle at (0,0); for screens (0,0,1920,1080) and (-1280,0,1280,1024) the result is
        ' (-1280,0,3200,1080).
        Dim isTop As Boolean = True
        Dim s As System.Windows.Forms.Screen
        For Each s In System.Windows.Forms.Screen.AllScreens
            If isTop Then
                coverRectangle = s.Bounds
                isTop = False
            Else
                coverRectangle = Rectangle.Union(coverRectangle, s.Bounds)
            End If
        Next
        this.SetDesktopBounds(coverRectangle.X, coverRectangle.Y, coverRectangle.Width, coverRectangle.Height)
    End Sub

    ''' <summary>
    ''' 埋込プレビュー用に適切なサイズ、スタイルを設定し、Windows クライアント オブジェクトのデスクトップ境界を設定します
    ''' </summary>
    ''' <remarks>
    ''' スクリーン セーバーをプレビューする場合、Windows はプレビューを表示する window の handle をコマンドラインの引数として渡してくれます。Window プログラマは、WinProc 関数を実装して適切なスタイルを設定する必要があります。<br />
    ''' <em>例えば、プレビューする window のサイズは約 (152×112) で、サイズ変更不可能な小さな WS_CHILD window になります。</em><br />
    ''' VB.NET では、Main メインメソッドの動作に任せているため、渡された handle を元に親子関係を成立させます戻る必要があります。<br />
    ''' もし title bar や menu bar を表示している場合、単純に WS_CHILD ウィンドウスタイルを追加しただけではうまく動作しません。 menu が重なっている部分では正常に表示されません。
    ''' </remarks>
    <Extension()>
    Public Sub SetPreviewBoundsAndParent(ByVal this As Form, ByVal intptrPreview As System.IntPtr)
        If this Is Nothing Then Throw New System.ArgumentNullException("this")
        ' ---プレビューしているウィンドウの取得
        Dim rectPreviewWindow As New NativeMethods.RECT
        Dim intWindowStyle As Integer

        NativeMethods.GetWindowRect(intptrPreview, rectPreviewWindow)

        ' ---スクリーンセーバーのフォームに適用
        this.Size = New Size(rectPreviewWindow.Right - rectPreviewWindow.Left, rectPreviewWindow.Bottom - rectPreviewWindow.Top)
        ' After reparenting, (0,0) is the top-left of the preview window's client area.
        this.Location = New Point(0, 0)
        intWindowStyle = NativeMethods.GetWindowLong(this.Handle, NativeMethods.GWL_STYLE)
        ' The current style is kept and WS_CHILD added, so the form is already a child window when
        ' SetParent moves it into the preview host.
        NativeMethods.SetWindowLong(this.Handle, NativeMethods.GWL_STYLE, intWindowStyle Or NativeMethods.WS_CHILD)
        NativeMethods.SetParent(this.Handle, intptrPreview)
    End Sub

#End Region

End Module
End Namespace
