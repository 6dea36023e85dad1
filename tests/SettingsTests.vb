''' <summary>アプリケーション設定の保存・読み込みと設定ダイアログ</summary>
Public Class SettingsTests
    Inherits FormTest

    <Fact>
    Public Sub SettingsSavedAtCloseAreLoadedAtStart()
        ' Private fields are changed directly, and closing the form is expected to write them to
        ' the settings file that a new Form1 reads at start.
        SetField("Mp3Volume50", 30L)
        SetField("MidiVolume50", 10L)
        SetField("Mml2MidLogFileName", "log.txt")
        SetField("TimingForOutputMidi", 40)
        SetField("EditingByKeyboardIsEnabled", False)
        Form.ToolStripButtonPlayNotes.Checked = True
        Form.Close()

        Using started As New Form1()
            Assert.Equal(30L, GetField("Mp3Volume50", started))
            Assert.Equal(10L, GetField("MidiVolume50", started))
            Assert.Equal("log.txt", GetField("Mml2MidLogFileName", started))
            Assert.Equal(40, GetField("TimingForOutputMidi", started))
            Assert.Equal(False, GetField("EditingByKeyboardIsEnabled", started))
            ' The toolbar button's checked state must come back on the new form's matching menu
            ' item.
            Assert.True(started.ToolStripMenuItemPlayNotes.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub UnreadableSettingsFileKeepsTheDefaults()
        ' A settings file that is not XML must produce exactly one message, and the defaults must
        ' stay in place: 50 for the MP3 volume and 32 for the timing.
        File.WriteAllText(SettingFile, "not xml")
        Using started As New Form1()
            Assert.Equal({"設定ファイルの読み込みに失敗しました。" & vbCrLf & "デフォルトの設定を読み込みます。"}, Messages)
            Assert.Equal(50L, GetField("Mp3Volume50", started))
            Assert.Equal(32, GetField("TimingForOutputMidi", started))
        End Using
    End Sub

    <Fact>
    Public Sub SettingsDialogHandsBackItsValues()
        ' The handler receives the opened dialog, fills in its values and confirms with OK.
        Answer(Sub(f As Form)
                   Dim setting As FormSetting = DirectCast(f, FormSetting)
                   setting.Mp3Volume50 = 51
                   setting.MidiVolume50 = 20
                   setting.NumericUpDownTiming.Value = -10
                   setting.Mml2MidLogFileName = "log.txt"
                   setting.EditingByKeyboardIsEnabled = False
                   setting.ButtonOk.PerformClick()
               End Sub)
        Form.ToolStripMenuItemM4p2Setting.PerformClick()

        Assert.True(AllAnswered)
        Assert.Equal(50L, GetField("Mp3Volume50"))
        Assert.Equal(20L, GetField("MidiVolume50"))
        ' The spinner value of -10 is expected to come back as 22, which is the default 32 shifted
        ' by -10.
        Assert.Equal(22, GetField("TimingForOutputMidi"))
        Assert.Equal("log.txt", GetField("Mml2MidLogFileName"))
        Assert.Equal(False, GetField("EditingByKeyboardIsEnabled"))

        ' Cancel must throw away the change to 1, so MidiVolume50 keeps the 20 accepted earlier.
        Answer(Sub(f As Form)
                   DirectCast(f, FormSetting).MidiVolume50 = 1
                   DirectCast(f, FormSetting).ButtonCancel.PerformClick()
               End Sub)
        Form.ToolStripMenuItemM4p2Setting.PerformClick()
        Assert.Equal(20L, GetField("MidiVolume50"))
    End Sub

End Class
