' Setup_Load fills the folder box and log-level combo box from setting.ini, and Btnset_Click
' writes the same two keys back. The set and cancel handlers both call End, which ends the whole
' application.
Imports System.ComponentModel

Public Class Setup
    ''' <summary>
    ''' The path is fixed when the form is created, so later changes to the working directory do not
    ''' move the file.
    ''' </summary>
    Private setting_recorder As New SettingRecorder(Environment.CurrentDirectory + "\setting.ini")

    Private Sub Btnfolder_Click(sender As Object, e As EventArgs) Handles Btnfolder.Click
        Dim fsd As New FolderBrowserDialog()
        fsd.Description = "フォルダを指定してください。"

        'ルートフォルダーの指定
        fsd.RootFolder = Environment.SpecialFolder.Desktop

        '初期表示のフォルダーの指定　設定されていない場合（Textboxの記載がない場合は"C:\OO-LOGI\download"）
        fsd.SelectedPath = Me.Tbfolder.Text

        '新しいフォルダーを作成可能にする（デフォルト値）
        fsd.ShowNewFolderButton = True

        'OKボタン押下時の処理
        If fsd.ShowDialog(Me) = DialogResult.OK Then
            Me.Tbfolder.Text = fsd.SelectedPath
        End If
    End Sub

    Private Sub Btnset_Click(sender As Object, e As EventArgs) Handles Btnset.Click
        setting_recorder.WriteStr("APP", "SAVE_FOLDER", Me.Tbfolder.Text)
        ' The level is stored as a zero-based index rather than as text, so reordering the combo
        ' items changes what saved numbers mean.
        setting_recorder.WriteStr("Log", "LEVEL", Me.CobLog.SelectedIndex)
        MsgBox("設定ファイルを書き込みました。")
        End
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        End
    End Sub

    Private Sub Setup_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Tbfolder.Text = setting_recorder.GetStr("APP", "SAVE_FOLDER", "C:\OO-LOGI\download")
        ' The default of 1 selects the second item. The value read must be a valid index within
        ' the five items.
        Me.CobLog.SelectedIndex = setting_recorder.GetStr("Log", "LEVEL", 1)
    End Sub
End Class
