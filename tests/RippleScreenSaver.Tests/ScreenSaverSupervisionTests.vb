' Tests the supervision component two ways. Command-line behaviour is checked through child
' processes, which print what they parsed or showed. Input handling is checked in-process through
' a subclass that starts full-screen mode on an already shown form. The helper form raises mouse,
' click and key events directly, and it records FormClosed so tests can see whether the
' supervision closed it.
Imports net.talnotra.ScreenSaver

Public Class ScreenSaverSupervisionTests

    ' 入力イベントを起こせる Form
    Private Class InputForm
        Inherits Form
        Public Property WasClosed As Boolean
        Public Sub SendMouseMove(x As Integer, y As Integer)
            ' The event args always carry 0,0, so between calls only this real cursor position
            ' changes.
            Cursor.Position = New Point(x, y)
            OnMouseMove(New MouseEventArgs(MouseButtons.None, 0, 0, 0, 0))
        End Sub
        Public Sub SendClick()
            OnClick(EventArgs.Empty)
        End Sub
        Public Sub SendKey()
            OnKeyDown(New KeyEventArgs(Keys.A))
        End Sub
        Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
            WasClosed = True
            MyBase.OnFormClosed(e)
        End Sub
    End Class

    ' 全画面の開始を直接呼ぶ (読み込み済みのフォームに付けるので、Load からの起動とコマンドラインは通らない)
    Private Class Supervision
        Inherits ScreenSaverSupervision
        Public Shared Function StartFullScreen() As InputForm
            Dim form As New InputForm With {.ShowInTaskbar = False}
            form.Show()
            Dim s As New Supervision With {.TargetForm = form}
            s.StartScreenSaver()
            Return form
        End Function
    End Class

    <Test>
    Public Sub SlashSCoversAllScreensBorderlessTopMostWithCursorReplaced()
        ' The expected bounds are the union of every monitor's bounds, so the window must span all
        ' screens.
        Dim union As Rectangle = Screen.AllScreens.Select(Function(s) s.Bounds).Aggregate(AddressOf Rectangle.Union)
        Dim lines = Child.Run("saver", "/s")
        Assert.AreEqual({String.Join(";", "Form", "Plain", FormBorderStyle.None, True, union, True)}, lines)
    End Sub

    <Test>
    Public Sub SlashCWithoutOptionFormShowsMessage()
        Dim lines = Child.Run("saver", "/c")
        Assert.AreEqual(1, lines.Length)
        ' Only the type and text are compared, because the remaining fields of the message box
        ' line are not checked.
        Assert.AreEqual({"MessageBoxForm", "Plain"}, lines(0).Split(";"c).Take(2).ToArray())
    End Sub

    <Test>
    Public Sub MouseMoveClosesOnlyBeyondMarginFromFirstPosition()
        Dim form = Supervision.StartFullScreen()
        ' The first move sets the reference point (100,100). Moving to (110,90) differs by 10 on
        ' each axis and keeps the form open. Moving to (100,111) differs by 11 on Y and closes it.
        form.SendMouseMove(100, 100)
        form.SendMouseMove(110, 90)
        Assert.IsFalse(form.WasClosed)
        form.SendMouseMove(100, 111)
        Assert.IsTrue(form.WasClosed)
    End Sub

    <Test>
    Public Sub ClickOrKeyCloses()
        Dim clicked = Supervision.StartFullScreen()
        clicked.SendClick()
        ' Each form gets its own supervision, so the click and the key are tested independently.
        Dim keyed = Supervision.StartFullScreen()
        keyed.SendKey()
        Assert.IsTrue(clicked.WasClosed)
        Assert.IsTrue(keyed.WasClosed)
    End Sub

    <Test>
    Public Sub PreviewBackscreenHasPreviewSizeForEveryType()
        ' Every enum value, including any added later, must produce a 152×112 image.
        For Each type As PreviewBackscreenImageType In [Enum].GetValues(GetType(PreviewBackscreenImageType))
            Assert.AreEqual(New Size(152, 112), ScreenSaverHelper.GetPreviewBackscreen(type).Size, type.ToString())
        Next
    End Sub

    <Test>
    Public Sub CommandOptionRules()
        ' "/p 123" yields preview with the handle. "/c /P 123" yields option mode even though the
        ' uppercase /P handle is still parsed. "/p abc" and no arguments both fall back to option
        ' with handle 0. "/S" yields neither mode.
        Assert.AreEqual({"False;True;123"}, Child.Run("option", "/p", "123"))
        Assert.AreEqual({"True;False;123"}, Child.Run("option", "/c", "/P", "123"))
        Assert.AreEqual({"True;False;0"}, Child.Run("option", "/p", "abc"))
        Assert.AreEqual({"True;False;0"}, Child.Run("option"))
        Assert.AreEqual({"False;False;0"}, Child.Run("option", "/S"))
    End Sub

End Class
