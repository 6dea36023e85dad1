' Main editor window that lays a 16-row grid of sixteenth-note cells over an MP3's timeline, plays
' the MP3 with an optional MIDI preview of the grid, exports the grid as MIDI and saves projects
' as gzip-compressed XML. SetNotesPanel sizes the jagged Notes array (row, then column) from the
' loaded music length and tempo and paints the grid bitmaps, so music must be loaded before it
' runs. Mouse clicks, the ButtonCursor keyboard cursor and the note keys all end in
' PictureBoxNotes_MouseDown, which keeps Notes, NotesCount, the bitmap and the IsChanged title
' marker in step. CreateMml turns Notes into MML text and RunMml2Mid runs a converter executable
' beside the program to turn it into MIDI, either for export or for the preview player.
' CurrentPosition ties the scroll position, the playback timer and both players together, and
' manualEvent is the only link between the UI thread and the preview thread.
Imports System.IO
Imports System.IO.Compression
Imports System.Xml.Serialization

Public Class Form1

    ''' <summary>
    ''' Matches NotesPlayer.Play, so the preview can start through BeginInvoke on a thread-pool
    ''' thread while the UI thread keeps running.
    ''' </summary>
    Delegate Function ThreadPlay(ByVal Position As Long) As Integer
    ''' <summary>
    ''' Shared so one delegate instance persists between the BeginInvoke in ButtonPlay_Click and the
    ''' callback it leads to.
    ''' </summary>
    Private Shared threadPlayInstance As ThreadPlay
    ''' <summary>
    ''' Created unsignaled for each preview run; CallbackForNotesPlayer blocks on it, and every stop
    ''' path calls Set to release that thread so it pauses the preview and deletes its temp folder.
    ''' </summary>
    Private Shared manualEvent As System.Threading.ManualResetEvent

    Private Declare Auto Function mciSendString Lib "winmm.dll" _
           (ByVal command As String, _
            ByVal buffer As System.Text.StringBuilder, _
            ByVal bufferSize As Integer, _
            ByVal hwndCallback As IntPtr) As Integer

    ''' <summary>再生ソフト</summary>
    Private Player As ClassPlayer
    ''' <summary>ノート再生用</summary>
    Private NotesPlayer As ClassPlayer
    ''' <summary>ノート</summary>
    Private Notes As Boolean()()
    ''' <summary>現在の再生位置(ミリ秒単位)</summary>
    Private CurrentPosition As Long
    ''' <summary>プロジェクトに変更があったか否か</summary>
    Private IsChanged As Boolean

    '（仮）
    Private OddRowBrush As Brush = Brushes.LightBlue
    ''' <summary>
    ''' SetButtonColor repeats these colours as Color values (Fuchsia, LightBlue), so changing a
    ''' brush here also needs the matching change there or the keyboard cursor stops showing the
    ''' cell state.
    ''' </summary>
    Private NoteBrush As Brush = Brushes.Fuchsia
    Private HoverBrush As Brush = Brushes.Khaki

    ''' <summary>マウスがカーソルを置いている行</summary>
    Private HoverRow As Integer = 0
    ''' <summary>マウスがカーソルを置いている列</summary>
    Private HoverColumn As Integer = 0

    ''' <summary>
    ''' File name written into the program folder by RunMml2Mid with the converter's standard
    ''' output; it can be changed in the settings dialog and is persisted with the other settings.
    ''' </summary>
    Private Mml2MidLogFileName As String = "mml2mid_error.txt"
    ''' <summary>
    ''' Volume settings on a 0-based scale that is multiplied by 20 when applied, so the default 50
    ''' becomes 1000 for the player.
    ''' </summary>
    Private Mp3Volume50 As Long = 50
    Private MidiVolume50 As Long = 50
    ''' <summary>
    ''' Number of "r32" rests CreateMml puts in front of every row of the exported file; the default
    ''' 32 adds up to one whole note of silence before the first cell.
    ''' </summary>
    Private TimingForOutputMidi As Integer = 32
    Private EditingByKeyboardIsEnabled As Boolean = True

    Private Const ZeroTimeLabelText As String = "00:00.00"
    ''' <summary>
    ''' Grid height; Notes gets this many rows, the row header gets this many letters from "A", and
    ''' KeysForNotes needs at least this many entries for every row to have a key.
    ''' </summary>
    Private RowCount As Integer = 16 '行数
    ''' <summary>
    ''' Base unit of the whole grid: a cell is FontSize pixels high and FontSize * 2 wide, so with 8
    ''' a cell is 16 x 8 px and pixel coordinates map to cells by integer division.
    ''' </summary>
    Private Const FontSize As Integer = 8
    Private Const ApplicationSettingFileName As String = "mid4pan2setting.xml"
    ''' <summary>
    ''' Empty until a project is opened or saved; SaveProject relies on Nothing comparing equal to
    ''' String.Empty in VB to fall back to "save as".
    ''' </summary>
    Private ProjectFileName As String

    ''' <summary>
    ''' Note names indexed by row Mod 12 in CreateMml; rows 12 to 15 wrap back to the first four
    ''' names and differ from rows 0 to 3 only by the octave CreateMml chooses.
    ''' </summary>
    Private oto() As String = {"d+", "d", "c+", "c", "b", "a+", "a", "g+", "g", "f+", "f", "e"}
    ''' <summary>
    ''' Index i of this array toggles row i, so the sixteen keys cover rows A to P in order; for
    ''' example Keys.A at index 11 toggles row L.
    ''' </summary>
    Private KeysForNotes() As Keys = {Keys.D4, Keys.D3, Keys.D2, Keys.D1, Keys.R, Keys.E, _
                                      Keys.W, Keys.Q, Keys.F, Keys.D, Keys.S, Keys.A, _
                                      Keys.V, Keys.C, Keys.X, Keys.Z}
    ''' <summary>
    ''' Running count of True cells, adjusted by each toggle in PictureBoxNotes_MouseDown and
    ''' recounted from scratch when a project is opened; a value of 0 skips the MIDI preview on
    ''' play.
    ''' </summary>
    Private NotesCount As Integer = 0

    Private TimerCount As Long = 0

    ''' <summary>
    ''' Builds the players, the scroll steps and the row header once, then opens a project passed on
    ''' the command line before loading the saved settings.
    ''' </summary>
    Public Sub New()
        '' この呼び出しは、Windows フォーム デザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化处理を追加します。
        Player = New ClassPlayer("MediaFile")
        NotesPlayer = New ClassPlayer("NotesMidi")

        'スクロール量を設定
        PanelNotes.HorizontalScroll.SmallChange = FontSize * 2
        ' A small step is one 16 px column; a large step is 512 px, 32 columns or four 8-column
        ' groups.
        PanelNotes.HorizontalScroll.LargeChange = FontSize * 64
        'マウスポインタの位置指定用ボタンの親を設定
        ButtonCursor.Parent = PictureBoxNotes
        ' With the picture box as parent, the cursor's Left and Top are in the same coordinates as
        ' mouse events on the grid, which is why the fake MouseEventArgs built from
        ' ButtonCursor.Left and Top hit the cell under the cursor.
        ButtonCursor.Location = New Point(0, 0)

        '行ヘッダーの設定
        'ヘッダー画像の設定
        Dim hBmp As New Bitmap(PictureBoxRowHeader.Width, PictureBoxRowHeader.Height)
        ' The header image is drawn once here; later only single-row rectangles of it are
        ' repainted by the hover code.
        Using gr As Drawing.Graphics = Drawing.Graphics.FromImage(hBmp)
            '罫線の設定
            Dim i As Integer
            ' Runs RowCount + 1 times so the closing line under the last row is drawn; the final
            ' pass skips the letter. Rows start 16 px down (FontSize * 2), e.g. row C has its line
            ' at y = 2 * 8 + 15 = 31.
            For i = 0 To RowCount
                gr.DrawLine(SystemPens.ControlDark, 0, i * FontSize + FontSize * 2 - 1, FontSize * 2, i * FontSize + FontSize * 2 - 1)
                ' The letter is Chr(i + 65), so row 0 is "A" and row 15 is "P"; only row 8 ("I")
                ' is shifted 2 px to the right by the IIf.
                If Not (i = RowCount) Then
                    '文字列(行アドレス)を描画するフォント(サイズ)を設定
                    Dim f As New Drawing.Font(SystemFonts.DefaultFont.FontFamily, FontSize, FontStyle.Regular)
                    '文字列を描画
                    gr.DrawString(Chr(i + 65), _
                        f, SystemBrushes.ControlText, 1.0F + CSng(IIf(i = 8, 2, 0)), i * FontSize + FontSize * 2 - 1)
                End If
            Next i
        End Using
        '表示に反映
        PictureBoxRowHeader.Image = hBmp

        ' Element 0 is the program itself, so a project path given at launch is element 1.
        Dim cmds As String() = Environment.GetCommandLineArgs()
        If cmds.Length > 1 Then
            ' 起動パラメータでファイルが指定されている場合
            If File.Exists(cmds(1)) = True Then
                OpenProjectFromFilename(cmds(1))
            End If
        End If

        'アプリケーション設定の読み込み
        LoadApplicationData()

        ' Play is wired here instead of with Handles, so adding a Handles clause to
        ' ButtonPlay_Click would make each click start playback twice.
        AddHandler ButtonPlay.Click, AddressOf ButtonPlay_Click
    End Sub

    ''' <summary>再生ボタン押下</summary>
    Private Sub ButtonPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' An empty path means no MP3 was loaded by OpenMp3File or a project, so there is nothing
        ' to play.
        If TextBoxFilePath.Text = String.Empty Then
            Return
        End If

        '譜面を鳴らす場合はMIDIファイルを作成して別スレッドで再生する(失敗した場合はMP3のみ再生)
        Dim exeDirectory As String = System.IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location)
        ' The MIDI preview needs the toggle on, at least one note and the converter executable in
        ' the program folder; if any is missing only the MP3 plays.
        If ToolStripButtonPlayNotes.Checked AndAlso NotesCount > 0 AndAlso File.Exists(exeDirectory & "\mml2mid.exe") Then
            Dim tempDirectory As String = Path.GetTempPath() & System.IO.Path.GetRandomFileName
            Directory.CreateDirectory(tempDirectory)
            ' False selects the preview form of the MML, where every row plays the same pitch,
            ' instead of the export form.
            CreateMml(tempDirectory & "\temp.mml", False)
            ' CallbackForNotesPlayer deletes the folder of this file, so the folder is joined with the
            ' platform's own separator (Path.GetDirectoryName must give back tempDirectory).
            Dim midiFileName As String = Path.Combine(tempDirectory, "temp.mid")
            ' RunMml2Mid waits up to 30 s, so a slow conversion delays playback start on the UI
            ' thread.
            Dim proc As Process = RunMml2Mid(exeDirectory, tempDirectory & "\temp.mml", midiFileName)
            ' The preview starts only if the converter finished, reported exit code 0 and the
            ' player accepted the file (SetMusic returning 0 is treated as success).
            If proc.HasExited AndAlso proc.ExitCode = 0 AndAlso NotesPlayer.SetMusic(midiFileName) = 0 Then
                ' A fresh unsignaled event for this run, so a Set left over from an earlier stop
                ' cannot release the new preview thread at once.
                manualEvent = New System.Threading.ManualResetEvent(False)
                threadPlayInstance = AddressOf NotesPlayer.Play
                ' Play runs on a pool thread from the same CurrentPosition as the MP3 below;
                ' CallbackForNotesPlayer runs after it returns and owns cleanup of tempDirectory.
                threadPlayInstance.BeginInvoke(CurrentPosition, AddressOf CallbackForNotesPlayer, Nothing)
            Else
                ' On any failure nothing else will delete the folder, so it is removed here.
                Directory.Delete(tempDirectory, True)
            End If
        End If

        '音量は設定値の20倍(ノートと同じ)
        Player.SetVolume(Mp3Volume50 * 20)
        ' Starts from CurrentPosition, which Stop, the scroll handler and RewindMusic keep up to
        ' date, so play resumes where the view or the last pause left off.
        Player.Play(CurrentPosition)
        TimerPlaying.Start()
        ' False puts the form in the playing state: only Stop is enabled and tempo changes are
        ' blocked while the grid is moving.
        ChangeControlsState(False)

    End Sub

    ''' <summary>停止ボタン押下</summary>
    Private Sub ButtonStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonStop.Click

        ' Stop acts as pause: the position is saved to CurrentPosition so the next Play continues
        ' from the same point.
        If Player.IsPlaying Then
            '再生中であれば一時停止
            'パスはチェック済みであるため、IsLoadedはTrueになっている前提
            CurrentPosition = Player.MusicPosition
            Player.Pause()
            TimerPlaying.Stop()
            ChangeControlsState(True)

        End If

        ' Signalling the event ends the preview thread's wait; the preview player is then paused
        ' and its temp folder deleted on that thread.
        If ToolStripButtonPlayNotes.Checked AndAlso manualEvent IsNot Nothing Then
            '譜面を鳴らすブールにチェックが入っていて且つスレッドが始まっていれば停止信号を送る
            manualEvent.Set()
        End If

    End Sub

    ''' <summary>再生中用のタイマー</summary>
    Private Sub TimerPlaying_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerPlaying.Tick

        ' Each tick moves the view so the scroll offset follows playback over the scroll range
        ' PictureBoxNotes.Width - PanelNotes.Width.
        LabelTime.Text = Player.MusicPositionMinAndSec
        ' Example: a 60000 ms song at tempo 120 has 480 columns, a 7680 px range, so at 30000 ms
        ' the view scrolls to 30000 * 7680 / 60000 = 3840 px, the start of column 240.
        PanelNotes.AutoScrollPosition = New Point(CInt((Player.MusicPosition * (PictureBoxNotes.Width - PanelNotes.Width)) / Player.MusicLength), 0)
        ' End of the song is found by comparing positions rather than through a player event, so
        ' the form returns to the stopped state on the first tick at or past the length.
        If Player.MusicPosition >= Player.MusicLength Then
            Player.Pause()
            TimerPlaying.Stop()

            If ToolStripButtonPlayNotes.Checked AndAlso manualEvent IsNot Nothing Then
                '譜面を鳴らすブールにチェックが入っていて且つスレッドが始まっていれば停止信号を送る
                manualEvent.Set()
            End If

            ChangeControlsState(True)
        End If

    End Sub

    ''' <summary>MP3ファイルを指定</summary>
    Private Sub ToolStripMenuItemMp3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemMp3.Click
        Try
            OpenMp3File(Nothing)
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>MP3ファイルを指定</summary>
    Private Sub ToolStripButtonMp3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonMp3.Click
        Try
            OpenMp3File(Nothing)
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>MP3ファイルを指定して開く</summary>
    ''' <param name="Mp3FileName">開いたMP3ファイル名を保持するためのバッファ</param>
    ''' <remarks>プロジェクトのファイルを開く際に、ファイル名を受け取るための関数</remarks>
    Private Function OpenMp3File(ByRef Mp3FileName As String) As Boolean

        ' Returns True only when a file was chosen and loaded and the grid could be sized for it;
        ' the chosen path is passed back through the ByRef argument so OpenProjectFromFilename can
        ' store it in the project.
        Dim result As DialogResult
        Dim f As OpenFileDialog
        Dim FileName As String

        f = New OpenFileDialog()
        f.Title = "使用するMP3ファイルを選択"
        f.Filter = "MP3 ファイル(*.mp3)|*.mp3|全てのファイル|*.*"
        'ダイアログを表示する
        result = f.ShowDialog()
        FileName = f.FileName
        '結果を調べる
        If (result = Windows.Forms.DialogResult.OK) AndAlso (FileName <> String.Empty) Then
            ' Current playback and any preview are stopped first because SetMusic replaces what
            ' Player plays.
            If Player.IsPlaying Then
                Player.Pause()
            End If

            If ToolStripButtonPlayNotes.Checked AndAlso manualEvent IsNot Nothing Then
                '譜面を鳴らすブールにチェックが入っていて且つスレッドが始まっていれば停止信号を送る
                manualEvent.Set()
            End If

            ' A return of 0 from SetMusic is treated as success, as everywhere else in this form.
            If Player.SetMusic(FileName) = 0 Then
                'ボタンの状態を変更
                LabelPlayingLength.Text = Player.MusicLengthMinAndSec
                CurrentPosition = 0
                ' The grid is resized to the new length; existing notes are kept where columns
                ' remain, and on failure the length label is reset and the method reports failure.
                If SetNotesPanel() = False Then
                    LabelPlayingLength.Text = ZeroTimeLabelText
                    Return False
                End If
                TextBoxFilePath.Text = FileName

                ChangeControlsState(True)

                ' Only reached on success, so callers see the path only when the music and grid
                ' were both set.
                Mp3FileName = FileName
                If IsChanged = False Then
                    IsChanged = True
                    Me.Text &= " *"
                End If
                Return True
            Else
                MsgBox("MP3ファイルのオープンに失敗しました。", MsgBoxStyle.Critical)
                Return False
            End If
        End If
    End Function

    Private Sub NumericUpDownTempo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NumericUpDownTempo.KeyDown
    End Sub

    ''' <summary>テンポを変更</summary>
    Private Sub NumericUpDownTempo_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDownTempo.ValueChanged
        ' Skips the grid rebuild while the form is not yet shown and while no grid exists, since
        ' there is nothing to resize.
        If Me.Visible AndAlso Notes IsNot Nothing Then
            If SetNotesPanel() = False Then
                ' Falling back to 120 raises ValueChanged again, which rebuilds the grid at that
                ' tempo.
                NumericUpDownTempo.Value = 120
            End If
        End If
    End Sub

    ''' <summary>編集エリアのパネルにMP3から取得した長さに応じた画像を設定し、ノートの配列を初期化する</summary>
    Private Function SetNotesPanel() As Boolean
        ' Builds the note grid for the current music length and tempo, resizing Notes and
        ' redrawing both grid images; it returns False, changing nothing, when the column count is
        ' outside the accepted range.
        Dim nBmp As Bitmap

        ' Columns are sixteenth notes: length in ms * tempo * 4 / 60000, rounded to Integer.
        ' Example: 60000 ms at tempo 120 gives 120 * 60000 * 4 / 60000 = 480 columns.
        Dim TempLength As Integer
        ' 16分音符の数を算出（曲の長さ(ミリ秒)×テンポ×4÷60000）
        TempLength = NumericUpDownTempo.Value * Player.MusicLength * 4 / 60000
        ' Rejects grids with no column (a length of zero or a few ms) and grids whose picture box
        ' would exceed the 32752 px limit this check enforces.
        ' Example with the 550 px panel: at most 2013 columns, about 251600 ms at tempo 120.
        ' Nothing is resized or reallocated on rejection.
        If TempLength < 1 OrElse (TempLength - 1) * FontSize * 2 + PanelNotes.Width > 32752 Then
            '列がない場合、またはピクチャボックスリミットを超えた場合
            MsgBox("MP3ファイルが長すぎるか、長さが正しく取得できなかった可能性があります。" & vbCrLf & _
                   "別のファイルを指定するか、テンポの値を変えてみてください。", MsgBoxStyle.Exclamation)
            Return False
        End If

        '配列の初期化
        If Notes Is Nothing OrElse Notes.Length = 0 OrElse Notes(0) Is Nothing OrElse Notes(0).Length = 0 Then
            ' A missing or empty grid is allocated fresh, every cell False, RowCount rows of
            ' TempLength columns each.
            ReDim Notes(RowCount - 1)
            Dim i As Integer
            For i = 0 To RowCount - 1
                ReDim Notes(i)(TempLength - 1)
            Next i
        Else
            Dim i As Integer
            For i = 0 To RowCount - 1
                ' An existing grid keeps its notes; a shorter length drops the cells past the new
                ' end and a longer one adds False cells.
                ReDim Preserve Notes(i)(TempLength - 1)
            Next i
        End If

        'パネル幅を上限値にする(超えてもイメージは1つが上限)
        PictureBoxNotes.Width = (TempLength * FontSize * 2) + PanelNotes.Width
        ' Both boxes are widened by one panel width past the last column so the last column can
        ' still scroll to the left edge of the panel; the scroll and timer code rely on this extra
        ' width when they compute the range.
        PictureBoxColumnHeader.Width = (TempLength * FontSize * 2) + PanelNotes.Width

        ' The bitmap only covers the columns themselves; the padding right of it stays without an
        ' image and MouseDown ignores clicks there.
        nBmp = New Bitmap(TempLength * FontSize * 2, PictureBoxNotes.Height)
        Using gr As Drawing.Graphics = Drawing.Graphics.FromImage(nBmp)
            '罫線の設定
            Dim i, k As Integer
            ' Horizontal lines sit on the last pixel of each 8 px row and odd rows get the
            ' OddRowBrush fill, so the alternating background the toggle code restores matches
            ' what is drawn here.
            For i = 1 To RowCount
                gr.DrawLine(SystemPens.ControlDark, 0, i * FontSize - 1, TempLength * FontSize * 2, i * FontSize - 1)
                If (i Mod 2 = 1) Then
                    gr.FillRectangle(OddRowBrush, 0, i * FontSize, TempLength * FontSize * 2 - 1, FontSize - 1)
                End If
            Next i

            Dim pen As Pen
            For k = 1 To TempLength
                ' Every 8th column line is darker, marking the group boundaries that the column
                ' header numbers.
                If k Mod 8 = 0 Then
                    pen = SystemPens.ControlDarkDark
                Else
                    pen = SystemPens.ControlDark
                End If
                gr.DrawLine(pen, k * FontSize * 2 - 1, 0, k * FontSize * 2 - 1, PictureBoxNotes.Height)
            Next k
            For i = 0 To RowCount - 1
                For k = 0 To TempLength - 1
                    ' Existing notes are painted back after a resize, 1 px inset from the grid
                    ' lines like in MouseDown.
                    If Notes(i)(k) Then
                        gr.FillRectangle(NoteBrush, k * FontSize * 2, i * FontSize, FontSize * 2 - 1, FontSize - 1) '指定された矩形を指定された色で塗りつぶします
                    End If
                Next k
            Next i
        End Using
        '表示に反映
        PictureBoxNotes.Image = nBmp

        '列ヘッダーの設定
        '列ヘッダー画像の設定
        nBmp = New Bitmap(TempLength * FontSize * 2, PictureBoxColumnHeader.Height)
        Using gr As Drawing.Graphics = Drawing.Graphics.FromImage(nBmp)
            '背景色の設定
            gr.FillRectangle(SystemBrushes.Control, 0, 0, PictureBoxColumnHeader.Width, PictureBoxColumnHeader.Height)
            '罫線の設定
            gr.DrawLine(SystemPens.ControlDark, 0, PictureBoxColumnHeader.Height - 1, PictureBoxColumnHeader.Width - 1, PictureBoxColumnHeader.Height - 1)
            Dim pen As Pen
            Dim i As Integer
            For i = 1 To TempLength
                If i Mod 8 = 0 Then
                    pen = SystemPens.ControlDarkDark
                Else
                    pen = SystemPens.ControlDark
                End If
                gr.DrawLine(pen, i * FontSize * 2 - 1, 0, i * FontSize * 2 - 1, PictureBoxColumnHeader.Height)
                ' Group numbers are drawn above columns 1, 9, 17, and so on, as floor((i - 1) / 8)
                ' + 1, e.g. column index 16 (i = 17) is labelled 3.
                If i Mod 8 = 1 Then
                    '文字列(小節番号)を描画するフォント(サイズ)を設定
                    Dim f As New Drawing.Font(SystemFonts.DefaultFont.FontFamily, FontSize, FontStyle.Regular)
                    '文字列を描画
                    gr.DrawString(Math.Floor(((i - 1) / 8) + 1).ToString, f, SystemBrushes.ControlText, ((i - 1) * FontSize * 2) - 1, 3)
                End If
            Next i
        End Using
        '表示に反映
        PictureBoxColumnHeader.Image = nBmp

        Return True

    End Function

    ''' <summary>MD202kの表示場所にカーソルが合った時 入力可能なルートを表示</summary>
    Private Sub PictureBoxNotes_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxNotes.MouseMove

        Dim LocationX, LocationY As Integer
        ' Cells are 16 px wide and 8 px high, so a point at (100, 37) is column 6 and row 4 ("E").
        LocationX = e.X \ (FontSize * 2)
        LocationY = e.Y \ FontSize

        ' Highlights the hovered row and column in the two header images by first repainting the
        ' previously stored HoverRow/HoverColumn cell back to normal and then painting the new
        ' one.
        Dim setFont As New Drawing.Font(SystemFonts.DefaultFont.FontFamily, FontSize, FontStyle.Regular)

        Using gr As Drawing.Graphics = Drawing.Graphics.FromImage(PictureBoxRowHeader.Image)
            '以前に操作されていた行の背景色を戻す
            gr.FillRectangle(SystemBrushes.Control, 0, HoverRow * FontSize + FontSize * 2, FontSize * 2 - 1, FontSize - 1)
            '文字列(行アドレス)を描画
            gr.DrawString(Chr(HoverRow + 65), setFont, SystemBrushes.ControlText, 1.0F + CSng(IIf(HoverRow = 8, 2, 0)), HoverRow * FontSize + FontSize * 2 - 1)
            '新しく操作されている行の背景色を設定
            gr.FillRectangle(HoverBrush, 0, LocationY * FontSize + FontSize * 2, FontSize * 2 - 1, FontSize - 1)
            '文字列(行アドレス)を描画
            gr.DrawString(Chr(LocationY + 65), setFont, SystemBrushes.ControlText, 1.0F + CSng(IIf(LocationY = 8, 2, 0)), LocationY * FontSize + FontSize * 2 - 1)
        End Using
        ' Stored so the next call can repaint this row back to normal.
        HoverRow = LocationY
        PictureBoxRowHeader.Refresh()

        '列ヘッダーの設定
        '値が格納されている配列が初期化されていない場合は描画をしない
        If Not (Notes Is Nothing) Then
            '列ヘッダー画像の設定
            Using gr As Drawing.Graphics = Drawing.Graphics.FromImage(PictureBoxColumnHeader.Image)
                '以前に操作されていた列の背景色を戻す
                gr.FillRectangle(SystemBrushes.Control, HoverColumn * FontSize * 2, 0, FontSize * 2 - 1, FontSize * 2 - 1)
                ' Only columns starting a group carry a number, the same rule as i Mod 8 = 1 in
                ' SetNotesPanel with i = column + 1, so the label is redrawn after the background
                ' fill.
                If (HoverColumn Mod 8 = 0) Then
                    gr.DrawString(Math.Floor((HoverColumn / 8) + 1).ToString, setFont, SystemBrushes.ControlText, (HoverColumn * FontSize * 2) - 1, 3)
                End If
                '新しく操作されている列の背景色を設定
                gr.FillRectangle(HoverBrush, LocationX * FontSize * 2, 0, FontSize * 2 - 1, FontSize * 2 - 1)
                If (LocationX Mod 8 = 0) Then
                    gr.DrawString(Math.Floor((LocationX / 8) + 1).ToString, setFont, SystemBrushes.ControlText, (LocationX * FontSize * 2) - 1, 3)
                End If
            End Using
            ' Same role as HoverRow for the column header.
            HoverColumn = LocationX
            PictureBoxColumnHeader.Refresh()

            'セル番号を表示
            LabelCellAddress.Text = "(" & Chr(LocationY + 65) & _
                                    "-" & CStr(LocationX \ 8 + 1) & _
                                    "-" & CStr(LocationX Mod 8 + 1) & ")"
        End If

    End Sub

    ''' <summary>MD202kの表示場所を降りた時</summary>
    Private Sub PictureBoxNotes_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBoxNotes.MouseLeave
        ' In keyboard mode the highlight moves to the cursor cell instead of being cleared, so the
        ' headers keep showing where keys will write.
        If EditingByKeyboardIsEnabled Then
            'キーボード編集モードのとき
            Dim fakeEvent As New MouseEventArgs(MouseButtons.Left, 1, _
                                                ButtonCursor.Left, ButtonCursor.Top, 0)
            PictureBoxNotes_MouseMove(Nothing, fakeEvent)

        Else

            'アクティベートされているセルを以前の色に戻す内容
            Dim setFont As New Drawing.Font(SystemFonts.DefaultFont.FontFamily, FontSize, FontStyle.Regular)
            Using gr As Drawing.Graphics = Drawing.Graphics.FromImage(PictureBoxRowHeader.Image)
                '操作されていた行の背景色を戻す
                gr.FillRectangle(SystemBrushes.Control, 0, HoverRow * FontSize + FontSize * 2, FontSize * 2 - 1, FontSize - 1)
                gr.DrawString(Chr(HoverRow + 65), setFont, SystemBrushes.ControlText, 1.0F + CSng(IIf(HoverRow = 8, 2, 0)), HoverRow * FontSize + FontSize * 2 - 1)
            End Using
            ' Reset to 0 so a later move repaints row A, which was just left in its normal state,
            ' instead of a stale row.
            HoverRow = 0
            PictureBoxRowHeader.Refresh()
            '配列が初期化されている場合
            If Not (Notes Is Nothing) Then
                Using gr As Drawing.Graphics = Drawing.Graphics.FromImage(PictureBoxColumnHeader.Image)
                    '操作されていた列の背景色を戻す
                    gr.FillRectangle(SystemBrushes.Control, HoverColumn * FontSize * 2, 0, FontSize * 2 - 1, FontSize * 2 - 1)
                    If HoverColumn Mod 8 = 0 Then
                        gr.DrawString(Math.Floor((HoverColumn / 8) + 1).ToString, setFont, SystemBrushes.ControlText, (HoverColumn * FontSize * 2) - 1, 3)
                    End If
                End Using
                HoverColumn = 0
                PictureBoxColumnHeader.Refresh()

                'セル番号を表示
                LabelCellAddress.Text = "(*-*-*)"
            End If
        End If

    End Sub

    Private Sub PictureBoxNotes_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxNotes.MouseDown

        ' A click before any music is loaded has no grid to change.
        If PictureBoxNotes.Image IsNot Nothing AndAlso Notes IsNot Nothing AndAlso Notes(0) IsNot Nothing Then
            ' Clicks on the blank padding right of the last column, which exists only for
            ' scrolling, are ignored.
            If e.Location.X < PictureBoxNotes.Width - PanelNotes.Width Then
                '配列が下へスクロールされていることにより範囲外のマウスイベントを取得してしまう場合
                'を防ぐため、位置チェック
                Dim LocationX, LocationY As Integer
                ' Same pixel-to-cell mapping as MouseMove; keyboard input reaches here with fake
                ' coordinates built to land inside the target cell.
                LocationX = e.Location.X \ (FontSize * 2)
                LocationY = e.Location.Y \ FontSize
                '鳴らす仕様を戻す
                If Notes(LocationY)(LocationX) Then
                    Using gr As Drawing.Graphics = Drawing.Graphics.FromImage(PictureBoxNotes.Image)
                        ' Clearing repaints the row's own background (light blue on odd rows,
                        ' window colour on even) so the cell looks as SetNotesPanel drew it.
                        If LocationY Mod 2 = 1 Then
                            gr.FillRectangle(OddRowBrush, LocationX * FontSize * 2, LocationY * FontSize, FontSize * 2 - 1, FontSize - 1)
                        Else
                            gr.FillRectangle(SystemBrushes.Window, LocationX * FontSize * 2, LocationY * FontSize, FontSize * 2 - 1, FontSize - 1)
                        End If
                    End Using
                Else
                    '鳴らす仕様に変える
                    Using gr As Drawing.Graphics = Drawing.Graphics.FromImage(PictureBoxNotes.Image)
                        gr.FillRectangle(NoteBrush, LocationX * FontSize * 2, LocationY * FontSize, FontSize * 2 - 1, FontSize - 1)
                    End Using
                End If
                PictureBoxNotes.Refresh()

                '譜面を反転
                Notes(LocationY)(LocationX) = Not Notes(LocationY)(LocationX)

                'ノート数をカウントアップ（ダウン）
                If Notes(LocationY)(LocationX) Then
                    ' NotesCount follows the new cell value, so it stays equal to the number of
                    ' True cells as long as all changes come through here.
                    NotesCount += 1
                Else
                    NotesCount -= 1
                End If
                LabelNotesCount.Text = NotesCount.ToString()

                '変更フラグを立てる
                If IsChanged = False Then
                    Me.Text &= " *"
                    IsChanged = True
                End If

                ' Refreshes the used-row summary after every toggle.
                DisplayUsingInformation()

                'キーボードで編集する場合の処理
                If EditingByKeyboardIsEnabled Then
                    ' In keyboard mode the cursor jumps to the clicked cell and takes focus, so
                    ' arrow and note keys continue from there.
                    ButtonCursor.Location = New Point(LocationX * FontSize * 2, LocationY * FontSize)
                    ButtonCursor.Visible = True
                    If Not ButtonCursor.Focused Then
                        ButtonCursor.Focus()
                    End If
                End If

            End If

        End If

    End Sub


    ''' <summary>マウスを重ねた時</summary>
    Private Sub PanelNotes_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PanelNotes.MouseEnter

    End Sub

    Private Sub PanelNotes_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PanelNotes.MouseLeave

    End Sub

    Private Sub PanelNotes_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelNotes.MouseMove

    End Sub

    ''' <summary>
    ''' Keeps the keyboard cursor inside the visible area and turns the new scroll offset back into
    ''' a playback position.
    ''' </summary>
    Private Sub PanelNotes_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles PanelNotes.Scroll
        'キーボードで編集可能なとき
        If ButtonCursor.Visible Then
            'スクロール後にカーソルが見えなくなったときはカーソルを見える位置に移動させる
            If -1 * PanelNotes.AutoScrollPosition.X > ButtonCursor.Left Then
                ' When the cursor is left of the visible area it snaps to the column at the left
                ' edge, offset \ 16 columns in.
                ButtonCursor.Left = (-1 * PanelNotes.AutoScrollPosition.X \ (FontSize * 2)) * FontSize * 2
            ElseIf -1 * PanelNotes.AutoScrollPosition.X + FontSize * 64 < ButtonCursor.Right Then
                ' The right side uses a fixed 512 px (FontSize * 64) as the visible width rather
                ' than the panel's width.
                ButtonCursor.Left = (((-1 * PanelNotes.AutoScrollPosition.X + FontSize * 64) \ (FontSize * 2)) + 1) * FontSize * 2
            End If
        End If

        If TextBoxFilePath.Text <> String.Empty Then
            ' Inverse of the timer mapping: with a 7680 px range and a 60000 ms song, an offset of
            ' 3840 px gives 3840 * 60000 / 7680 = 30000 ms.
            CurrentPosition = (PanelNotes.AutoScrollPosition.X * -1 * Player.MusicLength) / (PictureBoxNotes.Width - PanelNotes.Width)
            If Player.IsPlaying Then
                Player.Pause()
                ' Playback jumps to the new point by pausing and restarting; the preview cannot
                ' follow, so it is stopped instead.
                Player.Play(CurrentPosition)

                If ToolStripButtonPlayNotes.Checked AndAlso manualEvent IsNot Nothing Then
                    '譜面を鳴らすブールにチェックが入っていて且つスレッドが始まっていれば停止信号を送る
                    manualEvent.Set()
                End If

            Else
                ' Shows mm:ss.ss for the paused position, e.g. 75500 ms is shown as 01:15.50.
                LabelTime.Text = Format(Math.Floor(CurrentPosition / 60000), "00") & ":" & Format(((CurrentPosition Mod 60000) / 1000), "00.00")
            End If
        End If
    End Sub


    ''' <summary>Mmlファイルを作成する(仮)</summary>
    ''' <param name="FileName">ファイル名(フルパス)</param>
    ''' <param name="IsForJam">JAM用か否か</param>
    Private Sub CreateMml(ByVal FileName As String, Optional ByVal IsForJam As Boolean = True)
        ' Writes one MML line per row, one sixteenth note or rest per column, after a header whose
        ' tempo line takes the current tempo value.
        Using sw As StreamWriter = New StreamWriter(FileName)

            sw.WriteLine("#title ""test""")
            sw.WriteLine("#copyright ""(c)?""")
            ' The tempo from the numeric box goes straight into the "t" command, so the file plays
            ' at the tempo the grid was sized with.
            sw.WriteLine("Z C2 BT4,4 t" & NumericUpDownTempo.Value.ToString())
            sw.WriteLine("Z EXx7e,x7f,x09,x01,xf7               r32 ; GM SYSTEM ON")
            sw.WriteLine("Z EXx41,x10,x42,x12,{x40,0,x7f,0},xf7 r32 ^1-16 ; GS-RESET")
            sw.WriteLine()

            Dim i As Integer
            ' Each row becomes a line starting with its letter, so row 0 is part "A".
            For i = 0 To RowCount - 1
                Dim k As Integer = 0
                Dim sb As New System.Text.StringBuilder()
                sb.Append(Chr(i + 65) & " ")
                ' The export form sets the octave from the row: (i + 8) \ 12 is 0 for rows 0 to 3
                ' and 1 for rows 4 to 15, so rows A to D use o5 and the rest o4.
                If IsForJam Then
                    '通常のJAM用のバグ対策にr32（操作していないパートのチャンネル1をマニュアル通りにする）を挿入
                    sb.Append(" C1 l16 o" & (5 - ((i + 8) \ 12)).ToString())
                    ' TimingForOutputMidi rests of a thirty-second note each; with the default 32
                    ' this adds one whole note of silence.
                    For k = 1 To TimingForOutputMidi
                        sb.Append(" r32")
                    Next
                Else
                    ' The preview form puts every row at o3 and later writes "c" for each note, so
                    ' all rows sound the same pitch.
                    sb.Append(" C1 l16 o3")
                End If
                ' The pitch for row i is oto(i Mod 12), e.g. row 14 uses oto(2) = "c+" with the o4
                ' chosen above.
                Dim noteName As String = oto(i Mod 12)
                For k = 0 To Notes(i).Length - 1
                    '鳴らす場合文字を追加
                    If Notes(i)(k) Then
                        If IsForJam Then
                            sb.Append(noteName)
                        Else
                            sb.Append("c")
                        End If
                    Else
                        '鳴らさないときは休符を追加
                        sb.Append("r")
                    End If
                Next k
                ' Only the preview form gets the trailing whole rest.
                If IsForJam = False Then
                    '最後に休符（シーケンサーの場合loop pointの直後にある音が再生されない可能性があるため）
                    sb.Append("r1")
                End If
                sw.WriteLine(sb.ToString())
            Next i
        End Using
    End Sub

    ''' <summary>GZipCompression</summary>
    Private Sub CompressGZip(ByVal fileFullPath As String, Optional ByVal outputFullPath As String = Nothing)

        ' Without an output path the compressed file is written next to the input with ".gz"
        ' appended.
        If outputFullPath Is Nothing Then
            outputFullPath = fileFullPath & ".gz"
        End If

        ' A VB array upper bound of 1024 gives a 1025-byte buffer; any size works since the loop
        ' copies until Read returns 0.
        Dim buf As Byte() = New Byte(1024) {}
        Dim len As Integer
        'Openする
        Using input As FileStream = New FileStream(fileFullPath, FileMode.Open, FileAccess.Read)
            Using output As FileStream = New FileStream(outputFullPath, FileMode.Create)
                '圧縮オブジェクト初期化
                Using gzipComp As GZipStream = New GZipStream(output, CompressionMode.Compress)

                    ' The GZipStream is disposed before the output FileStream, so the gzip trailer
                    ' is written before the file closes.
                    Do
                        ' 読み込む
                        len = input.Read(buf, 0, buf.Length)
                        ' すべて読み込んだら終了
                        If len <= 0 Then Exit Do
                        ' 圧縮
                        gzipComp.Write(buf, 0, len)
                    Loop
                End Using
            End Using
        End Using


    End Sub

    ''' <summary>GZipDecompression</summary>
    Private Function DecompressGZip(ByVal fileFullPath As String, Optional ByVal outputFullPath As String = Nothing) As Boolean

        If outputFullPath Is Nothing Then
            ' Without an output path the last three characters are cut off, matching the ".gz"
            ' suffix CompressGZip adds.
            outputFullPath = fileFullPath.Substring(0, fileFullPath.Length - 3)
        End If

        Dim buf As Byte() = New Byte(1024) {}
        Dim len As Integer

        ' Any failure to open or decompress, including a file that is not gzip data, is reported
        ' only as False.
        Try
            'Openする
            Using input As FileStream = New FileStream(fileFullPath, FileMode.Open, FileAccess.Read)
                Using zInput As GZipStream = New GZipStream(input, CompressionMode.Decompress)
                    Using output As FileStream = New FileStream(outputFullPath, FileMode.Create)

                        Do
                            ' 解凍したデータを読み込む
                            len = zInput.Read(buf, 0, buf.Length)
                            ' ﾃﾞｰﾀをすべて読み込んだか？
                            If len <= 0 Then Exit Do

                            '資源を保存する
                            output.Write(buf, 0, len)
                        Loop
                    End Using
                End Using
            End Using
            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>プロジェクトを開く</summary>
    Private Sub ToolStripMenuItemOpenProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemOpenProject.Click
        OpenProject()
    End Sub

    Private Sub OpenProject()
        ' Unsaved changes are discarded only after the user confirms.
        If IsChanged Then
            Dim msgResult As MsgBoxResult
            msgResult = MsgBox("編集中の内容を破棄して、プロジェクトを開きます。" & vbCrLf & _
                               "よろしいですか？", MsgBoxStyle.Information Or MsgBoxStyle.YesNo)
            If msgResult = MsgBoxResult.No Then
                Return
            End If
        End If

        Dim result As DialogResult, FileName As String
        Dim f As OpenFileDialog = New OpenFileDialog()
        f.Title = "プロジェクトを開く"
        f.Filter = "プロジェクト ファイル(*.m4p2prj)|*.m4p2prj|全てのファイル|*.*"

        'ダイアログを表示する
        result = f.ShowDialog()
        FileName = f.FileName

        If (result = DialogResult.OK) AndAlso (FileName <> String.Empty) Then

            Me.Cursor = Cursors.WaitCursor
            ' The wait cursor is reset here on success; the failure paths inside
            ' OpenProjectFromFilename reset it themselves before showing a message.
            OpenProjectFromFilename(FileName)
            Me.Cursor = Cursors.Default

        End If
    End Sub

    ''' <summary>
    ''' Loads a saved project: decompress to a temp folder, deserialize the XML, load its music,
    ''' then rebuild the grid from the stored notes and tempo.
    ''' </summary>
    Private Sub OpenProjectFromFilename(ByVal FileName As String)
        Dim projData As New ClassProjectData

        ' まず{ユーザーTEMP}\ランダム文字列\に展開します。
        Dim extractFullPath As String = Path.GetTempPath() & System.IO.Path.GetRandomFileName
        ' A random folder name under the temp path keeps separate opens from colliding on
        ' project.xml.
        Directory.CreateDirectory(extractFullPath)
        If DecompressGZip(FileName, extractFullPath & "\project.xml") = False Then
            Directory.Delete(extractFullPath, True)
            Me.Cursor = Cursors.Default
            MsgBox("プロジェクトファイルのオープンに失敗しました。", MsgBoxStyle.Critical)
            Return
        End If

        ' Opening must read the same ClassProjectData shape SaveProjectToFile writes, so changes
        ' to that class affect both.
        Dim ser As New XmlSerializer(GetType(ClassProjectData))
        'ファイルを読み込む
        Dim fs As New FileStream(extractFullPath & "\project.xml", FileMode.Open)
        ' XmlSerializer reports bad content as InvalidOperationException; the Finally block closes
        ' the file and deletes the temp folder on both paths, including the early Return in the
        ' Catch.
        Try
            'XMLファイルからインスタンスを逆シリアル化する
            projData = DirectCast(ser.Deserialize(fs), ClassProjectData)
        Catch ex As InvalidOperationException
            Me.Cursor = Cursors.Default
            MsgBox("プロジェクトファイルのオープンに失敗しました。", MsgBoxStyle.Critical)
            Return
        Finally
            'ファイルを閉じる
            fs.Close()

            '一時展開ディレクトリを消す
            If Directory.Exists(extractFullPath) Then
                Directory.Delete(extractFullPath, True)
            End If
        End Try

        ' Playback is stopped before the project's music replaces the current file.
        If Player.IsPlaying Then
            Player.Pause()

            If ToolStripButtonPlayNotes.Checked AndAlso manualEvent IsNot Nothing Then
                '譜面を鳴らすブールにチェックが入っていて且つスレッドが始まっていれば停止信号を送る
                manualEvent.Set()
            End If

        End If

        ' If the stored music path cannot be loaded the user may pick another file; declining
        ' either question leaves the previous grid in place and returns.
        If Player.SetMusic(projData.MusicFile) <> 0 Then
            Me.Cursor = Cursors.Default
            Dim result As MsgBoxResult
            result = MsgBox("MP3ファイルのオープンに失敗しました。" & vbCrLf & _
                            "【指定されたファイル】" & projData.MusicFile & vbCrLf & _
                            "別のMP3ファイルを指定しますか？", MsgBoxStyle.Critical Or MsgBoxStyle.YesNo)

            If result = MsgBoxResult.Yes Then
                Dim temp As String = String.Empty
                ' OpenMp3File already resizes the grid for the new file and marks the form
                ' changed; the title and IsChanged are overwritten again at the end of this
                ' method.
                If OpenMp3File(temp) Then
                    projData.MusicFile = temp
                Else
                    Exit Sub
                End If
            Else
                Exit Sub
            End If

        End If

        'ボタンの状態を変更
        LabelPlayingLength.Text = Player.MusicLengthMinAndSec
        CurrentPosition = 0

        'データを表示する
        Notes = projData.Notes

        ' NotesCount is recounted from the loaded grid, since the file does not store it.
        NotesCount = 0
        Dim i, k As Integer
        For i = 0 To UBound(Notes, 1)
            For k = 0 To UBound(Notes(i), 1)
                If Notes(i)(k) Then
                    NotesCount += 1
                End If
            Next
        Next
        LabelNotesCount.Text = NotesCount.ToString()

        Dim previousTempo As Decimal
        previousTempo = NumericUpDownTempo.Value
        ' With the form visible and Notes already set, this raises ValueChanged, which already
        ' calls SetNotesPanel once.
        NumericUpDownTempo.Value = projData.Tempo '画面を更新する段階でSetNotesPanelが実行される
        ' The explicit call rebuilds the bitmaps for the loaded grid even when the tempo did not
        ' change and so raised no event.
        If SetNotesPanel() = False Then
            LabelPlayingLength.Text = ZeroTimeLabelText
            NumericUpDownTempo.Value = previousTempo
            Exit Sub
        End If

        TextBoxFilePath.Text = projData.MusicFile

        ChangeControlsState(True)

        'フォームタイトルの設定
        Me.Text = "mid4pan2 - " & Path.GetFileNameWithoutExtension(FileName)
        ' Loaded state counts as saved, so the title has no " *" marker.
        IsChanged = False
        'ファイル名を保持する
        Me.ProjectFileName = FileName

        DisplayUsingInformation()
    End Sub

    ''' <summary>プロジェクトを上書き保存</summary>
    Private Sub ToolStripMenuItemSaveProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemSaveProject.Click
        SaveProject()
    End Sub

    Private Sub SaveProject()
        ' With no file name yet, saving turns into "save as".
        If ProjectFileName = String.Empty Then
            ToolStripMenuItemSaveAs_Click(Nothing, Nothing)
        Else
            Me.Cursor = Cursors.WaitCursor
            SaveProjectToFile(ProjectFileName, False)
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>プロジェクトを別名保存</summary>
    Private Sub ToolStripMenuItemSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemSaveAs.Click
        Dim result As DialogResult, FileName As String

        Dim f As SaveFileDialog = New SaveFileDialog()
        f.Title = "名前をつけてプロジェクトを保存"
        f.Filter = "プロジェクト ファイル(*.m4p2prj)|*.m4p2prj|全てのファイル|*.*"

        'ダイアログを表示する
        result = f.ShowDialog()
        FileName = f.FileName

        If (result = DialogResult.OK) AndAlso (FileName <> String.Empty) Then
            Me.Cursor = Cursors.WaitCursor
            SaveProjectToFile(FileName, True)
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>新しいプロジェクトを編集</summary>
    Private Sub ToolStripMenuItemNewProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemNewProject.Click
        NewProject()
    End Sub

    Private Sub NewProject()
        ' The confirmation is shown if a project file or music path is set, or if a grid exists
        ' with unsaved changes.
        If (Not Me.ProjectFileName = String.Empty OrElse _
            Not Me.TextBoxFilePath.Text = String.Empty OrElse _
            Not (Notes Is Nothing OrElse IsChanged = False)) Then
            Dim msgResult As MsgBoxResult
            msgResult = MsgBox("編集中の内容を破棄して、新しくプロジェクトを編集します。" & vbCrLf & _
                               "よろしいですか？", MsgBoxStyle.Information Or MsgBoxStyle.YesNo)
            If msgResult = MsgBoxResult.No Then
                Return
            End If
        End If
        '諸々を初期化
        Me.Text = "mid4pan2"
        IsChanged = False
        ProjectFileName = String.Empty
        TextBoxFilePath.Text = String.Empty
        NumericUpDownTempo.Value = 120
        Notes = Nothing
        CurrentPosition = 0
        ButtonCursor.Location = New Point(0, 0)
        ButtonCursor.BackColor = SystemColors.Window
        PictureBoxNotes.Image = Nothing
        PictureBoxNotes.Width = PanelNotes.Width - 1
        PictureBoxColumnHeader.Image = Nothing
        PictureBoxColumnHeader.Width = PanelNotes.Width - 1
        LabelPlayingLength.Text = ZeroTimeLabelText
        LabelTime.Text = ZeroTimeLabelText
        NotesCount = 0
        DisplayUsingInformation()
    End Sub

    ''' <summary>終了</summary>
    Private Sub ToolStripMenuItemExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemExit.Click
        Me.Close()
    End Sub

    ''' <summary>MID2JAM用MIDIファイルの出力</summary>
    Private Sub ToolStripMenuItemOutputMidi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemOutputMidi.Click
        OutputMidi()
    End Sub

    Private Sub OutputMidi()
        Dim i, k As Integer, exeDirectory As String, IsOverCount As Boolean

        ' The check needs a grid; a project without music has none to export.
        If (Notes IsNot Nothing) AndAlso (Notes(0) IsNot Nothing) Then
            IsOverCount = False
            ' Scans column by column and stops at the first column with more than two notes,
            ' leaving k on that column.
            For k = 0 To Notes(0).Length - 1
                Dim nCount As Integer = 0
                For i = 0 To Notes.Length - 1
                    If Notes(i)(k) Then
                        nCount += 1
                    End If
                Next
                ' Example: three notes at column 19 report it as group 19 \ 8 + 1 = 3, position 19
                ' Mod 8 + 1 = 4.
                If nCount > 2 Then
                    IsOverCount = True
                    Exit For
                End If
            Next k
            If IsOverCount Then
                Dim result As MsgBoxResult
                result = MsgBox("3つ以上の同時押しが存在します。" & vbCrLf & _
                                "(" & (k \ 8) + 1 & "-" & (k Mod 8) + 1 & "列)" & vbCrLf & _
                                "このままMIDIファイルを出力してもよろしいですか？", _
                                 MsgBoxStyle.Critical Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question)
                If result <> MsgBoxResult.Yes Then
                    Return
                End If
            End If
        Else
            MsgBox("譜面が編集されていません。", MsgBoxStyle.Exclamation)
            Return
        End If

        exeDirectory = System.IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location)

        ' The converter must be in the same folder as the running assembly; without it nothing is
        ' written.
        If File.Exists(exeDirectory & "\mml2mid.exe") Then
            Dim result As DialogResult, FileName As String
            Dim f As SaveFileDialog = New SaveFileDialog()
            f.Title = "MID2JAM用MIDIファイルの出力"
            f.Filter = "MIDI ファイル(*.mid)|*.mid|全てのファイル|*.*"

            'ダイアログを表示する
            result = f.ShowDialog()
            FileName = f.FileName

            If (result = DialogResult.OK) AndAlso (FileName <> String.Empty) Then
                Me.Cursor = Cursors.WaitCursor

                Dim tempDirectory As String = Path.GetTempPath() & System.IO.Path.GetRandomFileName
                Directory.CreateDirectory(tempDirectory)
                ' The default IsForJam = True gives the export form with per-row pitches and
                ' leading rests.
                CreateMml(tempDirectory & "\temp.mml")

                ' The MIDI file is written by the converter straight to the chosen path, not into
                ' the temp folder.
                Dim proc As Process = RunMml2Mid(exeDirectory, tempDirectory & "\temp.mml", FileName)

                ' The temp MML is removed before the result is checked, whatever the outcome.
                If Directory.Exists(tempDirectory) Then
                    Directory.Delete(tempDirectory, True)
                End If
                Me.Cursor = Cursors.Default

                ' HasExited separates a run that finished from one still running after
                ' RunMml2Mid's 30 s wait.
                If proc.HasExited Then
                    If proc.ExitCode = 0 Then
                        MsgBox("完了しました。", MsgBoxStyle.Information)
                        If File.Exists(exeDirectory & "\mml2mid_log.txt") Then
                            File.Delete(exeDirectory & "\mml2mid_log.txt")
                        End If
                    Else
                        MsgBox("MIDIファイルの出力に失敗しました。" & vbCrLf & _
                               "別のアプリケーションでMIDIファイルが開かれている可能性があります。" & vbCrLf & _
                               "(エラーコード: " & proc.ExitCode.ToString() & " )" & vbCrLf & _
                               "ログファイル(mml2mid_log.txt)を確認してみてください。", MsgBoxStyle.Critical)
                    End If


                Else
                    ' A converter still running after the wait is ended here and no file is
                    ' assumed to exist.
                    proc.Kill()
                    MsgBox("mml2midが制限時間内に終了しなかったため、強制終了しました。" & vbCrLf & _
                           "mml2midのMS-DOS用実行ファイルを使っている場合は、Win32コンソール版実行ファイルに差し替えてください。", MsgBoxStyle.Critical)
                End If

            End If

        Else

            MsgBox("MML2MID.exeが存在しません。mid4pan2.exeと同じフォルダにMML2MID.exeを置いてください。", MsgBoxStyle.Exclamation)

        End If
    End Sub

    ''' <summary>mml2midでMMLファイルをMIDIファイルに変換する</summary>
    ''' <returns>mml2midのプロセス(終了したか否かと終了コードは呼び出し側で確認する)</returns>
    Private Function RunMml2Mid(ByVal exeDirectory As String, ByVal MmlFileName As String, ByVal MidiFileName As String) As Process
        ' Starts the converter with the MML and MIDI paths quoted so paths with spaces pass as
        ' single arguments.
        Dim psi As New ProcessStartInfo()
        psi.FileName = exeDirectory & "\mml2mid.exe"
        psi.RedirectStandardInput = False
        ' Output is redirected so it can be saved to the log file below; no console window is
        ' shown.
        psi.RedirectStandardOutput = True
        psi.UseShellExecute = False
        psi.CreateNoWindow = True
        psi.Arguments = "-f """ & MmlFileName & """ """ & MidiFileName & """"

        Dim proc As Process = Process.Start(psi)

        ' ReadToEnd returns only when the converter closes its output, which also keeps it from
        ' blocking on a full output pipe before WaitForExit.
        Using sw = New StreamWriter(exeDirectory & "\" & Mml2MidLogFileName, False)
            sw.Write(proc.StandardOutput.ReadToEnd())
        End Using

        ' Returns after 30000 ms even if mml2mid is still running; the caller's HasExited check
        ' separates the two cases.
        proc.WaitForExit(30000)

        Return proc
    End Function

    Private Sub SaveProjectToFile(ByVal FileName As String, ByVal IsSavingAs As Boolean)
        ' The project stores the music path, the jagged Notes array and the tempo, the same three
        ' values OpenProjectFromFilename reads back.
        Dim projData As New ClassProjectData
        projData.MusicFile = TextBoxFilePath.Text
        projData.Notes = Notes
        projData.Tempo = NumericUpDownTempo.Value


        ' まず{ユーザーTEMP}\ランダム文字列\に保存します。
        Dim saveFullPath As String = Path.GetTempPath() & System.IO.Path.GetRandomFileName
        ' The XML and the compressed file are built in a random temp folder, and only the final
        ' copy touches the target path.
        Directory.CreateDirectory(saveFullPath)

        Dim ser As New XmlSerializer(GetType(ClassProjectData))
        'ファイルを開く
        Dim fs As New FileStream(saveFullPath & "\project.xml", FileMode.Create)
        'シリアル化し、XMLファイルに保存する
        ser.Serialize(fs, projData)
        'ファイルを閉じる
        fs.Close()

        ' Overwrite is allowed, so saving over an existing project replaces it.
        CompressGZip(saveFullPath & "\project.xml", saveFullPath & "\project.gz")
        'プロジェクトファイル保存
        File.Copy(saveFullPath & "\project.gz", FileName, True)

        '一時展開ディレクトリを消す
        If Directory.Exists(saveFullPath) Then
            Directory.Delete(saveFullPath, True)
        End If


        'フォームタイトルの設定
        Me.Text = "mid4pan2 - " & Path.GetFileNameWithoutExtension(FileName)
        ' After a save the title loses its " *" marker and later saves go to this file.
        IsChanged = False
        'ファイル名を保持する
        Me.ProjectFileName = FileName
    End Sub


    Private Sub ToolStripButtonNewProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonNewProject.Click
        NewProject()
    End Sub

    Private Sub ToolStripButtonOpenProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonOpenProject.Click
        OpenProject()
    End Sub

    Private Sub ToolStripButtonSaveProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonSaveProject.Click
        SaveProject()
    End Sub
    Private Sub ButtonRewind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRewind.Click
        RewindMusic()
    End Sub

    ''' <summary>
    ''' Resets the view and position to the start; playback, if running, is not restarted.
    ''' </summary>
    Private Sub RewindMusic()
        PanelNotes.AutoScrollPosition = New Point(0, 0)
        CurrentPosition = 0
        LabelTime.Text = ZeroTimeLabelText
    End Sub

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing with unsaved changes needs confirmation; answering No cancels the close.
        If IsChanged = True Then
            Dim msgResult As MsgBoxResult

            msgResult = MsgBox("プロジェクトは変更されています。" & vbCrLf & _
                               "保存せずに終了してよろしいですか？", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.Critical)

            ' SaveApplicationData below still runs when the close is cancelled.
            If msgResult = MsgBoxResult.No Then
                e.Cancel = True
            End If
        End If

        'アプリケーション情報の保存
        SaveApplicationData()

    End Sub

    Private Sub ToolStripMenuItemAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemAbout.Click
        Dim fa As New FormAbout
        fa.ShowDialog()
    End Sub

    Private Sub ToolStripMenuItemOpenHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemOpenHelp.Click
        Dim helpFile As String
        helpFile = Path.Combine(Application.StartupPath, "manual.html")

        If File.Exists(helpFile) Then
            ' On Unix platforms the HTML file is passed to xdg-open instead of being started
            ' directly.
            If Environment.OSVersion.Platform = PlatformID.Unix Then
                ' Mono は文書を直接開けないため、デスクトップの xdg-open に渡す
                Process.Start("xdg-open", """" & helpFile & """")
            Else
                Process.Start(helpFile)
            End If
        Else
            MsgBox("ヘルプファイルが見つかりません。", MsgBoxStyle.Exclamation)
        End If

    End Sub

    ''' <summary>
    ''' Shows how many rows hold at least one note and lists their letters, e.g. notes in rows A and
    ''' C give "2" and "A,C".
    ''' </summary>
    Private Sub DisplayUsingInformation()
        If Notes Is Nothing Then
            LabelUsingKeyNumber.Text = "-"
            LabelUsingRow.Text = "-"
        Else
            Dim LabelUsingKeyNumberMember As Integer = 0
            Dim LabelUsingRowMember As String = "-"
            Dim i, k As Integer
            For i = 0 To UBound(Notes, 1)
                For k = 0 To UBound(Notes(i), 1)
                    If Notes(i)(k) Then
                        LabelUsingKeyNumberMember += 1
                        If LabelUsingRowMember = "-" Then
                            LabelUsingRowMember = Chr(i + 65)
                        Else
                            LabelUsingRowMember &= "," & Chr(i + 65)
                        End If
                        ' Exit For only leaves the column loop, so each row counts once and the
                        ' scan moves to the next row.
                        Exit For
                    End If
                Next
            Next
            LabelUsingKeyNumber.Text = LabelUsingKeyNumberMember.ToString
            LabelUsingRow.Text = LabelUsingRowMember
        End If
        LabelNotesCount.Text = NotesCount.ToString
    End Sub

    Private Sub ToolStripButtonOutputMidi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonOutputMidi.Click
        OutputMidi()
    End Sub

    Private Sub ToolStripButtonPlayNotes_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonPlayNotes.CheckedChanged
        If ToolStripButtonPlayNotes.Checked Then
            ToolStripButtonPlayNotes.Text = "譜面鳴らす"
            ToolStripButtonPlayNotes.Image = My.Resources.BackgroundSoundHS
        Else
            ToolStripButtonPlayNotes.Text = "譜面鳴らさない"
            ToolStripButtonPlayNotes.Image = My.Resources.BackgroundSoundHSx
        End If

        ' The toolbar button and the menu item mirror each other; the inequality test stops the
        ' two handlers from toggling each other back and forth.
        If ToolStripButtonPlayNotes.Checked <> ToolStripMenuItemPlayNotes.Checked Then
            ToolStripMenuItemPlayNotes.Checked = Not ToolStripMenuItemPlayNotes.Checked
        End If
    End Sub

    Private Sub ToolStripMenuItemPlayNotes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemPlayNotes.Click

        ' The menu item's check is flipped by hand here, and setting the button's Checked raises
        ' its CheckedChanged, which then finds both equal.
        ToolStripMenuItemPlayNotes.Checked = Not ToolStripMenuItemPlayNotes.Checked

        If ToolStripButtonPlayNotes.Checked <> ToolStripMenuItemPlayNotes.Checked Then
            ToolStripButtonPlayNotes.Checked = Not ToolStripButtonPlayNotes.Checked
        End If

    End Sub

    Private Sub ToolStripMenuItemM4p2Setting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemM4p2Setting.Click
        ' The dialog works on copies of the settings; they are written back only when it closes
        ' with OK.
        Dim fs As New FormSetting
        fs.Mp3Volume50 = Mp3Volume50
        fs.MidiVolume50 = MidiVolume50
        fs.Mml2MidLogFileName = Mml2MidLogFileName
        fs.TimingForOutputMidi = TimingForOutputMidi
        fs.EditingByKeyboardIsEnabled = EditingByKeyboardIsEnabled

        If fs.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Mp3Volume50 = fs.Mp3Volume50
            MidiVolume50 = fs.MidiVolume50
            Mml2MidLogFileName = fs.Mml2MidLogFileName
            TimingForOutputMidi = fs.TimingForOutputMidi
            EditingByKeyboardIsEnabled = fs.EditingByKeyboardIsEnabled
            ' The cursor is hidden because keyboard mode may just have been turned off.
            ButtonCursor.Visible = False
        End If

    End Sub

    Private Sub LoadApplicationData()
        ' A missing settings file keeps the field defaults.
        If File.Exists(Application.StartupPath & "\" & ApplicationSettingFileName) Then

            Dim applicationData As New ClassApplicationData

            '設定ファイルを読み込む
            Dim serializer As New XmlSerializer(GetType(ClassApplicationData))
            'ファイルを読み込む
            Try
                Using fs As New FileStream(Application.StartupPath & "\" & ApplicationSettingFileName, FileMode.Open)
                    applicationData = DirectCast(serializer.Deserialize(fs), ClassApplicationData)
                    fs.Close()
                End Using
            Catch ex As Exception
                MsgBox("設定ファイルの読み込みに失敗しました。" & vbCrLf & _
                       "デフォルトの設定を読み込みます。", MsgBoxStyle.Exclamation)
                ' On a read error the fields keep their defaults too; the values are applied only
                ' after a successful read.
                Return
            End Try

            '設定を反映
            MidiVolume50 = applicationData.MidiVolume50
            Mml2MidLogFileName = applicationData.Mml2MidLogFileName
            Mp3Volume50 = applicationData.Mp3Volume50
            TimingForOutputMidi = applicationData.TimingForOutputMidi
            EditingByKeyboardIsEnabled = applicationData.EditingByKeyboardIsEnabled
            ' Setting Checked here raises CheckedChanged, which updates the button text, image and
            ' menu item.
            ButtonCursor.Visible = False
            ToolStripButtonPlayNotes.Checked = applicationData.PlayNotes

        End If
    End Sub

    Private Sub SaveApplicationData()

        Dim applicationData As New ClassApplicationData

        applicationData.MidiVolume50 = MidiVolume50
        applicationData.Mml2MidLogFileName = Mml2MidLogFileName
        applicationData.Mp3Volume50 = Mp3Volume50
        applicationData.TimingForOutputMidi = TimingForOutputMidi
        applicationData.EditingByKeyboardIsEnabled = EditingByKeyboardIsEnabled
        applicationData.PlayNotes = ToolStripButtonPlayNotes.Checked

        '設定ファイルに書き込む
        Dim serializer As New XmlSerializer(GetType(ClassApplicationData))
        ' FileMode.Create truncates the previous settings file, so each save writes the whole
        ' file.
        Using fs As New FileStream(Application.StartupPath & "\" & ApplicationSettingFileName, FileMode.Create)
            serializer.Serialize(fs, applicationData)
            fs.Close()
        End Using

    End Sub

    ''' <summary>
    ''' True is the stopped state (Play, Rewind, tempo and the preview toggle enabled, Stop
    ''' disabled); False is the playing state.
    ''' </summary>
    Private Sub ChangeControlsState(ByVal Value As Boolean)
        ButtonPlay.Enabled = Value
        ButtonStop.Enabled = Not Value
        ButtonRewind.Enabled = Value
        NumericUpDownTempo.Enabled = Value
        ToolStripButtonPlayNotes.Enabled = Value
        ButtonCursor.Visible = False    '入力しているとき表示され続けるのは場合によっては鬱陶しいため非表示にする

    End Sub

    'キーボードで入力可能らしくするためいろいろ付加


    Private Sub ButtonCursor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCursor.Click
        'マウスイベントを再現し、移動先をフックさせる
        Dim fakeEvent As New MouseEventArgs(MouseButtons.Left, 1, _
                                            ButtonCursor.Left, ButtonCursor.Top, 0)
        ' Clicking the cursor toggles the cell under it through the same path as a mouse click,
        ' then recolours itself for the new state.
        PictureBoxNotes_MouseDown(Nothing, fakeEvent)
        SetButtonColor()
    End Sub

    Private Sub ButtonCursor_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCursor.GotFocus
        ButtonCursor.FlatAppearance.BorderSize = 1
    End Sub

    Private Sub ButtonCursor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ButtonCursor.KeyDown
        'カーソル移動用のキーはPreviewKeyDownで処理済みのため終了
        If e.KeyCode = Keys.Up OrElse _
           e.KeyCode = Keys.Right OrElse _
           e.KeyCode = Keys.Left OrElse _
           e.KeyCode = Keys.Down OrElse _
           e.KeyCode = Keys.Home OrElse _
           e.KeyCode = Keys.End Then

            ' These keys already moved the cursor in PreviewKeyDown; all other keys go to
            ' KeyDownForNotes, which ignores keys outside KeysForNotes.
            e.Handled = True
            Return

        Else
            KeyDownForNotes(e)
        End If
    End Sub

    ''' <summary>カーソル位置のを見てボタンの色を変える</summary>
    Private Sub SetButtonColor()
        ' The cell under the cursor is found with the same division as mouse events: Top \ 8 is
        ' the row, Left \ 16 the column.
        If Notes IsNot Nothing AndAlso Notes(ButtonCursor.Location.Y \ FontSize)(ButtonCursor.Location.X \ (FontSize * 2)) Then
            ButtonCursor.BackColor = Color.Fuchsia
        ElseIf (ButtonCursor.Location.Y \ FontSize) Mod 2 = 1 Then
            ButtonCursor.BackColor = Color.LightBlue
        Else
            ButtonCursor.BackColor = SystemColors.Window
        End If
    End Sub

    Private Sub ButtonCursor_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCursor.LocationChanged
        SetButtonColor()

    End Sub

    Private Sub ButtonCursor_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCursor.LostFocus
        ButtonCursor.FlatAppearance.BorderSize = 0
    End Sub

    Private Sub ButtonCursor_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCursor.MouseHover
        'マウスイベントを再現
        Dim fakeEvent As New MouseEventArgs(MouseButtons.Left, 1, _
                                            ButtonCursor.Left, ButtonCursor.Top, 0)
        PictureBoxNotes_MouseMove(Nothing, fakeEvent)
    End Sub

    Private Sub ButtonCursor_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles ButtonCursor.PreviewKeyDown
        '～KeyDownに行くと矢印が拾われるため、ここで拾う
        Dim DoMouseEvent As Boolean = True

        ' Moves the keyboard cursor by one cell per arrow key, keeping it on the grid and
        ' scrolling the panel when it leaves the view.
        Select Case e.KeyCode
            Case Keys.Up
                If e.Control AndAlso e.Shift Then
                    'Ctrl+Shift+↑
                ElseIf e.Control Then
                    'Ctrl+↑
                ElseIf e.Shift Then
                    'Shift+↑
                Else
                    ' Top >= 8 keeps the cursor from moving above row A.
                    If ButtonCursor.Top >= FontSize Then
                        ButtonCursor.Top -= FontSize
                    End If
                End If
            Case Keys.Right
                If e.Control AndAlso e.Shift Then
                    'Ctrl+Shift+→
                ElseIf e.Control Then
                    'Ctrl+→
                ElseIf e.Shift Then
                    'Shift+→
                Else
                    ' The cursor may go right only while a column remains, so it stops on the last
                    ' column and never enters the scroll padding.
                    If ButtonCursor.Left < PictureBoxNotes.Width - PanelNotes.Width - FontSize * 2 Then
                        ButtonCursor.Left += FontSize * 2
                        ' The visible right edge is PanelNotes.Width - AutoScrollPosition.X,
                        ' because AutoScrollPosition reads back negative while it is set with
                        ' positive values.
                        If ButtonCursor.Left + ButtonCursor.Width > PanelNotes.Width - PanelNotes.AutoScrollPosition.X Then
                            PanelNotes.AutoScrollPosition = New Point(ButtonCursor.Left + ButtonCursor.Width - PanelNotes.Width + 2, 0)
                        End If
                        ButtonCursor.Focus()
                    End If
                End If
            Case Keys.Left
                If e.Control AndAlso e.Shift Then
                    'Ctrl+Shift+←
                ElseIf e.Control Then
                    'Ctrl+←
                ElseIf e.Shift Then
                    'Shift+←
                Else
                    ' Left >= 16 keeps the cursor on column 0 or later.
                    If ButtonCursor.Left >= FontSize * 2 Then
                        ButtonCursor.Left -= FontSize * 2
                        ' When the cursor passes the visible left edge, the panel scrolls so the
                        ' cursor's column becomes the first visible one.
                        If ButtonCursor.Left < 0 - PanelNotes.AutoScrollPosition.X Then
                            PanelNotes.AutoScrollPosition = New Point(ButtonCursor.Left, 0)
                        End If
                    End If
                End If
            Case Keys.Down
                If e.Control AndAlso e.Shift Then
                    'Ctrl+Shift+↓
                ElseIf e.Control Then
                    'Ctrl+↓
                ElseIf e.Shift Then
                    'Shift+↓
                Else
                    ' Stops at the last row, one cell above the picture box's bottom edge.
                    If ButtonCursor.Top < PictureBoxNotes.Height - FontSize Then
                        ButtonCursor.Top += FontSize
                    End If
                End If
            Case Keys.Home
                If e.Control Then
                    'Ctrl+Home
                    ButtonCursor.Top = 0
                ElseIf e.Shift Then
                    'Shift+Home
                End If
                ' Home always goes to column 0; with Ctrl it also goes to row A.
                ButtonCursor.Left = 0
                If ButtonCursor.Left < 0 - PanelNotes.AutoScrollPosition.X Then
                    PanelNotes.AutoScrollPosition = New Point(ButtonCursor.Left, 0)
                End If
            Case Keys.End
                If e.Control Then
                    'Ctrl+End
                    ButtonCursor.Top = PictureBoxNotes.Height - FontSize
                ElseIf e.Shift Then
                    'Shift+End
                End If
                ' Jumps to the last column only when there is a column to jump to; the scroll
                ' check below then brings it into view.
                If PictureBoxNotes.Width - PanelNotes.Width - FontSize * 2 > 0 Then
                    ButtonCursor.Left = PictureBoxNotes.Width - PanelNotes.Width - FontSize * 2
                End If
                If ButtonCursor.Left + ButtonCursor.Width > PanelNotes.Width - PanelNotes.AutoScrollPosition.X Then
                    PanelNotes.AutoScrollPosition = New Point(ButtonCursor.Left + ButtonCursor.Width - PanelNotes.Width + 2, 0)
                End If
            Case Keys.PageUp
                If e.Shift Then
                    'Shift+PageUp
                End If
            Case Keys.PageDown
                If e.Shift Then
                    'Shift+PageDown
                End If
            Case Keys.Delete
                If e.Control AndAlso e.Shift Then
                    'Ctrl+Shift+Delete
                ElseIf e.Control Then
                    'Ctrl+Delete
                ElseIf e.Shift Then
                    'Shift+Delete
                End If
            ' Other keys are not input keys here and do not trigger the fake mouse move.
            Case Else
                DoMouseEvent = False
        End Select

        ' 処理したキーは入力キーとして扱い、矢印キーでフォーカスが他のコントロールに移らないようにする
        e.IsInputKey = DoMouseEvent

        ' Every handled key, including those that did not move the cursor, repaints the header
        ' highlight and cell label at the cursor position.
        If DoMouseEvent Then
            'マウスイベントを再現
            Dim fakeEvent As New MouseEventArgs(MouseButtons.Left, 1, _
                                                ButtonCursor.Left, ButtonCursor.Top, 0)
            PictureBoxNotes_MouseMove(Nothing, fakeEvent)
        End If
    End Sub

    ''' <summary>
    ''' Runs on a thread-pool thread after NotesPlayer.Play returns and keeps the preview running
    ''' until one of the stop paths signals manualEvent.
    ''' </summary>
    Private Sub CallbackForNotesPlayer()

        ' Same scale as the MP3 volume: the setting times 20.
        NotesPlayer.SetVolume(MidiVolume50 * 20)
        'オーナーシップを取得するまで待機する
        manualEvent.WaitOne()
        ' Only a preview that is still playing is paused and cleaned up.
        If NotesPlayer.IsPlaying Then
            NotesPlayer.Pause()

            If File.Exists(NotesPlayer.PlayingFileFullPath) Then
                ' The played file is temp.mid in the folder created by ButtonPlay_Click, so
                ' deleting its directory removes both the MML and the MIDI file.
                Directory.Delete(Path.GetDirectoryName(NotesPlayer.PlayingFileFullPath), True)
            End If

        End If
    End Sub

    Private Sub ButtonStop_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ButtonStop.KeyDown
        KeyDownForNotes(e)
    End Sub

    Private Sub TextBoxFilePath_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxFilePath.KeyDown
        KeyDownForNotes(e)
    End Sub

    ''' <summary>キーボードでノートを入力する</summary>
    Private Sub KeyDownForNotes(ByVal e As Windows.Forms.KeyEventArgs)

        'キーボードモードでない場合は終了
        If EditingByKeyboardIsEnabled = False Then
            Return
        End If

        Dim LocationX As Integer
        ' AutoScrollPosition.X is zero or negative, so this is minus the scroll offset minus 8.
        LocationX = Me.PanelNotes.AutoScrollPosition.X - FontSize

        If TextBoxFilePath.Text <> String.Empty Then
            '音源が読み込まれている場合

            If e.Alt OrElse e.Control OrElse e.Shift Then
                Return
            End If

            'カーソルをスクロールしたノートの範囲にいる時
            If PictureBoxNotes.Width - PanelNotes.Width + LocationX <= 0 Then
                ' Returns when the grid has no column to the right of the current scroll offset.
                Return 'スクロールバーの限界を超えたら処理終了
            End If

            'スクロールバーが端に来たときに表示をコントロールすることで、動作をマウスと一致させる
            If LocationX <= 0 - (FontSize - 2) Then
                ' Example at offset 160: LocationX = -168, then -162, so the fake click lands at x
                ' = 162, inside column 10, the first visible column.
                LocationX += (FontSize - 2)
            End If

            '対象のキーが押された場合
            Dim i As Integer
            ' The key's index in KeysForNotes is the row, and y = i * 8 is the top of that row.
            For i = 0 To KeysForNotes.Length - 1
                If e.KeyCode = KeysForNotes(i) Then

                    'カーソルを置いてクリックした状態にする
                    Dim fakeEvent As New MouseEventArgs(MouseButtons.Left, 1, _
                                                        -1 * LocationX, i * FontSize, 0)
                    ' The toggle goes through MouseDown, so counts, bitmap, change marker and, in
                    ' keyboard mode, the cursor update as for a mouse click.
                    PictureBoxNotes_MouseDown(Nothing, fakeEvent)
                    Exit For
                End If
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Key presses on the play, rewind, stop and path controls are routed to note entry, so note
    ''' keys work while focus is on them.
    ''' </summary>
    Private Sub ButtonPlay_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ButtonPlay.KeyDown
        KeyDownForNotes(e)
    End Sub

    Private Sub ButtonRewind_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ButtonRewind.KeyDown
        KeyDownForNotes(e)
    End Sub


End Class
