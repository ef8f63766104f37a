' Reads and writes values in an INI file through the Win32 ANSI private-profile functions, using
' the file path fixed at construction. Integer reads go straight to GetPrivateProfileInt. Decimal
' reads parse the string read by GetStr. Writes throw when the API reports failure.
Imports System.Runtime.InteropServices

Public Class SettingRecorder
    Private setting_file_name As String = ""
    Public Sub New(file_name As String)
        setting_file_name = file_name
    End Sub
    Public ReadOnly Property FullSettingFileName As String
        Get
            Return setting_file_name
        End Get
    End Property
    Public Function GetInt(section As String, key As String, default_value As Integer) As Integer
        Return GetPrivateProfileInt(section, key, default_value, setting_file_name)
    End Function
    Public Function GetStr(section As String, key As String, default_value As String) As String
        ' The API fills this 512-character buffer with the value followed by a null terminator,
        ' and only the text before the first null is returned. Values are therefore capped at 511
        ' characters. Example: a stored "abc" leaves "abc", a null, then spaces, and "abc" is
        ' returned.
        Dim Value As String = StrDup(512, " ")
        GetPrivateProfileString(section, key, default_value, Value, Value.Length, setting_file_name)
        Return Value.Substring(0, Value.IndexOf(vbNullChar))
    End Function

    Public Function GetDecimal(section As String, key As String, default_value As Decimal) As Decimal
        Dim ret As Decimal = 0
        ' The default goes in as its own string, so a missing key reads back the default. Stored
        ' text that does not parse also falls back to default_value. Example: "1.5" gives 1.5 and
        ' "abc" gives the default. Parsing follows the current culture.
        Dim flag As Boolean = Decimal.TryParse(GetStr(section, key, default_value.ToString), ret)
        If flag = False Then ret = default_value

        Return ret
    End Function

    Public Sub WriteStr(section As String, key As String, value As String)
        Dim ret As Integer = WritePrivateProfileString(section, key, value, setting_file_name)
        ' WritePrivateProfileString returns zero when it fails.
        If ret = 0 Then

            Throw New ApplicationException()
        End If
    End Sub


    ' The declaration for the function GetPrivateProfileString...
    Declare Function GetPrivateProfileInt Lib "kernel32" Alias "GetPrivateProfileIntA" ( _
    ByVal lpApplicationName As String, _
    ByVal lpKeyName As String, _
    ByVal nDefault As Integer, _
    ByVal lpFileName As String) As Integer


    Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" _
     (ByVal lpApplicationName As String,
      ByVal lpKeyName As String,
      ByVal lpDefault As String,
      ByVal lpReturnedString As String,
      ByVal nSize As Int32,
      ByVal lpFileName As String) _
     As Int32

    Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" _
     (ByVal lpApplicationName As String,
      ByVal lpKeyName As String,
      ByVal lpString As String,
      ByVal lpFileName As String) As Integer
End Class
