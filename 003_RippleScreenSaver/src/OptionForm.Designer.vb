<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OptionForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OptionForm))
        Me.RadioButtonMode2 = New System.Windows.Forms.RadioButton()
        Me.RadioButtonMode1 = New System.Windows.Forms.RadioButton()
        Me.ButtonOk = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LabelDarknessValue = New System.Windows.Forms.Label()
        Me.TrackBarDarkness = New System.Windows.Forms.TrackBar()
        CType(Me.TrackBarDarkness, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RadioButtonMode2
        '
        Me.RadioButtonMode2.AutoSize = True
        Me.RadioButtonMode2.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RadioButtonMode2.Location = New System.Drawing.Point(30, 61)
        Me.RadioButtonMode2.Name = "RadioButtonMode2"
        Me.RadioButtonMode2.Size = New System.Drawing.Size(117, 27)
        Me.RadioButtonMode2.TabIndex = 1
        Me.RadioButtonMode2.Text = "&2 大きな波紋"
        Me.RadioButtonMode2.UseVisualStyleBackColor = True
        '
        'RadioButtonMode1
        '
        Me.RadioButtonMode1.AutoSize = True
        Me.RadioButtonMode1.Checked = True
        Me.RadioButtonMode1.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RadioButtonMode1.Location = New System.Drawing.Point(30, 28)
        Me.RadioButtonMode1.Name = "RadioButtonMode1"
        Me.RadioButtonMode1.Size = New System.Drawing.Size(102, 27)
        Me.RadioButtonMode1.TabIndex = 0
        Me.RadioButtonMode1.TabStop = True
        Me.RadioButtonMode1.Text = "&1 雨の波紋"
        Me.RadioButtonMode1.UseVisualStyleBackColor = True
        '
        'ButtonOk
        '
        Me.ButtonOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonOk.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonOk.Location = New System.Drawing.Point(246, 20)
        Me.ButtonOk.Name = "ButtonOk"
        Me.ButtonOk.Size = New System.Drawing.Size(133, 36)
        Me.ButtonOk.TabIndex = 5
        Me.ButtonOk.Text = "&OK"
        Me.ButtonOk.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonCancel.Location = New System.Drawing.Point(246, 74)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(133, 36)
        Me.ButtonCancel.TabIndex = 6
        Me.ButtonCancel.Text = "キャンセル (&C)"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(25, 120)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(126, 20)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "画面を暗くする (&D)"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.Label2.Location = New System.Drawing.Point(19, 179)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(176, 18)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "元の明るさ　　　　　暗い画面"
        '
        'LabelDarknessValue
        '
        Me.LabelDarknessValue.AutoSize = True
        Me.LabelDarknessValue.Location = New System.Drawing.Point(185, 146)
        Me.LabelDarknessValue.Name = "LabelDarknessValue"
        Me.LabelDarknessValue.Size = New System.Drawing.Size(41, 18)
        Me.LabelDarknessValue.TabIndex = 7
        Me.LabelDarknessValue.Text = "100%"
        '
        'TrackBarDarkness
        '
        Me.TrackBarDarkness.DataBindings.Add(New System.Windows.Forms.Binding("Value", My.MySettings.Default, "Darkness", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.TrackBarDarkness.LargeChange = 1
        Me.TrackBarDarkness.Location = New System.Drawing.Point(26, 144)
        Me.TrackBarDarkness.Maximum = 7
        Me.TrackBarDarkness.Name = "TrackBarDarkness"
        Me.TrackBarDarkness.Size = New System.Drawing.Size(162, 45)
        Me.TrackBarDarkness.TabIndex = 3
        Me.TrackBarDarkness.Value = My.MySettings.Default.Darkness
        '
        'OptionForm
        '
        Me.AcceptButton = Me.ButtonOk
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(396, 217)
        Me.Controls.Add(Me.LabelDarknessValue)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOk)
        Me.Controls.Add(Me.TrackBarDarkness)
        Me.Controls.Add(Me.RadioButtonMode1)
        Me.Controls.Add(Me.RadioButtonMode2)
        Me.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "OptionForm"
        Me.Text = "スクリーンセーバーの設定"
        CType(Me.TrackBarDarkness, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RadioButtonMode2 As RadioButton
    Friend WithEvents RadioButtonMode1 As RadioButton
    Friend WithEvents TrackBarDarkness As TrackBar
    Friend WithEvents ButtonOk As Button
    Friend WithEvents ButtonCancel As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents LabelDarknessValue As Label
End Class
