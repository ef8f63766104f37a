''' <summary>
''' Starts the child with no arguments, which opens the Setup form, and types keys into it through
''' xdotool. After the child exits, the test checks setting.ini. The keys rely on tab order: the
''' level is one Tab after the folder box, Set is three Tabs after it, and Cancel is four.
''' </summary>
<Collection("reportexcel.exe")>
Public Class SetupTests
    <Fact>
    Public Sub SetWritesTheChangedValuesAndEnds()
        Dim run As New ChildRun()
        run.Start()
        ' With no ini present, three Down presses move the level to 4.
        run.Press("n", "e", "u", "Tab", "Down", "Down", "Down", "Tab", "Tab", "space")
        Assert.True(run.DismissUntilExit())
        ' Splitting on LF and dropping empty entries compares just the four lines.
        Assert.Equal({"[APP]", "SAVE_FOLDER=neu", "[Log]", "LEVEL=4"}, run.Ini.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries))
    End Sub

    <Fact>
    Public Sub CancelLeavesTheFile()
        Dim run As New ChildRun()
        run.WriteIni("[APP]", "SAVE_FOLDER=\tmp\old", "[Log]", "LEVEL=2")
        Dim before = run.Ini
        run.Start()
        run.Press("n", "e", "u", "Tab", "Tab", "Tab", "Tab", "space")
        Assert.True(run.DismissUntilExit())
        ' The text must be identical, line endings included.
        Assert.Equal(before, run.Ini)
    End Sub

    <Fact>
    Public Sub SavedValuesAreLoadedAndWrittenBackUnchanged()
        Dim run As New ChildRun()
        run.WriteIni("[APP]", "SAVE_FOLDER=\tmp\保存先", "[Log]", "LEVEL=3")
        run.Start()
        run.Press("Tab", "Tab", "Tab", "space")
        Assert.True(run.DismissUntilExit())
        Assert.Equal({"[APP]", "SAVE_FOLDER=\tmp\保存先", "[Log]", "LEVEL=3"}, run.Ini.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries))
    End Sub
End Class
