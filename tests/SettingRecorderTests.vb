''' <summary>
''' Calls SettingRecorder directly against an ini file in a fresh temp folder. It writes keys and
''' reads them back, and it checks the defaults that are returned when the file or key is absent.
''' xUnit constructs the class once per test, so each test gets its own folder, and the file starts
''' out absent.
''' </summary>
Public Class SettingRecorderTests
    Private ReadOnly folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName

    <Fact>
    Public Sub WritesKeysAndReadsThemBack()
        Dim recorder As New SettingRecorder(Path.Combine(folder, "setting.ini"))
        recorder.WriteStr("APP", "SAVE_FOLDER", "\tmp\保存先")
        ' The integer 4 goes through WriteStr and comes back through GetInt.
        recorder.WriteStr("Log", "LEVEL", 4)
        Assert.Equal("\tmp\保存先", recorder.GetStr("APP", "SAVE_FOLDER", "C:\OO-LOGI\download"))
        Assert.Equal(4, recorder.GetInt("Log", "LEVEL", 1))
    End Sub

    <Fact>
    Public Sub AbsentKeyOrFileGivesTheDefault()
        Dim recorder As New SettingRecorder(Path.Combine(folder, "setting.ini"))
        Assert.Equal("C:\OO-LOGI\download", recorder.GetStr("APP", "SAVE_FOLDER", "C:\OO-LOGI\download"))
        Assert.Equal(1, recorder.GetInt("Log", "LEVEL", 1))
        recorder.WriteStr("APP", "OTHER", "x")
        ' The file now exists, but the default must still be returned for the key that is absent.
        Assert.Equal("C:\OO-LOGI\download", recorder.GetStr("APP", "SAVE_FOLDER", "C:\OO-LOGI\download"))
        Assert.Equal(1, recorder.GetInt("Log", "LEVEL", 1))
    End Sub
End Class
