<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class eTest_Continuous_Sampling
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.TextChannels = New System.Windows.Forms.TextBox
        Me.TextClock = New System.Windows.Forms.TextBox
        Me.TextDevice = New System.Windows.Forms.TextBox
        Me.LabelMemCaps = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.ButtonFilePath = New System.Windows.Forms.Button
        Me.TextFileInterval = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.LabelMemSamples = New System.Windows.Forms.Label
        Me.LabelFileFullPath = New System.Windows.Forms.Label
        Me.TextInfo = New System.Windows.Forms.TextBox
        Me.ButtonInit = New System.Windows.Forms.Button
        Me.ButtonStart = New System.Windows.Forms.Button
        Me.ButtonStop = New System.Windows.Forms.Button
        Me.ButtonConvert = New System.Windows.Forms.Button
        Me.ButtonExit = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.TextChannels)
        Me.GroupBox1.Controls.Add(Me.TextClock)
        Me.GroupBox1.Controls.Add(Me.TextDevice)
        Me.GroupBox1.Controls.Add(Me.LabelMemCaps)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(478, 95)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "デバイス設定"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(420, 65)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(55, 12)
        Me.Label14.TabIndex = 9
        Me.Label14.Text = "サンプル分"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(420, 29)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(52, 12)
        Me.Label13.TabIndex = 8
        Me.Label13.Text = "マイクロ秒"
        '
        'TextChannels
        '
        Me.TextChannels.Location = New System.Drawing.Point(105, 62)
        Me.TextChannels.Name = "TextChannels"
        Me.TextChannels.Size = New System.Drawing.Size(76, 19)
        Me.TextChannels.TabIndex = 7
        Me.TextChannels.Text = "1"
        '
        'TextClock
        '
        Me.TextClock.Location = New System.Drawing.Point(324, 26)
        Me.TextClock.Name = "TextClock"
        Me.TextClock.Size = New System.Drawing.Size(76, 19)
        Me.TextClock.TabIndex = 6
        Me.TextClock.Text = "10"
        '
        'TextDevice
        '
        Me.TextDevice.Location = New System.Drawing.Point(105, 26)
        Me.TextDevice.Name = "TextDevice"
        Me.TextDevice.Size = New System.Drawing.Size(76, 19)
        Me.TextDevice.TabIndex = 5
        Me.TextDevice.Text = "AIO000"
        '
        'LabelMemCaps
        '
        Me.LabelMemCaps.AutoSize = True
        Me.LabelMemCaps.Location = New System.Drawing.Point(322, 65)
        Me.LabelMemCaps.Name = "LabelMemCaps"
        Me.LabelMemCaps.Size = New System.Drawing.Size(11, 12)
        Me.LabelMemCaps.TabIndex = 4
        Me.LabelMemCaps.Text = "0"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(224, 65)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(58, 12)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "メモリサイズ"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(19, 65)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "チャネル数"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(224, 29)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(82, 12)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "サンプリング速度"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(19, 29)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "デバイス名"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ButtonFilePath)
        Me.GroupBox2.Controls.Add(Me.TextFileInterval)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.LabelMemSamples)
        Me.GroupBox2.Controls.Add(Me.LabelFileFullPath)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 126)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(478, 119)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "ファイル保存設定"
        '
        'ButtonFilePath
        '
        Me.ButtonFilePath.Location = New System.Drawing.Point(144, 82)
        Me.ButtonFilePath.Name = "ButtonFilePath"
        Me.ButtonFilePath.Size = New System.Drawing.Size(37, 23)
        Me.ButtonFilePath.TabIndex = 12
        Me.ButtonFilePath.Text = "..."
        Me.ButtonFilePath.UseVisualStyleBackColor = True
        '
        'TextFileInterval
        '
        Me.TextFileInterval.Location = New System.Drawing.Point(189, 57)
        Me.TextFileInterval.Name = "TextFileInterval"
        Me.TextFileInterval.Size = New System.Drawing.Size(76, 19)
        Me.TextFileInterval.TabIndex = 8
        Me.TextFileInterval.Text = "1"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(271, 25)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(17, 12)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "秒"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(19, 60)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(87, 12)
        Me.Label9.TabIndex = 8
        Me.Label9.Text = "ファイル保存周期"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(271, 60)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(17, 12)
        Me.Label10.TabIndex = 9
        Me.Label10.Text = "秒"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(19, 87)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(82, 12)
        Me.Label11.TabIndex = 10
        Me.Label11.Text = "保存ファイルパス"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(19, 25)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(138, 12)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "メモリに格納できる収集時間"
        '
        'LabelMemSamples
        '
        Me.LabelMemSamples.AutoSize = True
        Me.LabelMemSamples.Location = New System.Drawing.Point(187, 25)
        Me.LabelMemSamples.Name = "LabelMemSamples"
        Me.LabelMemSamples.Size = New System.Drawing.Size(11, 12)
        Me.LabelMemSamples.TabIndex = 6
        Me.LabelMemSamples.Text = "0"
        '
        'LabelFileFullPath
        '
        Me.LabelFileFullPath.AutoSize = True
        Me.LabelFileFullPath.Location = New System.Drawing.Point(187, 87)
        Me.LabelFileFullPath.Name = "LabelFileFullPath"
        Me.LabelFileFullPath.Size = New System.Drawing.Size(49, 12)
        Me.LabelFileFullPath.TabIndex = 11
        Me.LabelFileFullPath.Text = "C:\Temp"
        '
        'TextInfo
        '
        Me.TextInfo.Location = New System.Drawing.Point(12, 304)
        Me.TextInfo.Multiline = True
        Me.TextInfo.Name = "TextInfo"
        Me.TextInfo.Size = New System.Drawing.Size(478, 61)
        Me.TextInfo.TabIndex = 9
        '
        'ButtonInit
        '
        Me.ButtonInit.Location = New System.Drawing.Point(12, 265)
        Me.ButtonInit.Name = "ButtonInit"
        Me.ButtonInit.Size = New System.Drawing.Size(106, 23)
        Me.ButtonInit.TabIndex = 13
        Me.ButtonInit.Text = "初期化処理"
        Me.ButtonInit.UseVisualStyleBackColor = True
        '
        'ButtonStart
        '
        Me.ButtonStart.Location = New System.Drawing.Point(124, 265)
        Me.ButtonStart.Name = "ButtonStart"
        Me.ButtonStart.Size = New System.Drawing.Size(106, 23)
        Me.ButtonStart.TabIndex = 14
        Me.ButtonStart.Text = "収集開始"
        Me.ButtonStart.UseVisualStyleBackColor = True
        '
        'ButtonStop
        '
        Me.ButtonStop.Location = New System.Drawing.Point(239, 265)
        Me.ButtonStop.Name = "ButtonStop"
        Me.ButtonStop.Size = New System.Drawing.Size(106, 23)
        Me.ButtonStop.TabIndex = 15
        Me.ButtonStop.Text = "収集停止"
        Me.ButtonStop.UseVisualStyleBackColor = True
        '
        'ButtonConvert
        '
        Me.ButtonConvert.Location = New System.Drawing.Point(272, 384)
        Me.ButtonConvert.Name = "ButtonConvert"
        Me.ButtonConvert.Size = New System.Drawing.Size(106, 23)
        Me.ButtonConvert.TabIndex = 16
        Me.ButtonConvert.Text = "ファイルコンバート"
        Me.ButtonConvert.UseVisualStyleBackColor = True
        '
        'ButtonExit
        '
        Me.ButtonExit.Location = New System.Drawing.Point(384, 384)
        Me.ButtonExit.Name = "ButtonExit"
        Me.ButtonExit.Size = New System.Drawing.Size(106, 23)
        Me.ButtonExit.TabIndex = 17
        Me.ButtonExit.Text = "終了"
        Me.ButtonExit.UseVisualStyleBackColor = True
        '
        'eTest_Continuous_Sampling
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(502, 429)
        Me.Controls.Add(Me.ButtonInit)
        Me.Controls.Add(Me.ButtonStart)
        Me.Controls.Add(Me.ButtonStop)
        Me.Controls.Add(Me.ButtonConvert)
        Me.Controls.Add(Me.ButtonExit)
        Me.Controls.Add(Me.TextInfo)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.MaximizeBox = False
        Me.Name = "eTest_Continuous_Sampling"
        Me.Text = "連続サンプリング"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TextChannels As System.Windows.Forms.TextBox
    Friend WithEvents TextClock As System.Windows.Forms.TextBox
    Friend WithEvents TextDevice As System.Windows.Forms.TextBox
    Friend WithEvents LabelMemCaps As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ButtonFilePath As System.Windows.Forms.Button
    Friend WithEvents TextFileInterval As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents LabelMemSamples As System.Windows.Forms.Label
    Friend WithEvents LabelFileFullPath As System.Windows.Forms.Label
    Friend WithEvents TextInfo As System.Windows.Forms.TextBox
    Friend WithEvents ButtonInit As System.Windows.Forms.Button
    Friend WithEvents ButtonStart As System.Windows.Forms.Button
    Friend WithEvents ButtonStop As System.Windows.Forms.Button
    Friend WithEvents ButtonConvert As System.Windows.Forms.Button
    Friend WithEvents ButtonExit As System.Windows.Forms.Button
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label

End Class
