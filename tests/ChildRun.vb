' Runs the built reportexcel.exe as the README starts it (Mono with MONO_IOMAP=all; the kernel32
' stand-in and the display come from the test run), from a working folder with its own setting.ini,
' the exe copied to a folder of its own so that its log stands apart; drives its windows with xdotool.
Public Class ChildRun
    Public ReadOnly WorkFolder As String = NewFolder()
    Private ReadOnly exeFolder As String = NewFolder()
    Private proc As Process

    Public Shared Function NewFolder() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    End Function

    Public Sub WriteIni(ParamArray lines() As String)
        File.WriteAllLines(Path.Combine(WorkFolder, "setting.ini"), lines)
    End Sub

    Public ReadOnly Property Ini As String
        Get
            Return File.ReadAllText(Path.Combine(WorkFolder, "setting.ini"))
        End Get
    End Property

    Public ReadOnly Property Log As String
        Get
            Return String.Concat(Directory.GetFiles(exeFolder, "*.log").Select(AddressOf File.ReadAllText))
        End Get
    End Property

    Public Sub Start(ParamArray args() As String)
        Dim exe = Path.Combine(exeFolder, "reportexcel.exe")
        File.Copy(GetType(SettingRecorder).Assembly.Location, exe)
        Dim info As New ProcessStartInfo("mono", String.Join(" ", {exe}.Concat(args).Select(Function(a) """" & a & """"))) With {.WorkingDirectory = WorkFolder, .UseShellExecute = False}
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        proc = Process.Start(info)
    End Sub

    ' Sends keys to the Setup form, the one visible top-level window before a MsgBox opens.
    Public Sub Press(ParamArray keys() As String)
        Xdotool("search --sync --onlyvisible --maxdepth 1 --name . windowfocus --sync key " & String.Join(" ", keys))
    End Sub

    ' Dismisses each MsgBox with Return until the process ends; ends it by its id after a minute.
    Public Function DismissUntilExit() As Boolean
        For i = 1 To 30
            If proc.WaitForExit(2000) Then Return True
            Xdotool("search --name ^reportexcel$ windowfocus --sync key Return")
        Next
        proc.Kill()
        Return False
    End Function

    Private Shared Sub Xdotool(arguments As String)
        Using p = Process.Start(New ProcessStartInfo("xdotool", arguments) With {.UseShellExecute = False, .RedirectStandardError = True})
            If Not p.WaitForExit(20000) Then p.Kill()
        End Using
    End Sub
End Class
