' テスト用の子プロセス (ChildProgram) を Mono で起動し、標準出力の行を返す
Module Child
    ''' <summary>
    ''' Starts this test assembly under mono with the given arguments. It quotes only the assembly
    ''' path. It reads all of stdout before WaitForExit, and it splits on LF, dropping empty lines.
    ''' </summary>
    Function Run(ParamArray args As String()) As String()
        Dim info As New ProcessStartInfo("mono", """" & GetType(Child).Assembly.Location & """ " & String.Join(" ", args)) With {
            .UseShellExecute = False, .RedirectStandardOutput = True}
        Using p As Process = Process.Start(info)
            Dim output As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return output.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
        End Using
    End Function
End Module
