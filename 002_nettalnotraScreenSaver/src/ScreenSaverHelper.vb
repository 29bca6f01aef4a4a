''' <summary>
''' ScreenSaver のコマンドオプションと複数起動の防止を行うサポートモジュール
''' </summary>
''' <remarks>
''' </remarks>
Public NotInheritable Class ScreenSaverHelper

    ''' <summary>
    ''' プレビューのバックスクリーンに表示するイメージを取得します
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Shared Function GetPreviewBackscreen(imageType As PreviewBackscreenImageType) As System.Drawing.Bitmap
        ' XpBlue returns the resource image directly; every other value, None included, captures
        ' the primary screen and scales it to the XpBlue image's size.
        Select Case imageType
            Case PreviewBackscreenImageType.XpBlue
                Return My.Resources.PreviewXPBlue
            Case Else
                Dim screenBounds As Rectangle = System.Windows.Forms.Screen.PrimaryScreen.Bounds
                Using bmp As New System.Drawing.Bitmap(screenBounds.Width, screenBounds.Height)
                    Using g As Graphics = Graphics.FromImage(bmp)
                        ' The capture bitmap is as large as the primary screen and is disposed
                        ' when its Using block ends, after its pixels are copied.
                        g.CopyFromScreen(screenBounds.X, screenBounds.Y, 0, 0, screenBounds.Size)
                    End Using

                    Dim pre As Bitmap
                    Using xpBlue As Bitmap = My.Resources.PreviewXPBlue
                        pre = New Bitmap(xpBlue.Width, xpBlue.Height)
                    End Using
                    Using g As Graphics = Graphics.FromImage(pre)
                        ' A 1920x1080 capture is stretched into the whole resource-sized bitmap;
                        ' the returned bitmap is not disposed here, so the caller owns it.
                        g.DrawImage(bmp, New Rectangle(0, 0, pre.Width, pre.Height), New Rectangle(0, 0, bmp.Width, bmp.Height), GraphicsUnit.Pixel)
                    End Using

                    Return pre

                End Using
        End Select
    End Function

    ''' <summary>
    ''' 現在の対象のプロセス名が二つ以上の場合、プロセスを終了させます
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Friend Shared Function IfInstanceClose() As Boolean
        ' The process list includes the current process, so UBound above 0 means at least two
        ' processes share this name; exit is then requested and False returned, while a lone
        ' process gets True.
        If UBound(System.Diagnostics.Process.GetProcessesByName(System.Diagnostics.Process.GetCurrentProcess.ProcessName)) > 0 Then
            System.Windows.Forms.Application.Exit()
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' コマンドオプションを解析して ScreenSaverCommandOption 構造体に格納して返します
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Friend Shared Function checkCommandOption() As ScreenSaverCommandOption

        Dim scrscmdopt As New ScreenSaverCommandOption '初期値
        Dim currentArgsFlgP As Boolean '直前の引数（引数）は /p かどうかのフラグ
        Dim flgS As Boolean '起動するべきときの直前の引数は /s かどうかのフラグ

        flgS = False
        currentArgsFlgP = False
        ' The first element is the executable path, which matches no switch; switches are compared
        ' after lowercasing, so /S equals /s.
        For Each currentArgs As String In System.Environment.GetCommandLineArgs
            If currentArgsFlgP Then
                '直前の引数は /p のプレビューモード
                Try
                    ' The argument after /p must parse as an integer window handle; otherwise
                    ' preview is switched off and the rule below turns on option mode unless /s
                    ' was seen.
                    scrscmdopt.PreviewParentHandle = CType(currentArgs, Integer) 'ハンドルを渡す
                Catch ex As Exception
                    scrscmdopt.ForPreview = False
                End Try
                currentArgsFlgP = False
            Else
                '直前の引数は以下以外
                Select Case currentArgs.ToLower
                    Case "/p"
                        'プレビューモード
                        scrscmdopt.ForPreview = True
                        currentArgsFlgP = True
                    Case "/c"
                        'オプションダイアログモード
                        scrscmdopt.ForOption = True
                    Case "/s"
                        flgS = True
                End Select
            End If
        Next

        ' Option mode wins over preview when both /c and /p appear.
        If scrscmdopt.ForPreview And scrscmdopt.ForOption Then
            scrscmdopt.ForPreview = False
        End If

        ' With no valid /p and no /s, for example with no arguments at all, option mode is chosen;
        ' /s alone leaves both flags False, meaning full screen.
        If Not scrscmdopt.ForPreview And Not flgS Then
            '引数なしならオプションダイアログモード
            scrscmdopt.ForOption = True
        End If

        Return scrscmdopt
    End Function
End Class

''' <summary>
''' プレビューのバックスクリーンに表示するイメージの種類を表す値を指定します
''' </summary>
''' <remarks>
''' </remarks>
Public Enum PreviewBackscreenImageType
    None = 0
    XpBlue = 1
    PrimaryScreenCapture = 2
End Enum
