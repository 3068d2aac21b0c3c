Imports System.IO

' ../shared/JOBS.md の各ジョブを、フォームを表示してボタンを押す形で確かめる
Public Class JobTests
    Implements IDisposable

#Region "準備と後始末"
    ''' <summary>
    ''' Each instance gets its own folder under the temp path, named from a GUID in "N" format (32
    ''' hex digits, no hyphens). xUnit builds a new class instance for every test, so no two tests
    ''' share files or the message list.
    ''' </summary>
    Private ReadOnly m_Dir As String = Path.Combine(Path.GetTempPath(), "etest_" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Holds the text of each message box closed by AnswerMessage, in the order the boxes appeared.
    ''' Tests compare it by index or as a whole.
    ''' </summary>
    Private ReadOnly m_Messages As New List(Of String)

    Public Sub New()
        Directory.CreateDirectory(m_Dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' ToArray copies the list first, because disposing a form removes it from OpenForms and
        ' would change the collection during the loop.
        For Each F As Form In Application.OpenForms.Cast(Of Form).ToArray()
            F.Dispose()
        Next
        Directory.Delete(m_Dir, True)
    End Sub
#End Region

#Region "フォーム操作"
    Private Shared Function Find(ByVal Owner As Form, ByVal Name As String) As Control
        ' Searches nested containers too. A missing name throws IndexOutOfRangeException instead
        ' of giving Nothing.
        Return Owner.Controls.Find(Name, True)(0)
    End Function

    Private Shared Sub Click(ByVal Owner As Form, ByVal Name As String)
        ' Button.PerformClick raises Click only when the button can be selected, so the form must
        ' already be visible.
        CType(Find(Owner, Name), Button).PerformClick()
    End Sub

    Private Shared Function OpenMain() As eTest_Continuous_Sampling
        Dim Main As New eTest_Continuous_Sampling()
        ' Show is required, because otherwise PerformClick on the window's buttons would do
        ' nothing.
        Main.Show()
        Return Main
    End Function

    ' ボタンを押す。その間に開いたモーダルのフォームは、開いた順に Steps の処理を受ける
    Private Shared Sub ClickWith(ByVal Button As Control, ParamArray Steps() As Action(Of Form))
        Dim Queue As New Queue(Of Action(Of Form))(Steps)
        ' Forms that are already open, including an outer dialog when ClickWith is nested, are
        ' marked as seen so that no step is handed a form twice.
        Dim Seen As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form))
        ' The 50 ms Windows Forms timer keeps firing inside the nested message loop of a modal
        ' ShowDialog, and that is how a step reaches a dialog while PerformClick is still blocked.
        Dim T As New Timer With {.Interval = 50}
        AddHandler T.Tick, Sub()
                               Dim Modal As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(F) F.Modal AndAlso Not Seen.Contains(F))
                               ' With no steps queued, the timer never acts, and the call works
                               ' like Click.
                               If Modal Is Nothing OrElse Queue.Count = 0 Then Return
                               Seen.Add(Modal)
                               Queue.Dequeue()(Modal)
                           End Sub
        T.Start()
        Try
            CType(Button, Button).PerformClick()
        Finally
            T.Dispose()
        End Try
        ' A step that is still queued means fewer modal forms opened than the test expected, so
        ' the test fails here.
        Assert.Empty(Queue)
    End Sub

    ' メッセージボックスの文を記録して閉じる
    Private Sub AnswerMessage(ByVal Box As Form)
        ' Reads the nonpublic instance field msgbox_text from the box's form class. If that field
        ' does not exist, GetField gives Nothing and the call throws.
        m_Messages.Add(CStr(Box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Box)))
        ' Closing the box ends its modal loop, so the blocked button click can return.
        Box.Close()
    End Sub

    ' ファイルダイアログにパスを入れて決定する
    Private Shared Function ChooseFile(ByVal FilePath As String) As Action(Of Form)
        Return Sub(Dialog)
                   ' The first editable drop-down combo box is taken as the file name entry. This
                   ' works only when the file dialog is a managed Form listed in OpenForms.
                   Dialog.Controls.OfType(Of ComboBox).First(Function(C) C.DropDownStyle = ComboBoxStyle.DropDown).Text = FilePath
                   CType(Dialog.AcceptButton, Button).PerformClick()
               End Sub
    End Function

    Private Shared Function Signal(ByVal Scan As Long, ByVal Channel As Integer) As Integer
        ' The same sawtooth formula as the board module's SignalValue; the two must change
        ' together. For example, scan 25000 on channel 1 gives (25000 + 512) Mod 4096 = 936.
        Return CInt((Scan + Channel * 512) Mod 4096)
    End Function
#End Region

#Region "メイン画面"
    <Fact>
    Public Sub Start_OpensMainWindowWithDefaults()
        Dim Shown As String() = Nothing
        Dim T As New Timer With {.Interval = 50}
        AddHandler T.Tick, Sub()
                               Dim Main As Form = Application.OpenForms.OfType(Of eTest_Continuous_Sampling).FirstOrDefault()
                               If Main Is Nothing Then Return
                               ' The timer stops before closing the window so that it cannot fire
                               ' again during shutdown.
                               T.Stop()
                               Shown = {Main.Text, Find(Main, "TextDevice").Text, Find(Main, "TextClock").Text, Find(Main, "TextChannels").Text,
                                        Find(Main, "TextFileInterval").Text, Find(Main, "LabelFileFullPath").Text}
                               Main.Close()
                           End Sub
        T.Start()
        ' The invoke passes no arguments, so the entry point must take no parameters. Closing the
        ' window in the tick is what lets this call return.
        GetType(eTest_Continuous_Sampling).Assembly.EntryPoint.Invoke(Nothing, Nothing)
        T.Dispose()
        Assert.Equal({"連続サンプリング", "AIO000", "10", "1", "1", "C:\eTest_Continuous_SamplingDlg.bin"}, Shown)
    End Sub

    <Fact>
    Public Sub Init_ShowsCapacityAndTimeByBoardRule()
        Dim Main = OpenMain()
        Click(Main, "ButtonInit")
        Assert.Equal("16777216", Find(Main, "LabelMemCaps").Text)
        ' 167.77216 is 16777216 scans × 10 µs in seconds. The expected text is built from a Single
        ' so that it matches the form's own Single formatting.
        Assert.Equal(CSng(167.77216).ToString(), Find(Main, "LabelMemSamples").Text)

        ' 名前のある型式では3チャネルでも4チャネル分の割り当てになる
        Find(Main, "TextDevice").Text = "AIO001"
        Find(Main, "TextChannels").Text = "3"
        Click(Main, "ButtonInit")
        ' 4194304 = 16777216 / 4, so the capacity is split over four channels although only three
        ' are set.
        Assert.Equal("4194304", Find(Main, "LabelMemCaps").Text)
        Assert.Equal("", Find(Main, "TextInfo").Text)
    End Sub

    <Fact>
    Public Sub Init_DriverErrorsGoToStatusBox()
        Dim Main = OpenMain()
        ' Each case breaks one board limit in the simulated driver. An unknown name fails AioInit,
        ' 5 channels exceeds the 4 allowed for AIO001, and a 0.5 µs clock is below the minimum of
        ' 1.
        For Each Failure In {({"AIO999", "1", "10", "AioInit"}), ({"AIO001", "5", "10", "AioSetAiChannels"}), ({"AIO000", "1", "0.5", "AioSetAiSamplingClock"})}
            Find(Main, "TextInfo").Text = ""
            Find(Main, "TextDevice").Text = Failure(0)
            Find(Main, "TextChannels").Text = Failure(1)
            Find(Main, "TextClock").Text = Failure(2)
            Click(Main, "ButtonInit")
            Assert.StartsWith("関数" & Failure(3) & "でエラーが発生しました。", Find(Main, "TextInfo").Text)
            ' The code must be a number with no leading zero, followed by a message line that is
            ' not empty.
            Assert.Matches("エラーコード：[1-9][0-9]*\r?\nエラー内容：[^\r\n]+", Find(Main, "TextInfo").Text)
        Next
    End Sub

    <Fact>
    Public Sub InitAndStart_RefuseBadInputWithMessageBox()
        Dim Main = OpenMain()
        ' 初期化前は収集時間が0なので、保存周期は必ず超える
        ClickWith(Find(Main, "ButtonStart"), AddressOf AnswerMessage)
        Find(Main, "TextChannels").Text = "abc"
        ClickWith(Find(Main, "ButtonInit"), AddressOf AnswerMessage)
        Assert.Equal("ファイル保存周期が、メモリに格納できる収集時間を超えています", m_Messages(0))
        ' A channel count that is not a number is refused with a message quoting it. The capacity
        ' stays "0" and the status box stays empty, so the driver is never called.
        Assert.Contains("abc", m_Messages(1))
        Assert.Equal("0", Find(Main, "LabelMemCaps").Text)
        Assert.Equal("", Find(Main, "TextInfo").Text)
    End Sub

    <Fact>
    Public Sub FilePath_ShowsChosenPath()
        Dim Main = OpenMain()
        Dim Chosen As String = Path.Combine(m_Dir, "run.bin")
        ClickWith(Find(Main, "ButtonFilePath"), ChooseFile(Chosen))
        Assert.Equal(Chosen, Find(Main, "LabelFileFullPath").Text)
    End Sub

    <Fact>
    Public Sub StartAndStop_SaveNumberedFilesOfTheSignal()
        Dim Main = OpenMain()
        Find(Main, "TextChannels").Text = "2"
        Find(Main, "TextClock").Text = "20"
        ' 0.5 s at a 20 µs clock is 25000 scans per file, which is the count asserted in each file
        ' header.
        Find(Main, "TextFileInterval").Text = "0.5"
        ClickWith(Find(Main, "ButtonFilePath"), ChooseFile(Path.Combine(m_Dir, "run.bin")))
        Click(Main, "ButtonInit")
        ' 収集中に 1.4 秒で収集停止を押す：0.5 秒ごとに2個のファイルができている
        Dim T As New Timer With {.Interval = 1400}
        AddHandler T.Tick, Sub()
                               T.Stop()
                               Click(Main, "ButtonStop")
                           End Sub
        T.Start()
        ' The start click blocks until stop is pressed, so the 1400 ms timer must tick inside it.
        ' That is time for two full 0.5 s files, and the upper bound of 3 allows for timing slack.
        Click(Main, "ButtonStart")
        T.Dispose()
        Assert.Equal("動作を停止しました", Find(Main, "TextInfo").Text)

        ' Ordinal sorting matches numeric order only because the file numbers are zero-padded to
        ' four digits.
        Dim Files = Directory.GetFiles(m_Dir, "run_*.bin").OrderBy(Function(F) F).ToArray()
        Assert.InRange(Files.Length, 2, 3)
        For FileNum As Integer = 0 To Files.Length - 1
            Assert.Equal(Path.Combine(m_Dir, Format(FileNum, "run_0000") & ".bin"), Files(FileNum))
            Using Reader As New BinaryReader(File.OpenRead(Files(FileNum)))
                Assert.Equal(2S, Reader.ReadInt16())
                Assert.Equal(25000, Reader.ReadInt32())
                For Scan As Integer = 0 To 24999
                    For Channel As Integer = 0 To 1
                        ' File N starts at scan N × 25000, which proves that no scan is dropped or
                        ' repeated between consecutive files.
                        Assert.Equal(Signal(FileNum * 25000 + Scan, Channel), Reader.ReadInt32())
                    Next
                Next
                ' Reading must end exactly at the end of the stream, so no data follows the last
                ' scan.
                Assert.Equal(Reader.BaseStream.Length, Reader.BaseStream.Position)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub Start_ReportsSamplingClockError()
        Dim Main = OpenMain()
        ' 3チャネルの変換時間は 10 マイクロ秒のクロックに収まらない
        Find(Main, "TextChannels").Text = "3"
        ' The short 0.1 s interval keeps start from being refused for exceeding the collection
        ' time, so the clock check is what gets reported.
        Find(Main, "TextFileInterval").Text = "0.1"
        Click(Main, "ButtonInit")
        Click(Main, "ButtonStart")
        ' 3 channels × 5 µs conversion time is 15 µs, which exceeds the 10 µs clock, so the
        ' simulated board sets AIS_SCERR instead of starting.
        Assert.Equal("サンプリングクロックエラーが発生しました", Find(Main, "TextInfo").Text)
    End Sub
#End Region

#Region "コンバート画面"
    ' チャネル数 Channels、サンプル数 SampleNum のバイナリファイルを書く（値は i 番目が i）
    Private Function WriteBinary(ByVal Channels As Short, ByVal SampleNum As Integer) As String
        Dim BinPath As String = Path.Combine(m_Dir, "in.bin")
        ' Uses the same layout as the saved files: an Int16 channel count, an Int32 sample count,
        ' then Channels × SampleNum Int32 values.
        Using Writer As New BinaryWriter(File.Create(BinPath))
            Writer.Write(Channels)
            Writer.Write(SampleNum)
            For i As Integer = 0 To Channels * SampleNum - 1
                Writer.Write(i)
            Next
        End Using
        Return BinPath
    End Function

    Private Function OpenConverter() As Convert
        Dim Dlg As New Convert()
        Dlg.Show()
        Return Dlg
    End Function

    <Fact>
    Public Sub ConverterFileButtons_ShowChosenFiles()
        Dim Dlg = OpenConverter()
        Dim BinPath = WriteBinary(1, 1)
        Dim CsvPath = Path.Combine(m_Dir, "out.csv")
        ClickWith(Find(Dlg, "ButtonBinary"), ChooseFile(BinPath))
        ClickWith(Find(Dlg, "ButtonCSV"), ChooseFile(CsvPath))
        Assert.Equal({BinPath, CsvPath}, {Find(Dlg, "TextBinary").Text, Find(Dlg, "TextCSV").Text})
    End Sub

    <Fact>
    Public Sub ConvertButton_OpensConverterThatWritesCsvAndOkCloses()
        Dim Main = OpenMain()
        Dim BinPath = WriteBinary(3, 2)
        Dim CsvPath = Path.Combine(m_Dir, "out.csv")
        Dim Title As String = Nothing, Info As String = Nothing, Progress As Integer, StillShown As Boolean
        ClickWith(Find(Main, "ButtonConvert"),
                  Sub(Dlg)
                      Title = Dlg.Text
                      ClickWith(Find(Dlg, "ButtonBinary"), ChooseFile(BinPath))
                      ClickWith(Find(Dlg, "ButtonCSV"), ChooseFile(CsvPath))
                      ' With no steps, this is a plain click that converts synchronously before
                      ' the label and progress bar are read.
                      ClickWith(Find(Dlg, "ButtonConvert"))
                      Info = Find(Dlg, "LabelInf").Text
                      Progress = CType(Find(Dlg, "Progress"), ProgressBar).Value
                      Click(Dlg, "ButtonOK")
                      StillShown = Dlg.Visible
                      ' Closing again makes sure the modal loop ends, so the outer click returns
                      ' even if OK left the dialog open.
                      Dlg.Close()
                  End Sub)
        Assert.Equal("バイナリ → CSVコンバート", Title)
        ' 3 channels × 2 samples give two rows of three values, each padded to four digits, with
        ' CRLF after every row including the last.
        Assert.Equal("0000,0001,0002" & vbCrLf & "0003,0004,0005" & vbCrLf, File.ReadAllText(CsvPath))
        Assert.Equal("コンバート完了", Info)
        Assert.Equal(100, Progress)
        Assert.False(StillShown)
    End Sub

    <Fact>
    Public Sub Convert_ReportsMissingOrLockedFiles()
        Dim Dlg = OpenConverter()
        Dim BinPath = WriteBinary(1, 1)
        Dim CsvPath = Path.Combine(m_Dir, "out.csv")
        ClickWith(Find(Dlg, "ButtonConvert"), AddressOf AnswerMessage)
        ClickWith(Find(Dlg, "ButtonBinary"), ChooseFile(BinPath))
        ClickWith(Find(Dlg, "ButtonConvert"), AddressOf AnswerMessage)
        Assert.Equal({"バイナリファイルを指定してください", "CSVファイルを指定してください"}, m_Messages)

        ' 開けないCSVファイルはメッセージで知らせ、バイナリファイルは閉じる
        ClickWith(Find(Dlg, "ButtonCSV"), ChooseFile(CsvPath))
        ' FileShare.None on the CSV path makes the converter's attempt to open it fail while the
        ' lock is held.
        Using Lock As New FileStream(CsvPath, FileMode.Create, FileAccess.ReadWrite, FileShare.None)
            ClickWith(Find(Dlg, "ButtonConvert"), AddressOf AnswerMessage)
        End Using
        Assert.Equal(3, m_Messages.Count)
        ' Opening the binary file with FileShare.None throws if the converter still holds it open,
        ' which proves the file was closed after the failure.
        File.Open(BinPath, FileMode.Open, FileAccess.ReadWrite, FileShare.None).Dispose()
    End Sub

    <Fact>
    Public Sub Cancel_StopsConversionAndKeepsWrittenRows()
        Dim Dlg = OpenConverter()
        Dim CsvPath = Path.Combine(m_Dir, "out.csv")
        ClickWith(Find(Dlg, "ButtonBinary"), ChooseFile(WriteBinary(1, 1000)))
        ClickWith(Find(Dlg, "ButtonCSV"), ChooseFile(CsvPath))
        ' 5%完了の表示でキャンセルを押す
        AddHandler Find(Dlg, "LabelInf").TextChanged, Sub(Label, e)
                                                         ' Cancel is pressed synchronously from inside the
                                                         ' label update, while the conversion is still in
                                                         ' progress.
                                                         If CType(Label, Label).Text = "5%完了" Then Click(Dlg, "ButtonCancel")
                                                     End Sub
        Click(Dlg, "ButtonConvert")
        Assert.Equal("キャンセルしました", Find(Dlg, "LabelInf").Text)
        ' 5% of 1000 single-channel samples is 50 rows, values 0000 to 0049. Rows written before
        ' the cancel are kept, and no rows after them.
        Assert.Equal(Enumerable.Range(0, 50).Select(Function(i) Format(i, "0000")), File.ReadAllLines(CsvPath))
    End Sub
#End Region

End Class
