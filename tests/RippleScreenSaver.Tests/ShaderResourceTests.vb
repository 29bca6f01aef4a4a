' Loads the control assembly by name and reads its compiled WPF resource table. It checks that
' both shader entries exist and that each begins with the expected four-byte header.
Imports System.Resources

Public Class ShaderResourceTests

    ' WPF は動かないので、アセンブリを名前で読み、pack URI の指す g.resources の中身を見る
    <Test>
    Public Sub BothShadersArePs20ResourcesAtTheirPackPaths()
        Dim control = Reflection.Assembly.Load("RippleScreenSaverControl")
        Using reader As New ResourceReader(control.GetManifestResourceStream("RippleScreenSaverControl.g.resources"))
            ' Keys are the lower-case resource paths as stored, and values are streams for binary
            ' entries.
            Dim shaders = reader.Cast(Of DictionaryEntry).ToDictionary(Function(e) CStr(e.Key), Function(e) e.Value)
            For Each name In {"hlslsupport/eff1.ps", "hlslsupport/eff2.ps"}
                Assert.IsTrue(shaders.ContainsKey(name), name)
                Dim head(3) As Byte
                ' Only the first four bytes are read and compared with the header below.
                DirectCast(shaders(name), IO.Stream).Read(head, 0, 4)
                Assert.AreEqual(New Byte() {0, 2, &HFF, &HFF}, head, name)
            Next
        End Using
    End Sub

End Class
