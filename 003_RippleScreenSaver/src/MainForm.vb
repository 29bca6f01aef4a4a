' Answers two events of the supervision component. When asked for settings, it hands over the
' option dialog. Just before saving starts, it builds the WPF ripple control from the stored mode
' and darkness and gives it a background image. That image is the preview backscreen in preview
' and a screen capture otherwise. The control is then placed inside an ElementHost that fills the
' form and started.
Imports System.Windows.Forms.Integration
Imports net.talnotra.ScreenSaver

Public Class MainForm

    ' 設定ダイアログを渡すとき
    Private Sub ScreenSaverSupervision1_OptionFormLoading(sender As Object, e As OptionFormLoadingEventArgs) Handles ScreenSaverSupervision1.OptionFormLoading
        e.OptionForm = New OptionForm
    End Sub

    ' スクリーンセーバー表示の直前 (WPF のオブジェクトはここで初めて作る)
    Private Sub ScreenSaverSupervision1_ScreenSavingStarting(sender As Object, e As ScreenSavingStartingEventArgs) Handles ScreenSaverSupervision1.ScreenSavingStarting
        Dim ripple As New RippleScreenSaverControl.MainControl With {.Mode = My.Settings.ScreenSaverMode}
        ' VB's / is floating-point division, so a stored Darkness of 3 becomes 0.375 here rather
        ' than 0.
        ripple.SetDarkness(My.Settings.Darkness / 8)

        If e.ForPreview Then
            ripple.SmallPreviewMode = True
            ' The Bitmap is disposed as soon as SetImage returns, so the control cannot go on
            ' using this object after this block.
            Using preview = ScreenSaverHelper.GetPreviewBackscreen(PreviewBackscreenImageType.PrimaryScreenCapture)
                ripple.SetImage(preview)
            End Using
            ' In preview the size comes from the form's client area, which lies inside the small
            ' preview window.
            ripple.SetSize(Me.ClientSize.Width, Me.ClientSize.Height)
        Else
            Using picture = ScreenCapture.GetPicture()
                ripple.SetImage(picture)
            End Using
        End If

        ' 絵の上での入力でも閉じるようにホストにもハンドラを付ける
        Dim host As Control = New ElementHost With {.Dock = DockStyle.Fill, .Child = ripple}
        Me.Controls.Add(host)
        ScreenSaverSupervision1.AddMouseEventHandler(host)
        ScreenSaverSupervision1.AddKeyEventHandler(host)

        ' Started only after the host is on the form and wired for input.
        ripple.Start()
    End Sub

End Class
