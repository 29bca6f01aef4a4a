''' <summary>
''' Lets the user pick one of two screen saver modes and stores the choice in application settings.
''' Load reads the saved mode into a field, the radio handlers keep it current, and OK saves it
''' before closing. Cancel closes without saving.
''' </summary>
Public Class OptionForm

    Dim screenSaverMode As Integer = 0

#Region " --- イベント --- "

    ' フォーム読み込み時
    Private Sub OptionForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            ' If the setting cannot be read, the error is ignored and the mode stays 0.
            screenSaverMode = My.Settings.ScreenSaverMode
        Catch ex As Exception
        End Try

        Select Case screenSaverMode
            Case 1
                RadioButtonMode2.Checked = True
            Case Else
                RadioButtonMode1.Checked = True
        End Select

        ' Fills the percentage label before any scroll happens. The handler ignores its arguments,
        ' so Nothing is passed.
        TrackBarDarkness_Scroll(Nothing, Nothing)

    End Sub

    ' 「OK」ボタンをクリックしたとき
    Private Sub ButtonOk_Click(sender As System.Object, e As System.EventArgs) Handles ButtonOk.Click

        My.Settings.ScreenSaverMode = screenSaverMode
        My.Settings.Save()

        Me.Close()

    End Sub

    ' 「キャンセル」ボタンをクリックしたとき
    Private Sub ButtonCancel_Click(sender As System.Object, e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

    ' ラジオボタンの選択が変更されたとき
    Private Sub RadioButtonX_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButtonMode2.CheckedChanged, RadioButtonMode1.CheckedChanged
        If sender Is RadioButtonMode2 Then
            screenSaverMode = 1
        Else
            screenSaverMode = 0
        End If
    End Sub

    ' パーセントトラックバーがスクロールされたとき
    Private Sub TrackBarDarkness_Scroll(sender As System.Object, e As System.EventArgs) Handles TrackBarDarkness.Scroll
        ' The percentage falls as the value rises, and Fix drops the fraction: value 3 gives (1 -
        ' 0.375) * 100 = 62.5, shown as 62%, and value 8 gives 0%.
        LabelDarknessValue.Text = Fix((1 - TrackBarDarkness.Value / 8) * 100) & "%"
    End Sub

#End Region

End Class
