''' <summary>
''' Runs the built program on one file argument with a generated setting.ini, then checks where the
''' file ends up and what the log holds. Each test writes the ini, starts the child, dismisses
''' message boxes until it exits, and only then reads files and log. The Collection attribute groups
''' these tests with SetupTests, so xUnit runs them one after another; this matters because xdotool
''' acts on whatever window is focused.
''' </summary>
<Collection("reportexcel.exe")>
Public Class JobTests
    ''' <summary>
    ''' Only the separators change, so "/tmp/x" becomes "\tmp\x" with no drive letter, and
    ''' MONO_IOMAP=all maps it back.
    ''' </summary>
    Private Shared Function Windows(unixPath As String) As String
        Return unixPath.Replace("/", "\")
    End Function

    <Fact>
    Public Sub SafeFileIsMovedIntoNewSaveFolderWithDebugLog()
        Dim run As New ChildRun()
        ' The nested out\a\b folder does not exist beforehand, so the test also requires it to be
        ' created. LEVEL=4 enables the DBG lines asserted below.
        run.WriteIni("[APP]", "SAVE_FOLDER=" & Windows(run.WorkFolder) & "\out\a\b", "[Log]", "LEVEL=4")
        Dim bytes(2999) As Byte
        ' Seed 5 gives the same 3000 bytes on every run.
        Call New Random(5).NextBytes(bytes)
        Dim original = Path.Combine(run.WorkFolder, "report.safexlsx")
        File.WriteAllBytes(original, bytes)
        run.Start(Windows(original))
        Assert.True(run.DismissUntilExit())
        ' The .safexlsx extension becomes .xlsx in the save folder, and the content must match
        ' byte for byte.
        Assert.Equal(bytes, File.ReadAllBytes(Path.Combine(run.WorkFolder, "out/a/b/report.xlsx")))
        Assert.False(File.Exists(original))
        ' With one argument passed, the logged count is 2.
        Assert.Contains("INF argc:2", run.Log)
        Assert.Contains("DBG 移動元", run.Log)
        Assert.Contains("DBG ファイルコピー成功", run.Log)
    End Sub

    <Fact>
    Public Sub OtherExtensionLeavesTheFile()
        Dim run As New ChildRun()
        run.WriteIni("[APP]", "SAVE_FOLDER=" & Windows(run.WorkFolder) & "\out", "[Log]", "LEVEL=4")
        File.WriteAllText(Path.Combine(run.WorkFolder, "report.txt"), "x")
        ' A relative name resolves against WorkFolder, the child's working directory.
        run.Start("report.txt")
        Assert.True(run.DismissUntilExit())
        Assert.True(File.Exists(Path.Combine(run.WorkFolder, "report.txt")))
        ' A refused extension leaves the save folder uncreated.
        Assert.False(Directory.Exists(Path.Combine(run.WorkFolder, "out")))
        Assert.Contains("DBG 拡張子が違います", run.Log)
    End Sub

    <Fact>
    Public Sub NameWithSeveralDotsKeepsAllItsPartsAndNoDotIsRefused()
        Dim run As New ChildRun()
        run.WriteIni("[APP]", "SAVE_FOLDER=" & Windows(run.WorkFolder) & "\out", "[Log]", "LEVEL=4")
        File.WriteAllText(Path.Combine(run.WorkFolder, "my.report.safexlsx"), "x")
        run.Start("my.report.safexlsx")
        Assert.True(run.DismissUntilExit())
        ' Only the last extension is swapped, so my.report.safexlsx becomes my.report.xlsx.
        Assert.True(File.Exists(Path.Combine(run.WorkFolder, "out/my.report.xlsx")))
        ' A second child with its own folders keeps the two runs' files and logs apart.
        Dim bare As New ChildRun()
        bare.WriteIni("[APP]", "SAVE_FOLDER=" & Windows(bare.WorkFolder) & "\out", "[Log]", "LEVEL=4")
        File.WriteAllText(Path.Combine(bare.WorkFolder, "report"), "x")
        bare.Start("report")
        Assert.True(bare.DismissUntilExit())
        Assert.True(File.Exists(Path.Combine(bare.WorkFolder, "report")))
        Assert.Contains("DBG 拡張子が違います", bare.Log)
    End Sub

    <Fact>
    Public Sub InformationLevelWritesNoDebugLines()
        Dim run As New ChildRun()
        run.WriteIni("[APP]", "SAVE_FOLDER=" & Windows(run.WorkFolder) & "\out", "[Log]", "LEVEL=1")
        File.WriteAllText(Path.Combine(run.WorkFolder, "report.safexlsx"), "x")
        run.Start("report.safexlsx")
        Assert.True(run.DismissUntilExit())
        Assert.True(File.Exists(Path.Combine(run.WorkFolder, "out/report.xlsx")))
        Assert.Contains("INF argc:2", run.Log)
        ' LEVEL=1 still writes INF lines but no DBG line.
        Assert.DoesNotContain("DBG", run.Log)
    End Sub
End Class
