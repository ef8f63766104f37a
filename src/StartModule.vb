''' <summary>
''' Entry point that either opens the setup form or handles a file passed on the command line. If
''' the file's last extension starts with "safe", the file is copied into the save folder from
''' setting.ini with that prefix removed from the extension. The source is then deleted, and the
''' copy is started with its associated program. Other extensions are only logged. Failures are
''' shown in message boxes, and the details go to the log.
''' </summary>
Module StartModule
    Private Log As LogWriter = New LogWriter()
    Private setting_recorder As SettingRecorder = New SettingRecorder(Environment.CurrentDirectory + "\setting.ini")
    Sub Main()

        Dim args() As String = System.Environment.GetCommandLineArgs()
        Log.WriteLog("argc:" + CStr(args.Count) + "/argv:" + String.Join(" ", args), LogWriter.Lv.Infomation)
        Dim src_full_path_file As String
        Dim file_name_parts As String()
        Dim path_parts As String()
        Dim SetDirectory As String = ""


        Iniget(SetDirectory)

        ' Index 0 of the arguments is the executable path, so a count of 2 or more means a file
        ' was passed. Only index 1 is used.
        If args.Count >= 2 Then
            src_full_path_file = args.GetValue(1)
            path_parts = src_full_path_file.Split("\")
            file_name_parts = path_parts(path_parts.Count - 1).Split(".")
            ' Example: "C:\dl\report.safexlsx" splits into "report" and "safexlsx", so the target
            ' becomes the save folder plus "\report.xlsx". A name without a dot fails the count
            ' check.
            If file_name_parts.Count >= 2 AndAlso file_name_parts(file_name_parts.Count - 1).StartsWith("safe") = True Then
                Dim strNewFileName = SetDirectory + "\" + String.Join(".", file_name_parts, 0, file_name_parts.Count - 1) + "." + file_name_parts(file_name_parts.Count - 1).Substring(4)
                If (MoveDirectory(src_full_path_file, strNewFileName, SetDirectory) <> True) Then
                    MsgBox("ファイルの移動に失敗しました、ダウンロードファイルが開いていないか確認してください.")
                Else
                    Try
                        Process.Start(strNewFileName)
                    Catch ex As Exception
                        MsgBox("ファイルの起動に失敗しました、ダウンロードファイルが開いていないか確認してください.")
                        Log.WriteLog(ex.ToString, LogWriter.Lv.Debug)
                    End Try
                End If
            Else
                Log.WriteLog("拡張子が違います", LogWriter.Lv.Debug)
                Exit Sub
            End If
        End If

        ' Runs only when no file argument was given. A handled argument ends without showing the
        ' form.
        If (args.Count < 2) Then
            Dim Fm As Setup = New Setup()
            Application.Run(Fm)
        End If
    End Sub

    Private Function MoveDirectory(ByVal FullPathFileName As String, ByVal NewNameFileName As String, ByVal SetDirectory As String) As Boolean
        Dim ret As Boolean = False
        ' Builds the folder one segment at a time. For "C:\a\b" this checks "C:\", "C:\a\" and
        ' "C:\a\b\", creating any that are missing. These calls sit outside the Try, so their
        ' exceptions propagate to Main.
        Dim folder_name As String() = SetDirectory.Split("\")
        Dim save_dstpath As String
        save_dstpath = ""
        For i As Integer = 0 To folder_name.Count - 1
            save_dstpath += folder_name(i) + "\"
            If IO.Directory.Exists(save_dstpath) = False Then
                IO.Directory.CreateDirectory(save_dstpath)
            End If
        Next
        Try
            Log.WriteLog("移動元" & FullPathFileName, LogWriter.Lv.Debug) '移動元
            Log.WriteLog("移動先" & NewNameFileName, LogWriter.Lv.Debug) '移動先
            If FileMove(FullPathFileName, NewNameFileName) Then
                Log.WriteLog("ファイルコピー成功", LogWriter.Lv.Debug)
                ret = True
            Else
                ret = False
            End If
        Catch ex As Exception
            Log.WriteLog(ex.ToString, LogWriter.Lv.Debug)
            ret = False
        End Try
        Return ret
    End Function
    ''' <summary>
    ''' The folder comes back through the ByRef argument. The hard-coded path is used when the key
    ''' is missing.
    ''' </summary>
    Private Function Iniget(ByRef SetDirectory As String) As Boolean
        SetDirectory = setting_recorder.GetStr("APP", "SAVE_FOLDER", "C:\OO-LOGI\download")
        Dim ret As Boolean = False

        Return ret
    End Function

    ''' <summary>
    ''' Copies the file in 1024-byte chunks, overwriting any existing target, and then deletes the
    ''' source. Opening or copying errors return False after the Finally closes both streams. The
    ''' delete runs only after a full copy, and an exception from it propagates to MoveDirectory's
    ''' Catch.
    ''' </summary>
    Private Function FileMove(ByVal FullPathFileName As String, ByVal MoveFile As String) As Boolean
        ' ファイルコピー
        Dim BUFF_SIZE As Integer = 1024
        Dim fs As System.IO.FileStream = Nothing
        Dim dfs As System.IO.FileStream = Nothing

        Try

            ' コピー元、コピー先のファイルを開く
            fs = New System.IO.FileStream(FullPathFileName, IO.FileMode.Open, IO.FileAccess.Read)
            dfs = New System.IO.FileStream(MoveFile, IO.FileMode.Create, IO.FileAccess.Write)

            Dim vBuff(BUFF_SIZE - 1) As Byte
            Dim nSize As Integer
            Do
                '読込み
                nSize = fs.Read(vBuff, 0, BUFF_SIZE)
                ' Read returns 0 only at end of file, which ends the copy.
                If nSize = 0 Then Exit Do

                '書込み
                dfs.Write(vBuff, 0, nSize)
            Loop

        Catch ex As Exception
            Return False
        Finally
            If (fs IsNot Nothing) Then fs.Close()
            If (dfs IsNot Nothing) Then dfs.Close()
        End Try

        '削除
        System.IO.File.Delete(FullPathFileName)

        Return True
    End Function

End Module
