' ライブラリ 002 の最小の例: 普通の Form をスクリーンセーバーとして動かす (/s, /c, /p HWND)
Imports net.talnotra.ScreenSaver

Module Program
    Sub Main()
        ' ShowInTaskbar は読み込み前に決める (Mono は表示中の変更でハンドルを作り直し、カーソルを失う)
        Dim form As New Form With {.Text = "ScreenSaverExample", .BackColor = System.Drawing.Color.Navy, .ShowInTaskbar = False}
        Dim supervision As New ScreenSaverSupervision With {.TargetForm = form}
        Application.Run(form)
    End Sub
End Module
