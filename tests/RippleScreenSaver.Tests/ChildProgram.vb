' Runs the child process the tests start, choosing a path from the first argument. With "option",
' it prints the library's parsed command-line result as one semicolon-joined line. Otherwise it
' runs either the ripple MainForm or a plain Form watched by a supervision component. A one-second
' timer then prints one line per visible form and closes every open form, which ends
' Application.Run.
Imports net.talnotra.ScreenSaver

' テストが子プロセスとして起動する入口 (コマンドラインを読む処理は自分の引数しか見ないため)
'   option 引数... : checkCommandOption の結果を書く
'   saver 引数...  : 普通の Form を、main 引数... : 003 の MainForm を動かし、1 秒後に見えているフォームを書いて閉じる
Module ChildProgram
    Sub Main(args As String())
        ' At least one argument is required, because args(0) is read unconditionally.
        If args(0) = "option" Then
            Dim opt = ScreenSaverHelper.checkCommandOption()
            ' For "/p 123" this prints "False;True;123".
            Console.WriteLine(opt.ForOption & ";" & opt.ForPreview & ";" & opt.PreviewParentHandle.ToInt32())
            Return
        End If

        Dim form As Form
        If args(0) = "main" Then
            form = New Global.RippleScreenSaver.MainForm
        Else
            form = New Form With {.Text = "Plain", .ShowInTaskbar = False}
            Dim supervision As New ScreenSaverSupervision With {.TargetForm = form}
        End If
        Dim timer As New Timer With {.Interval = 1000}
        AddHandler timer.Tick, Sub()
                                   timer.Stop()
                                   ' The list is copied with ToArray because Close removes forms
                                   ' from OpenForms while the loop runs.
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                       If f.Visible Then
                                           ' The fields are type name, text, border style,
                                           ' TopMost, bounds, and True when the cursor is anything
                                           ' but the default one.
                                           Console.WriteLine(String.Join(";", f.GetType().Name, f.Text, f.FormBorderStyle, f.TopMost, f.Bounds, f.Cursor IsNot Cursors.Default))
                                       End If
                                       f.Close()
                                   Next
                               End Sub
        timer.Start()
        Application.Run(form)
    End Sub
End Module
