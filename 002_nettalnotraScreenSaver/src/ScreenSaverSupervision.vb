' A component that turns a host form into a screen saver: assigning TargetForm subscribes to that
' form's Load, and at runtime Load calls Start, which hides the form, parses the command line and
' takes one of three paths. Option mode raises OptionFormLoading so the host can supply a settings
' dialog, then exits; preview mode embeds the form in the given preview window; full-screen mode,
' if no other copy runs, covers every monitor and closes the form on click, key press or mouse
' movement beyond a margin. ScreenSavingStarting is raised just before the form is shown in either
' display mode.
Imports System.Windows.Forms
Imports System.ComponentModel
Imports net.talnotra.ScreenSaver.Extensions

''' <summary>
''' System.Windows.Forms.Form オブジェクトをスクリーンセーバーとして動作させるためのサポートコンポーネントです
''' </summary>
''' <remarks>
''' </remarks>
Partial Public Class ScreenSaverSupervision
    Inherits System.ComponentModel.Component

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The first MouseMove after start only stores the cursor's screen position in pointMouse;
    ''' later moves are measured from it.
    ''' </summary>
    Protected blnMouseMoveFirst As Boolean = True
    Protected pointMouse As Point
    ''' <summary>
    ''' Pixels allowed on each axis: from a stored (100,100), a move to (110,110) keeps running but
    ''' (100,111) closes the form.
    ''' </summary>
    Protected intMouseMoveLatitude As Integer = 10 'チラつき防止のマージン

    ''' <summary>
    ''' スクリーンセーバーが表示される直前に発生します
    ''' </summary>
    ''' <remarks></remarks>
    Public Event ScreenSavingStarting As EventHandler(Of ScreenSavingStartingEventArgs)
    ''' <summary>
    ''' オプションが起動される直前に発生します
    ''' </summary>
    ''' <remarks></remarks>
    Public Event OptionFormLoading As EventHandler(Of OptionFormLoadingEventArgs)

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(container As IContainer)
        ' Chaining to the parameterless constructor creates the components container before this
        ' component joins the supplied container.
        MyClass.New()

        If (container IsNot Nothing) Then
            container.Add(Me)
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        Me.InitializeComponent()


    End Sub
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
    'メモ: 以下のプロシージャは Component Designer で必要です。 
    <DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New Container()
    End Sub

#Region "フィールド"

    ''' <summary>
    ''' In the designer only the border and taskbar styling is applied, so the form is never hidden
    ''' or reparented at design time.
    ''' </summary>
    Private Sub valueOfTargetForm_Load(sender As Object, e As EventArgs) Handles valueOfTargetForm.Load
        If Not Me.DesignMode Then
            Me.Start()
        Else
            Me.TargetForm.SetStyleProperties
        End If
    End Sub

    ''' <summary>
    ''' Declared WithEvents, so assigning TargetForm moves the Load subscription to the new form.
    ''' </summary>
    Private WithEvents valueOfTargetForm As Form

#End Region

#Region "プロパティ"

    <Description("スクリーンセーバーとして動作する対象の System.Windows.Forms.Form オブジェクトを取得または設定します。")> _
   <Category("Action")> _
    Public Property TargetForm() As System.Windows.Forms.Form
        Get
            Return valueOfTargetForm
        End Get
        Set(ByVal value As System.Windows.Forms.Form)
            valueOfTargetForm = value
        End Set
    End Property

#End Region

#Region "メソッド"

    ''' <summary>
    ''' スクリーンセーバー動作を開始します
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub Start()

        'ターゲットの隠蔽
        TargetForm.Hide()

        Dim Scrscmdopt As ScreenSaverCommandOption = ScreenSaverHelper.checkCommandOption

        '起動オプションの評価
        If Scrscmdopt.ForOption Then
            '設定ダイアログ
            TargetForm.Opacity = 0 '透明にする
            Dim e As OptionFormLoadingEventArgs = New OptionFormLoadingEventArgs() ' 設定フォーム送信イベントクラス
            ' A handler may place a form in e.OptionForm; it is shown modally, and without one a
            ' message box says there are no options.
            RaiseEvent OptionFormLoading(Me, e) '設定フォーム送信
            If e.OptionForm IsNot Nothing Then
                e.OptionForm.ShowDialog()  ' 設定フォームを表示する
            Else
                MsgBox("このスクリーン セーバーには、設定できるオプションはありません。", MsgBoxStyle.Information, Me.TargetForm.Text)
            End If
            ' The app exits after the dialog or message in every case, so option mode never shows
            ' the target form.
            Application.Exit()
        Else
            '通常画面
            If Scrscmdopt.ForPreview Then
                'プレビュー
                StartPreview(Scrscmdopt.PreviewParentHandle)
            Else
                'メインスクリーンセーバー
                If ScreenSaverHelper.IfInstanceClose Then
                    ' Reached only when IfInstanceClose found a single process of this name;
                    ' otherwise it has already requested exit.
                    StartScreenSaver()
                Else
                    Application.Exit() ' すでにスクリーンセーバーが起動していたら何もしない
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' ターゲットの System.Windows.Forms.Form オブジェクトをプレビュー閲覧用のサイズにし、プレビューを開始します
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub StartPreview(ByRef PreviewHandle As System.IntPtr)
        With TargetForm
            .Hide()
            .SetStyleProperties()
            .SetPreviewBoundsAndParent(PreviewHandle)
            ' Raised after sizing and reparenting but before Show, so handlers see the preview
            ' size; this path attaches no input handlers, so input does not close the preview.
            RaiseEvent ScreenSavingStarting(Me, _
               New ScreenSavingStartingEventArgs() With {.ForPreview = True}) '表示イベント
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' ターゲットの System.Windows.Forms.Form オブジェクトをスクリーンセーバーとして動作するよう設定し、動作を開始します
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub StartScreenSaver()
        With TargetForm
            .Hide()
            .SetStyleProperties()
            .TopMost = True
            .SetCursorUnvisible() ' マウスはいらない
            .SetFullDesktopBounds()
            Dim ctrl As Control

            ' ---マウス処理 ---
            ctrl = TargetForm
            ' Handlers go on the form only; mouse events over child controls do not reach them, so
            ' covering children need AddMouseEventHandler too, while keys reach the form through
            ' KeyPreview.
            AddMouseEventHandler(ctrl)
            ' The ByRef variable is written back through the property, which keeps the WithEvents
            ' Load binding on that form.
            TargetForm = CType(ctrl, Form)

            ' ---キー処理 ---
            ctrl = TargetForm
            AddKeyEventHandler(ctrl)
            TargetForm = CType(ctrl, Form)

            RaiseEvent ScreenSavingStarting(Me, _
                   New ScreenSavingStartingEventArgs() With {.ForPreview = False}) '表示イベント 
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' マウスイベントを実装します
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Protected Sub handleControl_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' フォームに対してクリックされた時の処理
        TargetForm.Close()
    End Sub
    ''' <summary>
    ''' 最初の移動は位置の記録のみ、以降マージンを超えて動いたら閉じる
    ''' </summary>
    Protected Sub handleControl_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Cursor.Position is in screen coordinates, so every control sharing this handler measures
        ' from one reference point.
        If blnMouseMoveFirst Then
            pointMouse = Cursor.Position
            blnMouseMoveFirst = False
        ElseIf Math.Abs(Cursor.Position.X - pointMouse.X) > intMouseMoveLatitude OrElse Math.Abs(Cursor.Position.Y - pointMouse.Y) > intMouseMoveLatitude Then
            TargetForm.Close()
        End If
    End Sub
    ''' <summary>
    ''' Any key closes the form; KeyPreview set by SetStyleProperties makes the form see keys aimed
    ''' at focused children.
    ''' </summary>
    Protected Sub handleControl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' キックされた時の処理
        TargetForm.Close()
    End Sub

    ''' <summary>
    ''' 閉じるようのマウスイベントをコントロールに追加します
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub AddMouseEventHandler(ByRef mousemovecontrol As System.Windows.Forms.Control)
        Try
            ' 移動、クリックしたら閉じる
            AddHandler mousemovecontrol.MouseMove, AddressOf handleControl_MouseMove
            AddHandler mousemovecontrol.Click, AddressOf handleControl_Click
        Catch ex As Exception
            '何もしない。カーソルウィンドウを表示している場合に遇するため
        End Try
    End Sub

    ''' <summary>
    ''' 閉じるようのキーイベントをコントロールに追加します
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub AddKeyEventHandler(ByRef keycontrol As System.Windows.Forms.Control)
        Try
            AddHandler keycontrol.KeyDown, AddressOf handleControl_KeyDown
        Catch ex As Exception
            '何もしない。カーソルウィンドウを表示している場合に遇するため
        End Try
    End Sub

#End Region


End Class

''' <summary>
''' OptionFormLoading イベントに使用するイベントデータを格納するクラス
''' </summary>
''' <remarks></remarks>
Public Class OptionFormLoadingEventArgs
    Inherits System.EventArgs

    ''' <summary>
    ''' Left Nothing when no handler supplies a form, which sends Start to the message box.
    ''' </summary>
    Public Property OptionForm As Form = Nothing

End Class

''' <summary>
''' ScreenSavingStarting イベントに使用するイベントデータを格納するクラス
''' </summary>
''' <remarks></remarks>
Public Class ScreenSavingStartingEventArgs
    Inherits System.EventArgs

    ''' <summary>
    ''' True for the embedded preview, False for the full-screen run.
    ''' </summary>
    Public Property ForPreview As Boolean = False

End Class
