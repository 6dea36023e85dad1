''' <summary>終了・バージョン情報・ヘルプのメニュー</summary>
Public Class MenuTests
    Inherits FormTest

    <Fact>
    Public Sub ExitAsksWhileTheProjectIsChanged()
        ChooseMp3(MakeMp3(40))
        ' One clicked cell marks the project as changed, which is what makes Exit ask.
        ClickCell(0, 0)

        ' Answering No keeps the form open, and Messages holds only this one question.
        Answer(Press(DialogResult.No))
        Form.ToolStripMenuItemExit.PerformClick()
        Assert.Equal({"プロジェクトは変更されています。" & vbCrLf & "保存せずに終了してよろしいですか？"}, Messages)
        Assert.False(Form.IsDisposed)

        ' Yes confirms exit without saving, so the form is closed and disposed.
        Answer(Press(DialogResult.Yes))
        Form.ToolStripMenuItemExit.PerformClick()
        Assert.True(AllAnswered)
        Assert.True(Form.IsDisposed)
    End Sub

    <Fact>
    Public Sub SavedProjectExitsWithoutAsking()
        Dim projectFile As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".m4p2prj")
        ChooseMp3(MakeMp3(40))
        ClickCell(0, 0)
        Answer(Choose(projectFile))
        ' Save As writes the project to a new temp file, after which Exit asks nothing.
        Form.ToolStripMenuItemSaveAs.PerformClick()

        ' An empty Answer only clears Messages. Any dialog now would be cancelled and recorded,
        ' which the Empty assertion would catch.
        Answer()
        Form.ToolStripMenuItemExit.PerformClick()
        Assert.Empty(Messages)
        Assert.True(Form.IsDisposed)
        File.Delete(projectFile)
    End Sub

    <Fact>
    Public Sub AboutShowsTheAssemblysNameAndVersion()
        Dim shown As New List(Of String)
        ' The handler reads the labels while the About dialog is still open, then closes the
        ' dialog with its OK button.
        Answer(Sub(f As Form)
                   Dim about As FormAbout = DirectCast(f, FormAbout)
                   shown.Add(about.LabelProductName.Text)
                   shown.Add(about.LabelVersion.Text)
                   about.ButtonOk.PerformClick()
               End Sub)
        Form.ToolStripMenuItemAbout.PerformClick()

        Assert.True(AllAnswered)
        Dim program As Assembly = GetType(Form1).Assembly
        ' Compares against the assembly attributes behind My.Application.Info, with the same
        ' prefix that FormAbout adds.
        Assert.Equal({program.GetCustomAttribute(Of AssemblyProductAttribute)().Product, _
                      "バージョン " & program.GetName().Version.ToString()}, shown)
    End Sub

    <Fact>
    Public Sub HelpHandsTheManualToXdgOpen()
        ' xdg-open の代わりに、渡されたパスを記録するスクリプトを PATH の先頭に置く
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Dim opened As String = Path.Combine(folder, "opened")
        ' The script writes its first argument to the opened file without a newline, so the
        ' content can be compared with the help path exactly.
        File.WriteAllText(Path.Combine(folder, "xdg-open"), "#!/bin/sh" & vbLf & "printf '%s' ""$1"" > '" & opened & "'" & vbLf)
        Process.Start("chmod", "+x '" & Path.Combine(folder, "xdg-open") & "'").WaitForExit()
        Dim oldPath As String = Environment.GetEnvironmentVariable("PATH")
        ' Putting the folder first on PATH makes this script found before any other xdg-open.
        Environment.SetEnvironmentVariable("PATH", folder & ":" & oldPath)
        Dim helpFile As String = Path.Combine(Application.StartupPath, "manual.html")
        File.Copy(Path.Combine(Path.GetDirectoryName(GetType(Form1).Assembly.Location), "manual.html"), helpFile, True)
        Try
            Form.ToolStripMenuItemOpenHelp.PerformClick()
            ' The script runs in another process, so the test polls until it has written a
            ' non-empty path.
            Assert.True(WaitFor(Function() File.Exists(opened) AndAlso File.ReadAllText(opened) <> String.Empty))
            Assert.Equal(helpFile, File.ReadAllText(opened))
            Assert.Empty(Messages)
            Assert.False(Form.IsDisposed)

            ' With the manual removed, the form shows a message box instead, which is answered
            ' with OK.
            File.Delete(helpFile)
            Answer(Press(DialogResult.OK))
            Form.ToolStripMenuItemOpenHelp.PerformClick()
            Assert.Equal({"ヘルプファイルが見つかりません。"}, Messages)
        Finally
            ' PATH is restored even if an assertion fails, because it is process-wide and later
            ' tests share it.
            Environment.SetEnvironmentVariable("PATH", oldPath)
            File.Delete(helpFile)
            Directory.Delete(folder, True)
        End Try
    End Sub

End Class
