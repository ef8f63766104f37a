<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Setup
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Lab = New System.Windows.Forms.Label()
        Me.Tbfolder = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CobLog = New System.Windows.Forms.ComboBox()
        Me.Btnfolder = New System.Windows.Forms.Button()
        Me.Btnset = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Lab
        '
        Me.Lab.AutoSize = True
        Me.Lab.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lab.Location = New System.Drawing.Point(27, 27)
        Me.Lab.Name = "Lab"
        Me.Lab.Size = New System.Drawing.Size(83, 24)
        Me.Lab.TabIndex = 0
        Me.Lab.Text = "フォルダ"
        '
        'Tbfolder
        '
        Me.Tbfolder.Location = New System.Drawing.Point(146, 32)
        Me.Tbfolder.Name = "Tbfolder"
        Me.Tbfolder.Size = New System.Drawing.Size(244, 19)
        Me.Tbfolder.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(29, 101)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(108, 24)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "ログレベル"
        '
        'CobLog
        '
        Me.CobLog.FormattingEnabled = True
        Me.CobLog.Items.AddRange(New Object() {"Critical", "Infomation", "Warning", "Notice", "Debug"})
        Me.CobLog.Location = New System.Drawing.Point(146, 101)
        Me.CobLog.Name = "CobLog"
        Me.CobLog.Size = New System.Drawing.Size(138, 20)
        Me.CobLog.TabIndex = 3
        '
        'Btnfolder
        '
        Me.Btnfolder.Location = New System.Drawing.Point(396, 32)
        Me.Btnfolder.Name = "Btnfolder"
        Me.Btnfolder.Size = New System.Drawing.Size(61, 19)
        Me.Btnfolder.TabIndex = 4
        Me.Btnfolder.Text = "フォルダ"
        Me.Btnfolder.UseVisualStyleBackColor = True
        '
        'Btnset
        '
        Me.Btnset.BackColor = System.Drawing.Color.Cornsilk
        Me.Btnset.Location = New System.Drawing.Point(358, 137)
        Me.Btnset.Name = "Btnset"
        Me.Btnset.Size = New System.Drawing.Size(83, 29)
        Me.Btnset.TabIndex = 5
        Me.Btnset.Text = "設定"
        Me.Btnset.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.Orange
        Me.Button2.Location = New System.Drawing.Point(447, 137)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(83, 29)
        Me.Button2.TabIndex = 6
        Me.Button2.Text = "キャンセル"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Setup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(542, 171)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Btnset)
        Me.Controls.Add(Me.Btnfolder)
        Me.Controls.Add(Me.CobLog)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Tbfolder)
        Me.Controls.Add(Me.Lab)
        Me.Name = "Setup"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "設定"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Lab As Label
    Friend WithEvents Tbfolder As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents CobLog As System.Windows.Forms.ComboBox
    Friend WithEvents Btnfolder As Button
    Friend WithEvents Btnset As Button
    Friend WithEvents Button2 As Button
End Class
