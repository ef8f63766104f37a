''' <summary>
''' Writes timestamped, level-tagged lines to the application's default file log, and keeps only
''' messages at or below a threshold read from setting.ini in the current directory. The constructor
''' sets up the default file log writer: auto-flush, a size cap, and daily files based on "log" next
''' to the executable. WriteLog then filters, formats and appends each message.
''' </summary>
Public Class LogWriter
    Private setting_recorder As SettingRecorder = New SettingRecorder(Environment.CurrentDirectory + "\setting.ini")
    Public Enum Lv
        Critical = 0
        Infomation
        Warning
        Notice
        Debug
    End Enum
    Private LogLevel As Integer
    Public levelName As String() = {"CRT", "INF", "WRN", "TIP", "DBG"}

    Public Sub New()
        My.Application.Log.DefaultFileLogWriter.AutoFlush = True
        ' Val turns the setting text into a number, and text that isn't numeric gives 0.
        My.Application.Log.DefaultFileLogWriter.MaxFileSize = Val(setting_recorder.GetStr("Log", "MaxFileSize", "500000000"))
        LogLevel = setting_recorder.GetInt("Log", "LEVEL", Lv.Infomation)
        My.Application.Log.DefaultFileLogWriter.BaseFileName = "log"
        My.Application.Log.DefaultFileLogWriter.Location = Logging.LogFileLocation.ExecutableDirectory
        My.Application.Log.DefaultFileLogWriter.LogFileCreationSchedule = Logging.LogFileCreationScheduleOption.Daily
    End Sub

    Public ReadOnly Property FullLogFileName As String
        Get
            Return My.Application.Log.DefaultFileLogWriter.FullLogFileName
        End Get
    End Property
    ''' <summary>
    ''' Returns the input text whether or not it is written. levelName is indexed by Level, so its
    ''' order must match the enum.
    ''' </summary>
    Public Function WriteLog(text As String, Optional Level As Lv = Lv.Debug)
        WriteLog = text
        ' Lower enum values are more severe. With the default threshold Infomation (1), Critical
        ' (0) and Infomation (1) are written, while Warning (2) and above are dropped.
        If Level <= LogLevel Then
            ' Any exception from formatting or writing is caught here and not reported to the
            ' caller.
            Try
                Dim str As String = String.Format("{0} {1} {2}", Now.ToString("yyyy/MM/dd HH:mm:ss"), levelName(Level), text)
                My.Application.Log.DefaultFileLogWriter.WriteLine(str)
            Catch ex As Exception

            End Try
        End If
    End Function

End Class
