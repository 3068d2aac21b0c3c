''' <summary>
''' Sets up a form that drives continuous analog-input capture through the Aio library and splits
''' the stream into numbered binary files. Init opens the device by name and applies channel count,
''' clock, memory and stop-trigger settings. It then derives how many samples the device memory
''' holds and how many seconds that covers. Start must follow Init, because it reads m_Id,
''' m_Channels and m_Clock and parses the seconds value back from its label. It then polls the
''' sample count, drains one file interval of data per file and stops when the busy status bit
''' clears. The shared m_File* fields decide where the files go.
''' </summary>
Public Class eTest_Continuous_Sampling

#Region "メンバ変数宣言"
    Private m_Id As Short                           ' デバイスＩＤ
    Private m_FileName As String = New String(vbNullChar, 256)
    Private m_FilePath As String = New String(vbNullChar, 256)
    Private m_FileFullPath As String = New String(vbNullChar, 512)
    Private m_FileInterval As Single
    Private m_Clock As Single
    Private m_Channels As Short
    Private m_MemSamples As Single
    Private m_MemCaps As Integer
#End Region

#Region "デバイス情報の初期化"
    Private Sub eTest_Continuous_Sampling_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' 初期値のセット
        m_Channels = 1
        m_Clock = 10
        m_FileInterval = 1
        ' Defaults give the first file of a run the name C:\eTest_Continuous_SamplingDlg_0000.bin,
        ' because Start joins path, name, counter and extension.
        m_FileFullPath = "C:\eTest_Continuous_SamplingDlg.bin"
        LabelFileFullPath.Text = m_FileFullPath
        m_FilePath = "C:"
        m_FileName = "eTest_Continuous_SamplingDlg"
    End Sub
#End Region

#Region "初期化処理"
    Private Sub ButtonInit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonInit.Click
        Dim RetCode As Integer
        ' A single-pass Do/Loop While False lets every failure leave with Exit Do and skip the
        ' remaining setup.
        Do
            Try
                ' Implicit conversion from text to Short and Single throws on non-numeric input,
                ' which the Catch reports before the device is touched.
                m_Channels = TextChannels.Text
                m_Clock = TextClock.Text
            Catch Excep As Exception
                MsgBox(Excep.Message)
                Exit Do
            End Try

            ' デバイス情報の初期化
            RetCode = AioInit(TextDevice.Text, m_Id)
            ' エラー
            If (RetCode) Then
                ErrorHandler("AioInit", RetCode)
                Exit Do
            End If

            ' プロセスをリセット
            RetCode = AioResetProcess(m_Id)
            ' エラー
            If (RetCode) Then
                ErrorHandler("AioResetProcess", RetCode)
                Exit Do
            End If

            ' デバイスをリセット
            RetCode = AioResetDevice(m_Id)
            ' エラー
            If (RetCode) Then
                ErrorHandler("AioResetDevice", RetCode)
                Exit Do
            End If

            ' サンプリングチャネルを設定
            RetCode = AioSetAiChannels(m_Id, m_Channels)
            ' エラー
            If (RetCode) Then
                ErrorHandler("AioSetAiChannels", RetCode)
                Exit Do
            End If

            ' サンプリングクロックを設定
            RetCode = AioSetAiSamplingClock(m_Id, m_Clock)
            ' エラー
            If (RetCode) Then
                ErrorHandler("AioSetAiSamplingClock", RetCode)
                Exit Do
            End If

            ' メモリ形式を設定
            RetCode = AioSetAiMemoryType(m_Id, 0)
            ' エラー
            If (RetCode) Then
                ErrorHandler("AioSetAiMemoryType", RetCode)
                Exit Do
            End If

            ' 停止トリガを設定
            RetCode = AioSetAiStopTrigger(m_Id, 4)
            ' エラー
            If (RetCode) Then
                ErrorHandler("AioSetAiStopTrigger", RetCode)
                Exit Do
            End If

            ' アナログ入力のメモリサイズを設定
            RetCode = AioSetAiMemorySize(m_Id, 33554432)

            ' 格納可能サンプル数
            m_MemCaps = GetMaxSamples()
            ' m_MemCaps comes from GetMaxSamples, which returns 0 when any query fails, so both
            ' labels then show 0.
            LabelMemCaps.Text = m_MemCaps
            ' メモリに格納できる収集時間
            m_MemSamples = m_Clock * m_MemCaps / 1000000.0
            LabelMemSamples.Text = m_MemSamples
            Exit Do
        Loop While (False)
    End Sub
#End Region

#Region "収集開始"
    Private Sub ButtonStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonStart.Click
        Dim RetCode As Integer
        Dim NumSample As Integer
        Dim AiStat As Integer
        Dim SampCount As Integer
        Dim AiData() As Integer
        Dim FileNum As Integer
        Do
            Try
                m_FileInterval = TextFileInterval.Text
                ' Reading this label means Start depends on Init having filled it; an empty label
                ' throws and is reported by the Catch.
                m_MemSamples = LabelMemSamples.Text
                ' The file interval must be strictly shorter than the memory's capture time, or
                ' the run is refused.
                If m_FileInterval >= m_MemSamples Then
                    MsgBox("ファイル保存周期が、メモリに格納できる収集時間を超えています", MsgBoxStyle.OkOnly, "エラー")
                    Exit Do
                End If
            Catch Excep As Exception
                MsgBox(Excep.Message)
                Exit Do
            End Try

            ' ファイル１個にすると、データはチャネルCH1,CH2,CH1,CH2,... のようになる
            NumSample = (m_FileInterval * m_Channels * 1000000.0F) / (m_Clock)
            ' ReDim with upper bound NumSample allocates NumSample + 1 elements, enough for one
            ' fetch of NumSample values.
            ReDim AiData(NumSample)

            ' アナログ入力開始
            RetCode = AioStartAi(m_Id)
            If (RetCode) Then
                ErrorHandler("AioStartAi", RetCode)
            End If
            SampCount = 0
            AiStat = 0
            FileNum = 0

            TextInfo.Text = "収集中"
            ' ステータスがビジーの間繰り返す
            Do
                ' DoEvents keeps the form responsive inside this polling loop, so a Stop click can
                ' reach ButtonStop_Click during capture.
                Application.DoEvents()
                ' アナログ入力のサンプリングカウントを取得
                RetCode = AioGetAiSamplingCount(m_Id, SampCount)
                If (RetCode) Then
                    ErrorHandler("AioGetAiSamplingCount", RetCode)
                End If

                ' サンプリングカウントが設定値以上のとき、ファイルを保存する
                If SampCount >= NumSample / m_Channels Then
                    ' The counter is formatted as a four-digit suffix, giving _0000, _0001 and so
                    ' on.
                    Dim Num As String = Format(FileNum, "_0000")
                    Dim FileName As String = m_FilePath + "\" + m_FileName + Num + ".bin"
                    TextInfo.Text = "ファイル作成中：" + FileName
                    ' Me.Update repaints the status text before the blocking fetch and file write.
                    Me.Update()
                    ' 指定サンプルデータを取り込む
                    RetCode = AioGetAiSamplingData(m_Id, NumSample / m_Channels, AiData)
                    If (RetCode) Then
                        ErrorHandler("AioGetAiSamplingData", RetCode)
                    End If
                    ' ファイルを保存する
                    SaveDataToBinary(FileName, m_Channels, NumSample / m_Channels, AiData)
                    ' 次の番号に
                    FileNum += 1
                End If

                ' ステータスの取得
                RetCode = AioGetAiStatus(m_Id, AiStat)
                If (RetCode) Then
                    ErrorHandler("AioGetAiStatus", RetCode)
                End If

            Loop While (AiStat And &H1) = &H1

            ' エラーコードより文字参照するメッセージを変更
            If (AiStat And &H10000) = &H10000 Then
                TextInfo.Text = "オーバーフローしました"
            ElseIf (AiStat And &H20000) = &H20000 Then
                TextInfo.Text = "サンプリングクロックエラーが発生しました"
            Else
                TextInfo.Text = "動作を停止しました"
            End If

            Me.Update()
            Exit Do
        Loop While (False)
    End Sub
#End Region

#Region "収集停止"
    Private Sub ButtonStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonStop.Click
        Dim RetCode As Integer

        ' アナログ入力停止
        RetCode = AioStopAi(m_Id)
        ' エラー
        If (RetCode) Then
            ErrorHandler("AioStopAi", RetCode)
            Exit Sub
        End If

    End Sub
#End Region

#Region "ファイルコンバート"
    Private Sub ButtonConvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonConvert.Click
        ' The conversion form is shown modally, so this form waits until it closes.
        My.Forms.Convert.ShowDialog()
    End Sub
#End Region

#Region "終了処理"
    Private Sub ButtonExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonExit.Click
        ' デバイス情報の解放
        AioExit(m_Id)
        End
    End Sub
#End Region

#Region "最大収集時間"
    ''' <summary>
    ''' No return type is declared, so the value is an Object; "/" yields a Double that is rounded
    ''' when assigned to m_MemCaps.
    ''' </summary>
    Private Function GetMaxSamples()
        Dim DeviceDesc As String = New String(vbNullChar, 256)
        Dim Channels As Short
        Dim RetCode As Integer
        Dim MemCaps As Integer

        ' メモリへの割り当て可能なサンプルサイズ数を取得
        RetCode = AioGetAiMemorySize(m_Id, MemCaps)
        If (RetCode) Then
            ErrorHandler("AioGetAiMemorySize", RetCode)
            Return (0)
        End If

        ' アナログ入力チャネル数を取得
        RetCode = AioGetAiChannels(m_Id, Channels)
        If (RetCode) Then
            ErrorHandler("AioGetAiChannels", RetCode)
            Return (0)
        End If

        ' デバイス名の取得
        RetCode = AioGetDeviceDesc(m_Id, DeviceDesc)
        If (RetCode) Then
            ErrorHandler("AioGetDeviceDesc", RetCode)
            Return (0)
        End If

        ' デバイスが"AI-1204Z-PCI"の場合、チャンネル数に応じて格納可能サンプル数を計算
        If String.Compare(DeviceDesc, "AI-1204Z-PCI") = 0 Then
            ' For this device string the divisor depends on the configured channel count: 1 halves
            ' MemCaps, 2 quarters it, and 3 or 4 take an eighth. Any other count falls through to
            ' return 0.
            Select Case (Channels)
                Case 1
                    Return MemCaps / 2
                Case 2
                    Return MemCaps / 4
                Case 3
                    Return MemCaps / 8
                Case 4
                    Return MemCaps / 8
            End Select

            ' "AI-1204Z-PCI"以外の場合
        Else
            ' For other devices memory is shared equally: MemCaps 1000 with 2 channels gives 250
            ' samples per channel.
            Return MemCaps / 2 / Channels
        End If

        Return 0
    End Function
#End Region

#Region "ファイルパス"
    Private Sub ButtonFilePath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonFilePath.Click
        ' ファイル保存ダイアログ
        Dim SaveDialog As New SaveFileDialog()

        ' 初期値を設定
        SaveDialog.FileName = m_FileName
        SaveDialog.InitialDirectory = m_FilePath

        ' ファイルの種類
        SaveDialog.Filter = "BINファイル(*.bin)| *.bin"

        ' ダイアログを表示
        If SaveDialog.ShowDialog() = DialogResult.OK Then
            ' Only the bare name is kept because Start adds the counter suffix and ".bin" itself.
            m_FileName = System.IO.Path.GetFileNameWithoutExtension(SaveDialog.FileName)
            m_FileFullPath = SaveDialog.FileName
            m_FilePath = System.IO.Path.GetDirectoryName(m_FileFullPath)
            LabelFileFullPath.Text = m_FileFullPath
        End If
    End Sub
#End Region

#Region "データをバイナリ形式でファイルに保存"
    ''' <summary>
    ''' Writes a 6-byte header, a 2-byte channel count and then a 4-byte sample count, followed by
    ''' Channels × Samples 4-byte values in the machine's byte order. For 2 channels and 100,000
    ''' samples that makes 800,006 bytes. FileMode.Create replaces any existing file of that name.
    ''' </summary>
    Private Sub SaveDataToBinary(ByVal FileName As String, ByVal Channels As Short, ByVal Samples As Integer, ByVal Data() As Integer)
        Dim Index As Integer = 0
        Dim FStream As New System.IO.FileStream(FileName, System.IO.FileMode.Create, System.IO.FileAccess.Write)
        Try

            ' チャネル数をファイルに書き込む
            FStream.Write(BitConverter.GetBytes(Channels), 0, 2)

            ' サンプル数をファイルに書き込む
            FStream.Write(BitConverter.GetBytes(Samples), 0, 4)

            ' サンプリングデータをファイルに書き込む
            For Index = 0 To ((Channels * Samples) - 1)

                ' Index runs over interleaved values, so Data must hold at least Channels ×
                ' Samples elements.
                FStream.Write(BitConverter.GetBytes(Data(Index)), 0, 4)

            Next
        Finally
            ' Closing in Finally releases the file even when a write throws.
            FStream.Close()
        End Try


    End Sub
#End Region

#Region "エラーハンドラ"
    Private Sub ErrorHandler(ByVal FuncName As String, ByVal RetCode As Integer)
        ' The error text comes back in a builder pre-sized to 256 characters.
        Dim ErrString As New System.Text.StringBuilder("", 256)
        AioGetErrorString(RetCode, ErrString)
        ' Messages are appended rather than replacing TextInfo, so several failures accumulate in
        ' the display.
        TextInfo.Text += "関数" + FuncName + "でエラーが発生しました。" + vbNewLine
        TextInfo.Text &= "エラーコード：" & RetCode & vbNewLine
        TextInfo.Text += "エラー内容：" + ErrString.ToString() + vbNewLine
    End Sub
#End Region

End Class
