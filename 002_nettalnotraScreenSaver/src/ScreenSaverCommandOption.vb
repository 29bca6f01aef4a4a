''' <summary>
''' ScreenSaver が起動された時に渡されるコマンドラインを解析し、処理に必要な情報を渡すためのクラス
''' </summary>
''' <remarks>
''' </remarks>
Class ScreenSaverCommandOption

    ''' <summary>
    ''' PreviewParentHandle is meaningful only when ForPreview is True, and both flags default to
    ''' off.
    ''' </summary>
    Public Property ForPreview As Boolean = False
    Public Property PreviewParentHandle As System.IntPtr
    Public Property ForOption As Boolean = False

End Class
