' Checks the option dialog against persisted settings. Each dialog test first writes and saves a
' mode and darkness, then opens the dialog and drives its controls. It then reloads the settings
' from storage to see whether OK saved the changes and Cancel left them alone. Because every test
' writes its own starting values, tests do not depend on what an earlier test stored. One test
' instead runs MainForm with /c in a child process.
Imports RippleScreenSaver.My

Public Class OptionFormTests

    ' 保存済みの設定を書いてからダイアログを開く
    Private Shared Function OpenWithStored(mode As Integer, darkness As Integer) As OptionForm
        MySettings.Default.ScreenSaverMode = mode
        MySettings.Default.Darkness = darkness
        MySettings.Default.Save()
        Dim form As New OptionForm
        form.Show()
        Return form
    End Function

    ' 利用者が動かしたときと同じく、値を変えて Scroll を起こす
    Private Shared Sub MoveSlider(form As OptionForm, value As Integer)
        form.TrackBarDarkness.Value = value
        ' Assigning Value raises ValueChanged but not Scroll. OnScroll is protected, so it is
        ' invoked through reflection to raise Scroll the way a drag would.
        GetType(TrackBar).GetMethod("OnScroll", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form.TrackBarDarkness, {EventArgs.Empty})
    End Sub

    Private Shared Function Stored() As Integer()
        ' Reload discards in-memory values, so the result reflects what was actually saved and not
        ' what the dialog merely assigned.
        MySettings.Default.Reload()
        Return {MySettings.Default.ScreenSaverMode, MySettings.Default.Darkness}
    End Function

    <Test>
    Public Sub SlashCOpensSettingsDialogFromMainForm()
        ' The child prints one line per visible form, so exactly one line whose type is OptionForm
        ' means only the dialog was shown.
        Dim lines = Child.Run("main", "/c")
        Assert.AreEqual(1, lines.Length)
        Assert.AreEqual("OptionForm", lines(0).Split(";"c)(0))
    End Sub

    <Test>
    Public Sub DialogShowsStoredModeAndDarkness()
        ' Stored mode 1 checks the second radio button, and darkness 3 shows as "62%".
        Dim form = OpenWithStored(1, 3)
        Assert.IsTrue(form.RadioButtonMode2.Checked)
        Assert.AreEqual(3, form.TrackBarDarkness.Value)
        Assert.AreEqual("62%", form.LabelDarknessValue.Text)
        form.Close()
    End Sub

    <Test>
    Public Sub OkStoresChangedModeAndDarkness()
        Dim form = OpenWithStored(1, 3)
        form.RadioButtonMode1.Checked = True
        MoveSlider(form, 5)
        Assert.AreEqual("37%", form.LabelDarknessValue.Text)
        form.ButtonOk.PerformClick()
        ' Mode 0 corresponds to RadioButtonMode1, and 5 is the slider value moved to above.
        Assert.AreEqual({0, 5}, Stored())
    End Sub

    <Test>
    Public Sub CancelStoresNothing()
        Dim form = OpenWithStored(1, 3)
        form.RadioButtonMode1.Checked = True
        MoveSlider(form, 5)
        form.ButtonCancel.PerformClick()
        Assert.AreEqual({1, 3}, Stored())
    End Sub

End Class
