' 同じ画面・設定ファイル・MCIエイリアスを使うため、テストは1つずつ実行する
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Form1 をプログラムの起動と同じように作って表示し、テストの終わりに破棄する基底クラス。
''' 開いたモーダルダイアログには Answer で渡した順に答え、予定外のものはキャンセルして Messages に残す。
''' </summary>
Public MustInherit Class FormTest
    Implements IDisposable

    Protected ReadOnly Form As Form1
    ''' <summary>表示されたメッセージボックスの本文</summary>
    Protected ReadOnly Messages As New List(Of String)
    ''' <summary>
    ''' Each queued action answers one modal dialog in first-in, first-out order. The action is used
    ''' up whether or not it closes the dialog.
    ''' </summary>
    Private ReadOnly Answers As New Queue(Of Action(Of Form))
    ''' <summary>
    ''' Remembers dialogs already answered, so a dialog still open on a later tick is not answered
    ''' twice.
    ''' </summary>
    Private ReadOnly Handled As New HashSet(Of Form)
    ''' <summary>
    ''' A WinForms timer ticks on the UI thread. It therefore still fires while a modal dialog's
    ''' message loop runs inside the click that opened the dialog.
    ''' </summary>
    Private WithEvents DialogTimer As New Timer With {.Interval = 50}

    ''' <summary>設定ファイル(起動したプログラムのフォルダに置かれる)</summary>
    Protected Shared ReadOnly SettingFile As String = Path.Combine(Application.StartupPath, "mid4pan2setting.xml")

    Protected Sub New()
        ' Deleting the file first means that no settings left by an earlier test are present when
        ' Form1 is created.
        File.Delete(SettingFile)
        DialogTimer.Start()
        Form = New Form1()
        Form.Show()
        ' Processes the messages queued by showing the form before the test body starts.
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Clearing IsChanged before Close stops the unsaved-changes question, which MenuTests
        ' shows appears when the project has changed.
        SetField("IsChanged", False)
        Form.Close()
        Form.Dispose()
        DialogTimer.Stop()
        File.Delete(SettingFile)
    End Sub

    Protected Function GetField(ByVal Name As String, Optional ByVal Target As Form1 = Nothing) As Object
        ' Static is included so shared fields can be read too, unlike SetField, which finds only
        ' instance fields. Target defaults to Form.
        Return GetType(Form1).GetField(Name, BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static).GetValue(If(Target, Form))
    End Function

    Protected Sub SetField(ByVal Name As String, ByVal Value As Object)
        GetType(Form1).GetField(Name, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Form, Value)
    End Sub

    Protected Function CallPrivate(ByVal Name As String, ByVal ParamArray Args() As Object) As Object
        ' A misspelled name makes GetMethod return Nothing, so Invoke then fails with a
        ' NullReferenceException.
        Return GetType(Form1).GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Form, Args)
    End Function

    Protected ReadOnly Property Notes As Boolean()()
        Get
            Return DirectCast(GetField("Notes"), Boolean()())
        End Get
    End Property

    Protected ReadOnly Property Player As ClassPlayer
        Get
            Return DirectCast(GetField("Player"), ClassPlayer)
        End Get
    End Property

    ''' <summary>譜面のセル(行, 列)をクリックする</summary>
    Protected Sub ClickCell(ByVal Row As Integer, ByVal Column As Integer)
        ' Adding 1 pixel puts the click inside the cell. For example, row 2, column 3 is clicked
        ' at (49, 17).
        CallPrivate("PictureBoxNotes_MouseDown", Nothing, New MouseEventArgs(MouseButtons.Left, 1, Column * 16 + 1, Row * 8 + 1, 0))
    End Sub

    ''' <summary>次に開くモーダルダイアログに順に答える</summary>
    Protected Sub Answer(ByVal ParamArray Handlers() As Action(Of Form))
        ' Clearing Messages here means later assertions see only the dialogs shown after this
        ' call.
        Messages.Clear()
        For Each h As Action(Of Form) In Handlers
            Answers.Enqueue(h)
        Next
    End Sub

    ''' <summary>渡した答えがすべて使われたか</summary>
    Protected ReadOnly Property AllAnswered As Boolean
        Get
            Return Answers.Count = 0
        End Get
    End Property

    Private Sub DialogTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles DialogTimer.Tick
        ' Copying OpenForms to a list first lets a handler close a form without changing the
        ' collection being looped over.
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.Modal AndAlso Not Handled.Contains(f) Then
                Handled.Add(f)
                If Answers.Count > 0 Then
                    Answers.Dequeue()(f)
                Else
                    ' A dialog with no answer left is cancelled and its text recorded, so an
                    ' unexpected dialog cannot block the test.
                    Press(DialogResult.Cancel)(f)
                End If
            End If
        Next
    End Sub

    ''' <summary>メッセージボックスの本文を残してボタンを押す</summary>
    Protected Function Press(ByVal Result As DialogResult) As Action(Of Form)
        Return Sub(f As Form)
                   ' Message box text is read from a private field named msgbox_text. A form
                   ' without that field records its caption instead.
                   Dim text As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                   Messages.Add(If(text Is Nothing, f.Text, CStr(text.GetValue(f))))
                   ' Setting DialogResult on a modal form closes it and makes ShowDialog return
                   ' that result.
                   f.DialogResult = Result
               End Sub
    End Function

    ''' <summary>ファイルダイアログにファイル名を入力して開く(保存する)</summary>
    Protected Function Choose(ByVal FileName As String) As Action(Of Form)
        Return Sub(f As Form)
                   ' The first ComboBox of exactly that type with empty text is taken as the file
                   ' name box. The exact type check skips subclasses.
                   f.Controls.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.Text = String.Empty).Text = FileName
                   DirectCast(f.AcceptButton, Button).PerformClick()
               End Sub
    End Function

    ''' <summary>メッセージを処理しながら条件が満たされるまで待つ</summary>
    Protected Shared Function WaitFor(ByVal Condition As Func(Of Boolean), Optional ByVal Seconds As Double = 5) As Boolean
        Dim limit As DateTime = DateTime.Now.AddSeconds(Seconds)
        ' Pumping messages lets timers and UI updates run while waiting. The condition is checked
        ' once more at the end, so a success reached at the limit still counts.
        While Not Condition() AndAlso DateTime.Now < limit
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        Return Condition()
    End Function

    ''' <summary>指定秒数の無音のMP3を作る(sox と lame)</summary>
    Protected Shared Function MakeMp3(ByVal Seconds As Integer) As String
        Dim mp3 As String = Path.Combine(Path.GetTempPath(), "mid4pan2test" & Seconds & ".mp3")
        ' The file is cached in the temp folder by its length in seconds, so later tests reuse it
        ' without running sox and lame again.
        If Not File.Exists(mp3) Then
            ' sox writes the given seconds of silence at 8000 Hz, mono, as WAV to standard output,
            ' and lame encodes it. bash is needed for the pipe.
            Dim command As String = String.Format("sox -V1 -n -r 8000 -c 1 -t wav - trim 0 {0} | lame --quiet - '{1}'", Seconds, mp3)
            Process.Start("bash", "-c """ & command & """").WaitForExit()
        End If
        Return mp3
    End Function

    ''' <summary>MP3をメニューから指定する</summary>
    Protected Sub ChooseMp3(ByVal FileName As String)
        ' The answer must be queued before the click, because the file dialog opens modally inside
        ' PerformClick and only the timer can reach it.
        Answer(Choose(FileName))
        Form.ToolStripMenuItemMp3.PerformClick()
    End Sub

End Class
