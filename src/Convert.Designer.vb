<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Convert
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ButtonBinary = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBinary = New System.Windows.Forms.TextBox()
        Me.Progress = New System.Windows.Forms.ProgressBar()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LabelInf = New System.Windows.Forms.Label()
        Me.ButtonCSV = New System.Windows.Forms.Button()
        Me.ButtonConvert = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.TextCSV = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'ButtonBinary
        '
        Me.ButtonBinary.Location = New System.Drawing.Point(364, 47)
        Me.ButtonBinary.Name = "ButtonBinary"
        Me.ButtonBinary.Size = New System.Drawing.Size(34, 23)
        Me.ButtonBinary.TabIndex = 0
        Me.ButtonBinary.Text = "..."
        Me.ButtonBinary.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(22, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(75, 12)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "バイナリファイル"
        '
        'TextBinary
        '
        Me.TextBinary.Location = New System.Drawing.Point(24, 49)
        Me.TextBinary.Name = "TextBinary"
        Me.TextBinary.Size = New System.Drawing.Size(321, 19)
        Me.TextBinary.TabIndex = 2
        '
        'Progress
        '
        Me.Progress.Location = New System.Drawing.Point(24, 206)
        Me.Progress.Name = "Progress"
        Me.Progress.Size = New System.Drawing.Size(374, 23)
        Me.Progress.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(22, 87)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 12)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "CSVファイル"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(22, 182)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(50, 12)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "ステータス"
        '
        'LabelInf
        '
        Me.LabelInf.AutoSize = True
        Me.LabelInf.Location = New System.Drawing.Point(86, 182)
        Me.LabelInf.Name = "LabelInf"
        Me.LabelInf.Size = New System.Drawing.Size(11, 12)
        Me.LabelInf.TabIndex = 6
        Me.LabelInf.Text = "0"
        '
        'ButtonCSV
        '
        Me.ButtonCSV.Location = New System.Drawing.Point(364, 100)
        Me.ButtonCSV.Name = "ButtonCSV"
        Me.ButtonCSV.Size = New System.Drawing.Size(34, 23)
        Me.ButtonCSV.TabIndex = 7
        Me.ButtonCSV.Text = "..."
        Me.ButtonCSV.UseVisualStyleBackColor = True
        '
        'ButtonConvert
        '
        Me.ButtonConvert.Location = New System.Drawing.Point(24, 143)
        Me.ButtonConvert.Name = "ButtonConvert"
        Me.ButtonConvert.Size = New System.Drawing.Size(100, 23)
        Me.ButtonConvert.TabIndex = 8
        Me.ButtonConvert.Text = "コンバート開始"
        Me.ButtonConvert.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(130, 143)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(100, 23)
        Me.ButtonCancel.TabIndex = 9
        Me.ButtonCancel.Text = "キャンセル"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(323, 260)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOK.TabIndex = 10
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'TextCSV
        '
        Me.TextCSV.Location = New System.Drawing.Point(24, 102)
        Me.TextCSV.Name = "TextCSV"
        Me.TextCSV.Size = New System.Drawing.Size(321, 19)
        Me.TextCSV.TabIndex = 11
        '
        'Convert
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(424, 295)
        Me.Controls.Add(Me.TextCSV)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonConvert)
        Me.Controls.Add(Me.ButtonCSV)
        Me.Controls.Add(Me.LabelInf)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Progress)
        Me.Controls.Add(Me.TextBinary)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ButtonBinary)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Convert"
        Me.Text = "バイナリ → CSVコンバート"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonBinary As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBinary As System.Windows.Forms.TextBox
    Friend WithEvents Progress As System.Windows.Forms.ProgressBar
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LabelInf As System.Windows.Forms.Label
    Friend WithEvents ButtonCSV As System.Windows.Forms.Button
    Friend WithEvents ButtonConvert As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents TextCSV As System.Windows.Forms.TextBox
End Class
