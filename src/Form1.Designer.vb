<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBoxFilePath = New System.Windows.Forms.TextBox()
        Me.TimerPlaying = New System.Windows.Forms.Timer(Me.components)
        Me.LabelTime = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ToolStripMenuItemFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemNewProject = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemOpenProject = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemSaveProject = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemSaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemMp3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemOutputMidi = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemSetting = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemPlayNotes = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemM4p2Setting = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemOpenHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LabelPlayingLength = New System.Windows.Forms.Label()
        Me.NumericUpDownTempo = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.PanelNotes = New System.Windows.Forms.Panel()
        Me.ButtonCursor = New System.Windows.Forms.Button()
        Me.PictureBoxColumnHeader = New System.Windows.Forms.PictureBox()
        Me.PictureBoxNotes = New System.Windows.Forms.PictureBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonNewProject = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonOpenProject = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonSaveProject = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonMp3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonOutputMidi = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonPlayNotes = New System.Windows.Forms.ToolStripButton()
        Me.LabelCellAddress = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LabelUsingRow = New System.Windows.Forms.Label()
        Me.LabelUsingKeyNumber = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.LabelNotesCount = New System.Windows.Forms.Label()
        Me.ButtonRewind = New System.Windows.Forms.Button()
        Me.PictureBoxRowHeader = New System.Windows.Forms.PictureBox()
        Me.ButtonPlay = New System.Windows.Forms.Button()
        Me.ButtonStop = New System.Windows.Forms.Button()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.NumericUpDownTempo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelNotes.SuspendLayout()
        CType(Me.PictureBoxColumnHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxNotes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.PictureBoxRowHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 56)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(61, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "MP3ファイル"
        '
        'TextBoxFilePath
        '
        Me.TextBoxFilePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxFilePath.Location = New System.Drawing.Point(78, 53)
        Me.TextBoxFilePath.Name = "TextBoxFilePath"
        Me.TextBoxFilePath.ReadOnly = True
        Me.TextBoxFilePath.Size = New System.Drawing.Size(502, 19)
        Me.TextBoxFilePath.TabIndex = 1
        '
        'TimerPlaying
        '
        Me.TimerPlaying.Interval = 10
        '
        'LabelTime
        '
        Me.LabelTime.AutoSize = True
        Me.LabelTime.Location = New System.Drawing.Point(467, 313)
        Me.LabelTime.Name = "LabelTime"
        Me.LabelTime.Size = New System.Drawing.Size(45, 12)
        Me.LabelTime.TabIndex = 7
        Me.LabelTime.Text = "00:00.00"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemFile, Me.ToolStripMenuItemSetting, Me.ToolStripMenuItemHelp})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(592, 24)
        Me.MenuStrip1.TabIndex = 8
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ToolStripMenuItemFile
        '
        Me.ToolStripMenuItemFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemNewProject, Me.ToolStripMenuItemOpenProject, Me.ToolStripMenuItemSaveProject, Me.ToolStripMenuItemSaveAs, Me.ToolStripSeparator1, Me.ToolStripMenuItemMp3, Me.ToolStripSeparator3, Me.ToolStripMenuItemOutputMidi, Me.ToolStripSeparator2, Me.ToolStripMenuItemExit})
        Me.ToolStripMenuItemFile.Name = "ToolStripMenuItemFile"
        Me.ToolStripMenuItemFile.Size = New System.Drawing.Size(66, 20)
        Me.ToolStripMenuItemFile.Text = "ファイル(&F)"
        '
        'ToolStripMenuItemNewProject
        '
        Me.ToolStripMenuItemNewProject.Image = My.Resources.Resources.NewDocumentHS
        Me.ToolStripMenuItemNewProject.Name = "ToolStripMenuItemNewProject"
        Me.ToolStripMenuItemNewProject.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.ToolStripMenuItemNewProject.Size = New System.Drawing.Size(240, 22)
        Me.ToolStripMenuItemNewProject.Text = "プロジェクトの新規作成(&N)"
        '
        'ToolStripMenuItemOpenProject
        '
        Me.ToolStripMenuItemOpenProject.Image = My.Resources.Resources.openHS
        Me.ToolStripMenuItemOpenProject.Name = "ToolStripMenuItemOpenProject"
        Me.ToolStripMenuItemOpenProject.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.ToolStripMenuItemOpenProject.Size = New System.Drawing.Size(240, 22)
        Me.ToolStripMenuItemOpenProject.Text = "プロジェクトを開く(&O)"
        '
        'ToolStripMenuItemSaveProject
        '
        Me.ToolStripMenuItemSaveProject.Image = My.Resources.Resources.saveHS
        Me.ToolStripMenuItemSaveProject.Name = "ToolStripMenuItemSaveProject"
        Me.ToolStripMenuItemSaveProject.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.ToolStripMenuItemSaveProject.Size = New System.Drawing.Size(240, 22)
        Me.ToolStripMenuItemSaveProject.Text = "プロジェクトの上書き保存(&S)"
        '
        'ToolStripMenuItemSaveAs
        '
        Me.ToolStripMenuItemSaveAs.Name = "ToolStripMenuItemSaveAs"
        Me.ToolStripMenuItemSaveAs.Size = New System.Drawing.Size(240, 22)
        Me.ToolStripMenuItemSaveAs.Text = "プロジェクトの別名保存(&A)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(237, 6)
        '
        'ToolStripMenuItemMp3
        '
        Me.ToolStripMenuItemMp3.Image = My.Resources.Resources.mp3
        Me.ToolStripMenuItemMp3.Name = "ToolStripMenuItemMp3"
        Me.ToolStripMenuItemMp3.Size = New System.Drawing.Size(240, 22)
        Me.ToolStripMenuItemMp3.Text = "MP3を指定する(&M)"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(237, 6)
        '
        'ToolStripMenuItemOutputMidi
        '
        Me.ToolStripMenuItemOutputMidi.Image = My.Resources.Resources.OUTPUTMIDI
        Me.ToolStripMenuItemOutputMidi.Name = "ToolStripMenuItemOutputMidi"
        Me.ToolStripMenuItemOutputMidi.Size = New System.Drawing.Size(240, 22)
        Me.ToolStripMenuItemOutputMidi.Text = "MID2JAM用midiファイルの出力(&I)"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(237, 6)
        '
        'ToolStripMenuItemExit
        '
        Me.ToolStripMenuItemExit.Name = "ToolStripMenuItemExit"
        Me.ToolStripMenuItemExit.Size = New System.Drawing.Size(240, 22)
        Me.ToolStripMenuItemExit.Text = "終了(&X)"
        '
        'ToolStripMenuItemSetting
        '
        Me.ToolStripMenuItemSetting.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemPlayNotes, Me.ToolStripMenuItemM4p2Setting})
        Me.ToolStripMenuItemSetting.Name = "ToolStripMenuItemSetting"
        Me.ToolStripMenuItemSetting.Size = New System.Drawing.Size(56, 20)
        Me.ToolStripMenuItemSetting.Text = "設定(&S)"
        '
        'ToolStripMenuItemPlayNotes
        '
        Me.ToolStripMenuItemPlayNotes.Name = "ToolStripMenuItemPlayNotes"
        Me.ToolStripMenuItemPlayNotes.Size = New System.Drawing.Size(215, 22)
        Me.ToolStripMenuItemPlayNotes.Text = "MP3再生時に譜面を鳴らす(&P)"
        '
        'ToolStripMenuItemM4p2Setting
        '
        Me.ToolStripMenuItemM4p2Setting.Name = "ToolStripMenuItemM4p2Setting"
        Me.ToolStripMenuItemM4p2Setting.Size = New System.Drawing.Size(215, 22)
        Me.ToolStripMenuItemM4p2Setting.Text = "mid4pan2の設定(&M)"
        '
        'ToolStripMenuItemHelp
        '
        Me.ToolStripMenuItemHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemOpenHelp, Me.ToolStripMenuItemAbout})
        Me.ToolStripMenuItemHelp.Name = "ToolStripMenuItemHelp"
        Me.ToolStripMenuItemHelp.Size = New System.Drawing.Size(62, 20)
        Me.ToolStripMenuItemHelp.Text = "ヘルプ(&H)"
        '
        'ToolStripMenuItemOpenHelp
        '
        Me.ToolStripMenuItemOpenHelp.Name = "ToolStripMenuItemOpenHelp"
        Me.ToolStripMenuItemOpenHelp.Size = New System.Drawing.Size(167, 22)
        Me.ToolStripMenuItemOpenHelp.Text = "mid4pan2 ヘルプ(&H)"
        '
        'ToolStripMenuItemAbout
        '
        Me.ToolStripMenuItemAbout.Name = "ToolStripMenuItemAbout"
        Me.ToolStripMenuItemAbout.Size = New System.Drawing.Size(167, 22)
        Me.ToolStripMenuItemAbout.Text = "バージョン情報(&A)"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(518, 313)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(11, 12)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "/"
        '
        'LabelPlayingLength
        '
        Me.LabelPlayingLength.AutoSize = True
        Me.LabelPlayingLength.Location = New System.Drawing.Point(535, 313)
        Me.LabelPlayingLength.Name = "LabelPlayingLength"
        Me.LabelPlayingLength.Size = New System.Drawing.Size(45, 12)
        Me.LabelPlayingLength.TabIndex = 11
        Me.LabelPlayingLength.Text = "00:00.00"
        Me.LabelPlayingLength.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'NumericUpDownTempo
        '
        Me.NumericUpDownTempo.Location = New System.Drawing.Point(523, 80)
        Me.NumericUpDownTempo.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.NumericUpDownTempo.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDownTempo.Name = "NumericUpDownTempo"
        Me.NumericUpDownTempo.Size = New System.Drawing.Size(57, 19)
        Me.NumericUpDownTempo.TabIndex = 11
        Me.NumericUpDownTempo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDownTempo.Value = New Decimal(New Integer() {120, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(469, 82)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 12)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "テンポ(&T)"
        '
        'PanelNotes
        '
        Me.PanelNotes.AutoScroll = True
        Me.PanelNotes.BackColor = System.Drawing.SystemColors.Window
        Me.PanelNotes.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelNotes.Controls.Add(Me.ButtonCursor)
        Me.PanelNotes.Controls.Add(Me.PictureBoxColumnHeader)
        Me.PanelNotes.Controls.Add(Me.PictureBoxNotes)
        Me.PanelNotes.Location = New System.Drawing.Point(30, 105)
        Me.PanelNotes.Name = "PanelNotes"
        Me.PanelNotes.Size = New System.Drawing.Size(550, 189)
        Me.PanelNotes.TabIndex = 20
        '
        'ButtonCursor
        '
        Me.ButtonCursor.FlatAppearance.BorderSize = 0
        Me.ButtonCursor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonCursor.Location = New System.Drawing.Point(0, 16)
        Me.ButtonCursor.Name = "ButtonCursor"
        Me.ButtonCursor.Size = New System.Drawing.Size(15, 7)
        Me.ButtonCursor.TabIndex = 2
        Me.ButtonCursor.UseVisualStyleBackColor = True
        Me.ButtonCursor.Visible = False
        '
        'PictureBoxColumnHeader
        '
        Me.PictureBoxColumnHeader.BackColor = System.Drawing.SystemColors.Control
        Me.PictureBoxColumnHeader.Location = New System.Drawing.Point(0, 0)
        Me.PictureBoxColumnHeader.Name = "PictureBoxColumnHeader"
        Me.PictureBoxColumnHeader.Size = New System.Drawing.Size(549, 16)
        Me.PictureBoxColumnHeader.TabIndex = 1
        Me.PictureBoxColumnHeader.TabStop = False
        '
        'PictureBoxNotes
        '
        Me.PictureBoxNotes.BackColor = System.Drawing.SystemColors.Window
        Me.PictureBoxNotes.Location = New System.Drawing.Point(0, 16)
        Me.PictureBoxNotes.Name = "PictureBoxNotes"
        Me.PictureBoxNotes.Size = New System.Drawing.Size(549, 128)
        Me.PictureBoxNotes.TabIndex = 0
        Me.PictureBoxNotes.TabStop = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonNewProject, Me.ToolStripButtonOpenProject, Me.ToolStripButtonSaveProject, Me.ToolStripSeparator4, Me.ToolStripButtonMp3, Me.ToolStripSeparator5, Me.ToolStripButtonOutputMidi, Me.ToolStripSeparator6, Me.ToolStripButtonPlayNotes})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(592, 25)
        Me.ToolStrip1.TabIndex = 17
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripButtonNewProject
        '
        Me.ToolStripButtonNewProject.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonNewProject.Image = My.Resources.Resources.NewDocumentHS
        Me.ToolStripButtonNewProject.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonNewProject.Name = "ToolStripButtonNewProject"
        Me.ToolStripButtonNewProject.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonNewProject.Text = "プロジェクトの新規作成"
        Me.ToolStripButtonNewProject.ToolTipText = "プロジェクトの新規作成"
        '
        'ToolStripButtonOpenProject
        '
        Me.ToolStripButtonOpenProject.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonOpenProject.Image = My.Resources.Resources.openHS
        Me.ToolStripButtonOpenProject.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonOpenProject.Name = "ToolStripButtonOpenProject"
        Me.ToolStripButtonOpenProject.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonOpenProject.Text = "プロジェクトを開く"
        '
        'ToolStripButtonSaveProject
        '
        Me.ToolStripButtonSaveProject.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonSaveProject.Image = My.Resources.Resources.saveHS
        Me.ToolStripButtonSaveProject.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonSaveProject.Name = "ToolStripButtonSaveProject"
        Me.ToolStripButtonSaveProject.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonSaveProject.Text = "プロジェクトの上書き保存"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButtonMp3
        '
        Me.ToolStripButtonMp3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonMp3.Image = My.Resources.Resources.mp3
        Me.ToolStripButtonMp3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonMp3.Name = "ToolStripButtonMp3"
        Me.ToolStripButtonMp3.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonMp3.Text = "MP3を指定する"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButtonOutputMidi
        '
        Me.ToolStripButtonOutputMidi.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonOutputMidi.Image = My.Resources.Resources.OUTPUTMIDI
        Me.ToolStripButtonOutputMidi.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonOutputMidi.Name = "ToolStripButtonOutputMidi"
        Me.ToolStripButtonOutputMidi.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonOutputMidi.Text = "MID2JAM用midiファイルの出力"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButtonPlayNotes
        '
        Me.ToolStripButtonPlayNotes.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButtonPlayNotes.CheckOnClick = True
        Me.ToolStripButtonPlayNotes.Image = My.Resources.Resources.BackgroundSoundHSx
        Me.ToolStripButtonPlayNotes.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonPlayNotes.Name = "ToolStripButtonPlayNotes"
        Me.ToolStripButtonPlayNotes.Size = New System.Drawing.Size(97, 22)
        Me.ToolStripButtonPlayNotes.Text = "譜面鳴らさない"
        '
        'LabelCellAddress
        '
        Me.LabelCellAddress.AutoSize = True
        Me.LabelCellAddress.Location = New System.Drawing.Point(13, 297)
        Me.LabelCellAddress.Name = "LabelCellAddress"
        Me.LabelCellAddress.Size = New System.Drawing.Size(43, 12)
        Me.LabelCellAddress.TabIndex = 21
        Me.LabelCellAddress.Text = "(*-*-*)"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(13, 313)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(63, 12)
        Me.Label4.TabIndex = 22
        Me.Label4.Text = "使用キー数:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(118, 313)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(65, 12)
        Me.Label5.TabIndex = 23
        Me.Label5.Text = "使用中の行:"
        '
        'LabelUsingRow
        '
        Me.LabelUsingRow.AutoSize = True
        Me.LabelUsingRow.Location = New System.Drawing.Point(187, 313)
        Me.LabelUsingRow.Name = "LabelUsingRow"
        Me.LabelUsingRow.Size = New System.Drawing.Size(11, 12)
        Me.LabelUsingRow.TabIndex = 25
        Me.LabelUsingRow.Text = "-"
        '
        'LabelUsingKeyNumber
        '
        Me.LabelUsingKeyNumber.AutoSize = True
        Me.LabelUsingKeyNumber.Location = New System.Drawing.Point(82, 313)
        Me.LabelUsingKeyNumber.Name = "LabelUsingKeyNumber"
        Me.LabelUsingKeyNumber.Size = New System.Drawing.Size(11, 12)
        Me.LabelUsingKeyNumber.TabIndex = 24
        Me.LabelUsingKeyNumber.Text = "0"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(361, 313)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(57, 12)
        Me.Label6.TabIndex = 26
        Me.Label6.Text = "総ノート数:"
        '
        'LabelNotesCount
        '
        Me.LabelNotesCount.AutoSize = True
        Me.LabelNotesCount.Location = New System.Drawing.Point(425, 313)
        Me.LabelNotesCount.Name = "LabelNotesCount"
        Me.LabelNotesCount.Size = New System.Drawing.Size(11, 12)
        Me.LabelNotesCount.TabIndex = 27
        Me.LabelNotesCount.Text = "0"
        '
        'ButtonRewind
        '
        Me.ButtonRewind.Image = My.Resources.Resources.DataContainer_MoveFirstHS
        Me.ButtonRewind.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonRewind.Location = New System.Drawing.Point(171, 77)
        Me.ButtonRewind.Name = "ButtonRewind"
        Me.ButtonRewind.Size = New System.Drawing.Size(80, 23)
        Me.ButtonRewind.TabIndex = 4
        Me.ButtonRewind.Text = "巻戻し(&R)"
        Me.ButtonRewind.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonRewind.UseVisualStyleBackColor = True
        '
        'PictureBoxRowHeader
        '
        Me.PictureBoxRowHeader.BackColor = System.Drawing.SystemColors.Control
        Me.PictureBoxRowHeader.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBoxRowHeader.Location = New System.Drawing.Point(15, 105)
        Me.PictureBoxRowHeader.Name = "PictureBoxRowHeader"
        Me.PictureBoxRowHeader.Size = New System.Drawing.Size(16, 189)
        Me.PictureBoxRowHeader.TabIndex = 16
        Me.PictureBoxRowHeader.TabStop = False
        '
        'ButtonPlay
        '
        Me.ButtonPlay.Image = My.Resources.Resources.PlayHS
        Me.ButtonPlay.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonPlay.Location = New System.Drawing.Point(15, 76)
        Me.ButtonPlay.Name = "ButtonPlay"
        Me.ButtonPlay.Size = New System.Drawing.Size(72, 23)
        Me.ButtonPlay.TabIndex = 2
        Me.ButtonPlay.Text = "再生(&P)"
        Me.ButtonPlay.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonPlay.UseVisualStyleBackColor = True
        '
        'ButtonStop
        '
        Me.ButtonStop.Enabled = False
        Me.ButtonStop.Image = My.Resources.Resources.StopHS
        Me.ButtonStop.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonStop.Location = New System.Drawing.Point(93, 76)
        Me.ButtonStop.Name = "ButtonStop"
        Me.ButtonStop.Size = New System.Drawing.Size(72, 23)
        Me.ButtonStop.TabIndex = 3
        Me.ButtonStop.Text = "停止(&S)"
        Me.ButtonStop.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonStop.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(592, 334)
        Me.Controls.Add(Me.LabelNotesCount)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.LabelUsingRow)
        Me.Controls.Add(Me.LabelUsingKeyNumber)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.LabelCellAddress)
        Me.Controls.Add(Me.ButtonRewind)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.PictureBoxRowHeader)
        Me.Controls.Add(Me.ButtonPlay)
        Me.Controls.Add(Me.PanelNotes)
        Me.Controls.Add(Me.ButtonStop)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.NumericUpDownTempo)
        Me.Controls.Add(Me.LabelPlayingLength)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.LabelTime)
        Me.Controls.Add(Me.TextBoxFilePath)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(600, 361)
        Me.Name = "Form1"
        Me.Text = "mid4pan2"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.NumericUpDownTempo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelNotes.ResumeLayout(False)
        CType(Me.PictureBoxColumnHeader, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxNotes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.PictureBoxRowHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBoxFilePath As System.Windows.Forms.TextBox
    Friend WithEvents ButtonPlay As System.Windows.Forms.Button
    Friend WithEvents ButtonStop As System.Windows.Forms.Button
    Friend WithEvents TimerPlaying As System.Windows.Forms.Timer
    Friend WithEvents LabelTime As System.Windows.Forms.Label
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolStripMenuItemFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemNewProject As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemOpenProject As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemSaveProject As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemMp3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LabelPlayingLength As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownTempo As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PanelNotes As System.Windows.Forms.Panel
    Friend WithEvents PictureBoxNotes As System.Windows.Forms.PictureBox
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemOutputMidi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PictureBoxRowHeader As System.Windows.Forms.PictureBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonNewProject As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonOpenProject As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonSaveProject As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ButtonRewind As System.Windows.Forms.Button
    Friend WithEvents ToolStripMenuItemHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemOpenHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PictureBoxColumnHeader As System.Windows.Forms.PictureBox
    Friend WithEvents LabelCellAddress As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents LabelUsingRow As System.Windows.Forms.Label
    Friend WithEvents LabelUsingKeyNumber As System.Windows.Forms.Label
    Friend WithEvents ToolStripButtonMp3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonOutputMidi As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonPlayNotes As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripMenuItemSetting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemPlayNotes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemM4p2Setting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents LabelNotesCount As System.Windows.Forms.Label
    Friend WithEvents ButtonCursor As System.Windows.Forms.Button

End Class
