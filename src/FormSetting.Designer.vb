<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class FormSetting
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
        Me.ButtonOk = New System.Windows.Forms.Button
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.TrackBarMp3Volume = New System.Windows.Forms.TrackBar
        Me.TrackBarNotesVolume = New System.Windows.Forms.TrackBar
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.NumericUpDownMp3Volume = New System.Windows.Forms.NumericUpDown
        Me.NumericUpDownNotesVolume = New System.Windows.Forms.NumericUpDown
        Me.Label3 = New System.Windows.Forms.Label
        Me.TextBoxMml2MidLogFileName = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.TrackBarTiming = New System.Windows.Forms.TrackBar
        Me.TabControlSetting = New System.Windows.Forms.TabControl
        Me.TabPageVolume = New System.Windows.Forms.TabPage
        Me.TabPageOutputMidi = New System.Windows.Forms.TabPage
        Me.NumericUpDownTiming = New System.Windows.Forms.NumericUpDown
        Me.TabPageOther = New System.Windows.Forms.TabPage
        Me.CheckBoxEditingByKeyboardIsEnabled = New System.Windows.Forms.CheckBox
        CType(Me.TrackBarMp3Volume, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBarNotesVolume, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownMp3Volume, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownNotesVolume, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBarTiming, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControlSetting.SuspendLayout()
        Me.TabPageVolume.SuspendLayout()
        Me.TabPageOutputMidi.SuspendLayout()
        CType(Me.NumericUpDownTiming, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageOther.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonOk
        '
        Me.ButtonOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOk.Location = New System.Drawing.Point(88, 181)
        Me.ButtonOk.Name = "ButtonOk"
        Me.ButtonOk.Size = New System.Drawing.Size(78, 21)
        Me.ButtonOk.TabIndex = 0
        Me.ButtonOk.Text = "OK(&O)"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(172, 181)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(78, 21)
        Me.ButtonCancel.TabIndex = 1
        Me.ButtonCancel.Text = "キャンセル(&C)"
        '
        'TrackBarMp3Volume
        '
        Me.TrackBarMp3Volume.Location = New System.Drawing.Point(57, 18)
        Me.TrackBarMp3Volume.Maximum = 50
        Me.TrackBarMp3Volume.Name = "TrackBarMp3Volume"
        Me.TrackBarMp3Volume.Size = New System.Drawing.Size(160, 45)
        Me.TrackBarMp3Volume.TabIndex = 2
        Me.TrackBarMp3Volume.TickFrequency = 5
        Me.TrackBarMp3Volume.TickStyle = System.Windows.Forms.TickStyle.Both
        Me.TrackBarMp3Volume.Value = 50
        '
        'TrackBarNotesVolume
        '
        Me.TrackBarNotesVolume.Location = New System.Drawing.Point(57, 81)
        Me.TrackBarNotesVolume.Maximum = 50
        Me.TrackBarNotesVolume.Name = "TrackBarNotesVolume"
        Me.TrackBarNotesVolume.Size = New System.Drawing.Size(160, 45)
        Me.TrackBarNotesVolume.TabIndex = 5
        Me.TrackBarNotesVolume.TickFrequency = 5
        Me.TrackBarNotesVolume.TickStyle = System.Windows.Forms.TickStyle.Both
        Me.TrackBarNotesVolume.Value = 50
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "MP3ファイルの音量(&M)"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 66)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(79, 12)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "譜面の音量(&N)"
        '
        'NumericUpDownMp3Volume
        '
        Me.NumericUpDownMp3Volume.Location = New System.Drawing.Point(6, 18)
        Me.NumericUpDownMp3Volume.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.NumericUpDownMp3Volume.Name = "NumericUpDownMp3Volume"
        Me.NumericUpDownMp3Volume.Size = New System.Drawing.Size(45, 19)
        Me.NumericUpDownMp3Volume.TabIndex = 1
        Me.NumericUpDownMp3Volume.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDownMp3Volume.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'NumericUpDownNotesVolume
        '
        Me.NumericUpDownNotesVolume.Location = New System.Drawing.Point(6, 81)
        Me.NumericUpDownNotesVolume.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.NumericUpDownNotesVolume.Name = "NumericUpDownNotesVolume"
        Me.NumericUpDownNotesVolume.Size = New System.Drawing.Size(45, 19)
        Me.NumericUpDownNotesVolume.TabIndex = 4
        Me.NumericUpDownNotesVolume.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDownNotesVolume.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(186, 12)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "MIDIファイル出力時のログファイル名(&L)"
        '
        'TextBoxMml2MidLogFileName
        '
        Me.TextBoxMml2MidLogFileName.Location = New System.Drawing.Point(8, 24)
        Me.TextBoxMml2MidLogFileName.Name = "TextBoxMml2MidLogFileName"
        Me.TextBoxMml2MidLogFileName.Size = New System.Drawing.Size(211, 19)
        Me.TextBoxMml2MidLogFileName.TabIndex = 11
        Me.TextBoxMml2MidLogFileName.Text = "mml2mid_error.txt"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 49)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(196, 12)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "出力するMIDIファイルのタイミング調節(&T)"
        '
        'TrackBarTiming
        '
        Me.TrackBarTiming.LargeChange = 4
        Me.TrackBarTiming.Location = New System.Drawing.Point(59, 64)
        Me.TrackBarTiming.Maximum = 64
        Me.TrackBarTiming.Name = "TrackBarTiming"
        Me.TrackBarTiming.Size = New System.Drawing.Size(160, 45)
        Me.TrackBarTiming.TabIndex = 13
        Me.TrackBarTiming.TickFrequency = 4
        Me.TrackBarTiming.Value = 32
        '
        'TabControlSetting
        '
        Me.TabControlSetting.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControlSetting.Controls.Add(Me.TabPageVolume)
        Me.TabControlSetting.Controls.Add(Me.TabPageOutputMidi)
        Me.TabControlSetting.Controls.Add(Me.TabPageOther)
        Me.TabControlSetting.Location = New System.Drawing.Point(12, 12)
        Me.TabControlSetting.Name = "TabControlSetting"
        Me.TabControlSetting.SelectedIndex = 0
        Me.TabControlSetting.Size = New System.Drawing.Size(240, 161)
        Me.TabControlSetting.TabIndex = 16
        '
        'TabPageVolume
        '
        Me.TabPageVolume.BackColor = System.Drawing.SystemColors.Control
        Me.TabPageVolume.Controls.Add(Me.Label1)
        Me.TabPageVolume.Controls.Add(Me.NumericUpDownMp3Volume)
        Me.TabPageVolume.Controls.Add(Me.TrackBarNotesVolume)
        Me.TabPageVolume.Controls.Add(Me.TrackBarMp3Volume)
        Me.TabPageVolume.Controls.Add(Me.NumericUpDownNotesVolume)
        Me.TabPageVolume.Controls.Add(Me.Label2)
        Me.TabPageVolume.Location = New System.Drawing.Point(4, 22)
        Me.TabPageVolume.Name = "TabPageVolume"
        Me.TabPageVolume.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageVolume.Size = New System.Drawing.Size(225, 135)
        Me.TabPageVolume.TabIndex = 0
        Me.TabPageVolume.Text = "音量"
        '
        'TabPageOutputMidi
        '
        Me.TabPageOutputMidi.BackColor = System.Drawing.SystemColors.Control
        Me.TabPageOutputMidi.Controls.Add(Me.NumericUpDownTiming)
        Me.TabPageOutputMidi.Controls.Add(Me.Label3)
        Me.TabPageOutputMidi.Controls.Add(Me.TextBoxMml2MidLogFileName)
        Me.TabPageOutputMidi.Controls.Add(Me.Label4)
        Me.TabPageOutputMidi.Controls.Add(Me.TrackBarTiming)
        Me.TabPageOutputMidi.Location = New System.Drawing.Point(4, 22)
        Me.TabPageOutputMidi.Name = "TabPageOutputMidi"
        Me.TabPageOutputMidi.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageOutputMidi.Size = New System.Drawing.Size(225, 135)
        Me.TabPageOutputMidi.TabIndex = 1
        Me.TabPageOutputMidi.Text = "MIDI出力"
        '
        'NumericUpDownTiming
        '
        Me.NumericUpDownTiming.Location = New System.Drawing.Point(8, 64)
        Me.NumericUpDownTiming.Maximum = New Decimal(New Integer() {32, 0, 0, 0})
        Me.NumericUpDownTiming.Minimum = New Decimal(New Integer() {32, 0, 0, -2147483648})
        Me.NumericUpDownTiming.Name = "NumericUpDownTiming"
        Me.NumericUpDownTiming.Size = New System.Drawing.Size(45, 19)
        Me.NumericUpDownTiming.TabIndex = 16
        Me.NumericUpDownTiming.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TabPageOther
        '
        Me.TabPageOther.BackColor = System.Drawing.SystemColors.Control
        Me.TabPageOther.Controls.Add(Me.CheckBoxEditingByKeyboardIsEnabled)
        Me.TabPageOther.Location = New System.Drawing.Point(4, 22)
        Me.TabPageOther.Name = "TabPageOther"
        Me.TabPageOther.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageOther.Size = New System.Drawing.Size(232, 135)
        Me.TabPageOther.TabIndex = 2
        Me.TabPageOther.Text = "その他"
        '
        'CheckBoxEditingByKeyboardIsEnabled
        '
        Me.CheckBoxEditingByKeyboardIsEnabled.AutoSize = True
        Me.CheckBoxEditingByKeyboardIsEnabled.Location = New System.Drawing.Point(6, 6)
        Me.CheckBoxEditingByKeyboardIsEnabled.Name = "CheckBoxEditingByKeyboardIsEnabled"
        Me.CheckBoxEditingByKeyboardIsEnabled.Size = New System.Drawing.Size(224, 16)
        Me.CheckBoxEditingByKeyboardIsEnabled.TabIndex = 0
        Me.CheckBoxEditingByKeyboardIsEnabled.Text = "キーボードによる譜面編集を有効にする(&E)"
        Me.CheckBoxEditingByKeyboardIsEnabled.UseVisualStyleBackColor = True
        '
        'FormSetting
        '
        Me.AcceptButton = Me.ButtonOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(262, 214)
        Me.Controls.Add(Me.TabControlSetting)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormSetting"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "設定"
        CType(Me.TrackBarMp3Volume, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBarNotesVolume, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownMp3Volume, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownNotesVolume, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBarTiming, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControlSetting.ResumeLayout(False)
        Me.TabPageVolume.ResumeLayout(False)
        Me.TabPageVolume.PerformLayout()
        Me.TabPageOutputMidi.ResumeLayout(False)
        Me.TabPageOutputMidi.PerformLayout()
        CType(Me.NumericUpDownTiming, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageOther.ResumeLayout(False)
        Me.TabPageOther.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonOk As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents TrackBarMp3Volume As System.Windows.Forms.TrackBar
    Friend WithEvents TrackBarNotesVolume As System.Windows.Forms.TrackBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownMp3Volume As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDownNotesVolume As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBoxMml2MidLogFileName As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TrackBarTiming As System.Windows.Forms.TrackBar
    Friend WithEvents TabControlSetting As System.Windows.Forms.TabControl
    Friend WithEvents TabPageVolume As System.Windows.Forms.TabPage
    Friend WithEvents TabPageOutputMidi As System.Windows.Forms.TabPage
    Friend WithEvents NumericUpDownTiming As System.Windows.Forms.NumericUpDown
    Friend WithEvents TabPageOther As System.Windows.Forms.TabPage
    Friend WithEvents CheckBoxEditingByKeyboardIsEnabled As System.Windows.Forms.CheckBox
End Class
