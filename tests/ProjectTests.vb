''' <summary>プロジェクトの保存・読み込み・新規作成・起動時の読み込み</summary>
Public Class ProjectTests
    Inherits FormTest

    ''' <summary>
    ''' Each test instance gets its own random temp file name with the project extension, so runs do
    ''' not collide.
    ''' </summary>
    Private ReadOnly ProjectFile As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".m4p2prj")

    ''' <summary>MP3を指定し、テンポ150でC-1-4にノートを置いて別名保存する</summary>
    Private Sub SaveProject(ByVal Mp3 As String)
        ChooseMp3(Mp3)
        Form.NumericUpDownTempo.Value = 150
        ClickCell(2, 3)
        ' The answer is set up before the click because the click does not return until the dialog
        ' it opens has been closed.
        Answer(Choose(ProjectFile))
        Form.ToolStripMenuItemSaveAs.PerformClick()
        ' The title shows the saved file's name without its extension, which confirms the save.
        Assert.Equal("mid4pan2 - " & Path.GetFileNameWithoutExtension(ProjectFile), Form.Text)
    End Sub

    <Fact>
    Public Sub SavedProjectOpensWithNotesTempoAndMp3()
        Dim mp3 As String = MakeMp3(40)
        SaveProject(mp3)
        ' The column count is kept to check that reopening rebuilds a score of the same width.
        Dim columns As Integer = Notes(0).Length

        ' Yes discards the current project, so Notes is Nothing before the saved file is opened
        ' again.
        Answer(Press(DialogResult.Yes))
        Form.ToolStripButtonNewProject.PerformClick()
        Assert.Null(Notes)
        Answer(Choose(ProjectFile))
        Form.ToolStripMenuItemOpenProject.PerformClick()

        ' AllAnswered shows that the open dialog really appeared and took the prepared answer.
        Assert.True(AllAnswered)
        ' Cell 2,3 is the note SaveProject placed, which is why the count is "1" and the row is
        ' "C".
        Assert.True(Notes(2)(3))
        Assert.Equal(columns, Notes(0).Length)
        Assert.Equal(150D, Form.NumericUpDownTempo.Value)
        Assert.Equal(mp3, Form.TextBoxFilePath.Text)
        Assert.Equal("1", Form.LabelNotesCount.Text)
        Assert.Equal("C", Form.LabelUsingRow.Text)
    End Sub

    <Fact>
    Public Sub OpeningAFileThatIsNotGzipIsRefused()
        ' Plain XML written without gzip compression must be rejected with one message, leaving no
        ' notes and an unchanged title.
        File.WriteAllText(ProjectFile, "<ClassProjectData />")
        Answer(Choose(ProjectFile), Press(DialogResult.OK))
        Form.ToolStripButtonOpenProject.PerformClick()

        Assert.Equal({"プロジェクトファイルのオープンに失敗しました。"}, Messages)
        Assert.Null(Notes)
        Assert.Equal("mid4pan2", Form.Text)
    End Sub

    <Fact>
    Public Sub OpeningAProjectWhoseMp3IsGoneSaysSo()
        ' The MP3 is copied to a name of its own, so deleting it does not touch the file MakeMp3
        ' returned.
        Dim mp3 As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".mp3")
        File.Copy(MakeMp3(40), mp3)
        SaveProject(mp3)
        File.Delete(mp3)
        Answer(Press(DialogResult.Yes))
        Form.ToolStripMenuItemNewProject.PerformClick()

        Answer(Choose(ProjectFile), Press(DialogResult.No))
        Form.ToolStripMenuItemOpenProject.PerformClick()

        ' The failure message must name the missing MP3 path, and nothing from the project may be
        ' loaded.
        Assert.StartsWith("MP3ファイルのオープンに失敗しました。", Messages(0))
        Assert.Contains(mp3, Messages(0))
        Assert.Null(Notes)
        Assert.Equal("mid4pan2", Form.Text)
    End Sub

    <Fact>
    Public Sub NewProjectClearsNotesAndLabels()
        ChooseMp3(MakeMp3(40))
        ClickCell(0, 0)

        ' Answering No keeps the current project, so the placed note survives.
        Answer(Press(DialogResult.No))
        Form.ToolStripMenuItemNewProject.PerformClick()
        Assert.True(Notes(0)(0))

        Answer(Press(DialogResult.Yes))
        Form.ToolStripMenuItemNewProject.PerformClick()
        Assert.Null(Notes)
        Assert.Equal(String.Empty, Form.TextBoxFilePath.Text)
        Assert.Equal("mid4pan2", Form.Text)
        ' After Yes, every label returns to its empty-project value.
        Assert.Equal("00:00.00", Form.LabelPlayingLength.Text)
        Assert.Equal("0", Form.LabelNotesCount.Text)
        Assert.Equal("-", Form.LabelUsingRow.Text)
        Assert.Equal("-", Form.LabelUsingKeyNumber.Text)
    End Sub

    ''' <summary>README の起動コマンドと同じく、プロジェクトファイルを引数にしてプログラムを起動する</summary>
    <Fact>
    Public Sub StartingWithAProjectFileOpensIt()
        SaveProject(MakeMp3(40))
        ' The form's assembly is the program itself. It is started under mono with both paths
        ' quoted so that spaces survive.
        Dim exe As String = GetType(Form1).Assembly.Location
        Using program As Process = Process.Start("mono", """" & exe & """ """ & ProjectFile & """")
            Try
                Dim title As String = "mid4pan2 - " & Path.GetFileNameWithoutExtension(ProjectFile)
                ' xdotool waits until a window with the expected title exists, and timeout caps
                ' that wait at 30 seconds. Exit code 0 means the window was found.
                Dim search As Process = Process.Start("timeout", "30 xdotool search --sync --name """ & title & """")
                search.WaitForExit()
                Assert.Equal(0, search.ExitCode)
            Finally
                ' The started program is killed even when the search fails, so it never outlives
                ' the test.
                program.Kill()
            End Try
        End Using
    End Sub

End Class
