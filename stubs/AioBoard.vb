' アナログ入力ボードとそのドライバのスタンドイン（代用品）です。
' 実機とドライバはこの環境では入手できないため、フォームが呼び出す Aio 関数だけを
' ソフトウェアで模擬します。実際の入力は行いません。
Module AioBoard

#Region "模擬ボードの定義"
    ' ステータス
    Private Const AIS_BUSY As Integer = &H1
    Private Const AIS_OVERFLOW As Integer = &H10000
    Private Const AIS_SCERR As Integer = &H20000

    ' エラーコード（スタンドイン独自）
    Private Const ERR_DEVICE_NAME As Integer = 10001
    Private Const ERR_ID As Integer = 10002
    Private Const ERR_CHANNELS As Integer = 10003
    Private Const ERR_CLOCK As Integer = 10004
    Private Const ERR_MEMORY_TYPE As Integer = 10005
    Private Const ERR_STOP_TRIGGER As Integer = 10006
    Private Const ERR_MEMORY_SIZE As Integer = 10007

    ' 1チャネルあたりの変換時間（マイクロ秒）
    Private Const CONVERSION_TIME As Single = 5

    Private Class Board
        Public Desc As String
        Public MaxChannels As Short
        Public MinClock As Single
        Public Channels As Short = 1
        Public Clock As Single = 10
        Public MemorySize As Integer = 33554432
        Public Status As Integer
        Public Watch As New Stopwatch()
        Public TakenScans As Long
        Public ReadScans As Long
    End Class

    Private m_Boards As New Dictionary(Of Short, Board)
    Private m_LastId As Short
#End Region

#Region "内部処理"
    ' IDからボードを取得し、経過時間分のスキャンを進める
    Private Function GetBoard(ByVal Id As Short) As Board
        Dim Dev As Board = Nothing
        If Not m_Boards.TryGetValue(Id, Dev) Then Return Nothing
        If (Dev.Status And AIS_BUSY) = AIS_BUSY Then
            Dev.TakenScans = CLng(Math.Floor(Dev.Watch.ElapsedTicks * 1000000.0 / Stopwatch.Frequency / Dev.Clock))
            ' 未読のデータがメモリを超えたらオーバーフローで停止
            Dim Capacity As Long = Dev.MemorySize \ 2 \ Dev.Channels
            If Dev.TakenScans - Dev.ReadScans > Capacity Then
                Dev.TakenScans = Dev.ReadScans + Capacity
                Dev.Watch.Stop()
                Dev.Status = AIS_OVERFLOW
            End If
        End If
        Return Dev
    End Function

    ' 停止して格納データをクリアする
    Private Function ResetBoard(ByVal Id As Short) As Integer
        Dim Dev As Board = GetBoard(Id)
        If Dev Is Nothing Then Return ERR_ID
        Dev.Watch.Reset()
        Dev.Status = 0
        Dev.TakenScans = 0
        Dev.ReadScans = 0
        Return 0
    End Function

    ' 模擬信号：スキャン番号とチャネルから求める12ビットののこぎり波
    Private Function SignalValue(ByVal Scan As Long, ByVal Channel As Integer) As Integer
        Return CInt((Scan + Channel * 512) Mod 4096)
    End Function
#End Region

#Region "デバイスの初期化と解放"
    Public Function AioInit(ByVal DeviceName As String, ByRef Id As Short) As Integer
        Dim Dev As New Board()
        Select Case DeviceName
            Case "AIO000"
                Dev.Desc = "SIM-AI1608"
                Dev.MaxChannels = 16
                Dev.MinClock = 1
            Case "AIO001"
                Dev.Desc = "AI-1204Z-PCI"
                Dev.MaxChannels = 4
                Dev.MinClock = 1
            Case Else
                Return ERR_DEVICE_NAME
        End Select
        m_LastId += 1S
        Id = m_LastId
        m_Boards.Add(Id, Dev)
        Return 0
    End Function

    Public Function AioExit(ByVal Id As Short) As Integer
        If Not m_Boards.Remove(Id) Then Return ERR_ID
        Return 0
    End Function

    Public Function AioResetProcess(ByVal Id As Short) As Integer
        Return ResetBoard(Id)
    End Function

    Public Function AioResetDevice(ByVal Id As Short) As Integer
        Return ResetBoard(Id)
    End Function

    Public Function AioGetDeviceDesc(ByVal Id As Short, ByRef DeviceDesc As String) As Integer
        Dim Dev As Board = GetBoard(Id)
        If Dev Is Nothing Then Return ERR_ID
        DeviceDesc = Dev.Desc
        Return 0
    End Function
#End Region

#Region "アナログ入力の設定"
    Public Function AioSetAiChannels(ByVal Id As Short, ByVal AiChannels As Short) As Integer
        Dim Dev As Board = GetBoard(Id)
        If Dev Is Nothing Then Return ERR_ID
        If AiChannels < 1 Or AiChannels > Dev.MaxChannels Then Return ERR_CHANNELS
        Dev.Channels = AiChannels
        Return 0
    End Function

    Public Function AioGetAiChannels(ByVal Id As Short, ByRef AiChannels As Short) As Integer
        Dim Dev As Board = GetBoard(Id)
        If Dev Is Nothing Then Return ERR_ID
        AiChannels = Dev.Channels
        Return 0
    End Function

    Public Function AioSetAiSamplingClock(ByVal Id As Short, ByVal AiSamplingClock As Single) As Integer
        Dim Dev As Board = GetBoard(Id)
        If Dev Is Nothing Then Return ERR_ID
        If AiSamplingClock < Dev.MinClock Then Return ERR_CLOCK
        Dev.Clock = AiSamplingClock
        Return 0
    End Function

    Public Function AioSetAiMemoryType(ByVal Id As Short, ByVal AiMemoryType As Short) As Integer
        If GetBoard(Id) Is Nothing Then Return ERR_ID
        ' FIFO(0)のみ対応
        If AiMemoryType <> 0 Then Return ERR_MEMORY_TYPE
        Return 0
    End Function

    Public Function AioSetAiStopTrigger(ByVal Id As Short, ByVal AiStopTrigger As Short) As Integer
        If GetBoard(Id) Is Nothing Then Return ERR_ID
        ' コマンドによる停止(4)のみ対応
        If AiStopTrigger <> 4 Then Return ERR_STOP_TRIGGER
        Return 0
    End Function

    Public Function AioSetAiMemorySize(ByVal Id As Short, ByVal AiMemorySize As Integer) As Integer
        Dim Dev As Board = GetBoard(Id)
        If Dev Is Nothing Then Return ERR_ID
        If AiMemorySize <= 0 Then Return ERR_MEMORY_SIZE
        Dev.MemorySize = AiMemorySize
        Return 0
    End Function

    Public Function AioGetAiMemorySize(ByVal Id As Short, ByRef AiMemorySize As Integer) As Integer
        Dim Dev As Board = GetBoard(Id)
        If Dev Is Nothing Then Return ERR_ID
        AiMemorySize = Dev.MemorySize
        Return 0
    End Function
#End Region

#Region "アナログ入力の動作"
    Public Function AioStartAi(ByVal Id As Short) As Integer
        Dim RetCode As Integer = ResetBoard(Id)
        If RetCode Then Return RetCode
        Dim Dev As Board = GetBoard(Id)
        ' 変換時間がクロックに収まらない場合はサンプリングクロックエラーで即停止
        If Dev.Clock < CONVERSION_TIME * Dev.Channels Then
            Dev.Status = AIS_SCERR
        Else
            Dev.Status = AIS_BUSY
            Dev.Watch.Start()
        End If
        Return 0
    End Function

    Public Function AioStopAi(ByVal Id As Short) As Integer
        Dim Dev As Board = GetBoard(Id)
        If Dev Is Nothing Then Return ERR_ID
        Dev.Watch.Stop()
        Dev.Status = Dev.Status And Not AIS_BUSY
        Return 0
    End Function

    Public Function AioGetAiStatus(ByVal Id As Short, ByRef AiStatus As Integer) As Integer
        Dim Dev As Board = GetBoard(Id)
        If Dev Is Nothing Then Return ERR_ID
        AiStatus = Dev.Status
        Return 0
    End Function

    Public Function AioGetAiSamplingCount(ByVal Id As Short, ByRef AiSamplingCount As Integer) As Integer
        Dim Dev As Board = GetBoard(Id)
        If Dev Is Nothing Then Return ERR_ID
        AiSamplingCount = CInt(Dev.TakenScans - Dev.ReadScans)
        Return 0
    End Function

    ' 古い順に AiSamplingTimes スキャン分を CH1,CH2,CH1,... の順で渡す
    Public Function AioGetAiSamplingData(ByVal Id As Short, ByRef AiSamplingTimes As Integer, ByVal AiData() As Integer) As Integer
        Dim Dev As Board = GetBoard(Id)
        If Dev Is Nothing Then Return ERR_ID
        AiSamplingTimes = CInt(Math.Min(AiSamplingTimes, Dev.TakenScans - Dev.ReadScans))
        For Scan As Integer = 0 To AiSamplingTimes - 1
            For Channel As Integer = 0 To Dev.Channels - 1
                ' Samples here are computed by SignalValue from the scan and channel numbers, so
                ' scan 4000 on the second channel always reads (4000 + 512) Mod 4096 = 416
                ' whatever is connected to the input, whereas the real driver returns readings the
                ' board actually converted.
                AiData(Scan * Dev.Channels + Channel) = SignalValue(Dev.ReadScans + Scan, Channel)
            Next
        Next
        Dev.ReadScans += AiSamplingTimes
        Return 0
    End Function
#End Region

#Region "エラー文字列"
    Public Function AioGetErrorString(ByVal ErrorCode As Integer, ByVal ErrorString As System.Text.StringBuilder) As Integer
        Select Case ErrorCode
            Case ERR_DEVICE_NAME
                ErrorString.Append("指定されたデバイス名が見つかりません")
            Case ERR_ID
                ErrorString.Append("無効なデバイスＩＤです")
            Case ERR_CHANNELS
                ErrorString.Append("チャネル数が範囲外です")
            Case ERR_CLOCK
                ErrorString.Append("サンプリングクロックが範囲外です")
            Case ERR_MEMORY_TYPE
                ErrorString.Append("メモリ形式が範囲外です")
            Case ERR_STOP_TRIGGER
                ErrorString.Append("停止条件が範囲外です")
            Case ERR_MEMORY_SIZE
                ErrorString.Append("メモリサイズが範囲外です")
            Case Else
                ErrorString.Append("不明なエラーコードです")
        End Select
        Return 0
    End Function
#End Region

End Module
