''' <summary>
''' Converts a binary file of Int32 samples into a CSV file, with one row per sample and one column
''' per channel. The two browse buttons store the chosen paths in the path fields and show them in
''' the text boxes. Convert checks both paths, reads a six-byte header giving the channel and sample
''' counts, loads every value, then writes the rows while moving the progress bar. All of this runs
''' on the UI thread, which pumps messages now and then so the Cancel button can set the shared
''' cancel flag. The write loop checks that flag before each row.
''' </summary>
Public Class Convert

    ''---------------------------------------------------
    ''  変数宣言
    ''------------------------------
    Private m_BinaryPath As String  ''ファイルパス
    Private m_CSVPath As String     ''ファイルパス
    ''' <summary>
    ''' Set by Cancel and checked by the write loop in Convert. It is reset at the start of each
    ''' write, so a click made before a run does not stop the new one.
    ''' </summary>
    Private m_CancelFlag As Boolean

    ''---------------------------------------------------
    ''  イベント
    ''------------------------------
    Private Sub Convert_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        TextBinary.Text = ""
        TextCSV.Text = ""
        LabelInf.Text = ""
        Progress.Value = 0

        ' An empty path is what Convert checks for, so the user must pick both files before
        ' converting.
        m_BinaryPath = ""
        m_CSVPath = ""

        m_CancelFlag = False

    End Sub


    ''---------------------------------------------------
    ''  バイナリファイルパス取得
    ''------------------------------
    Private Sub ButtonBinary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBinary.Click

        ''---------------------------------------------------
        ''  変数宣言
        ''------------------------------
        Dim ofd As New OpenFileDialog()

        ofd.Filter = "BINファイル(*.bin)| *.bin"

        ' The paths change only on OK, so closing the dialog another way keeps the previous
        ' choice.
        If (ofd.ShowDialog() = Windows.Forms.DialogResult.OK) Then

            ''パス取得
            m_BinaryPath = ofd.FileName

            ''パスを表示
            Me.TextBinary.Text = m_BinaryPath

        End If

    End Sub


    ''---------------------------------------------------
    ''  CSVファイルパス取得
    ''------------------------------
    Private Sub ButtonCSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCSV.Click

        ''---------------------------------------------------
        ''  変数宣言
        ''------------------------------
        Dim sfd As New SaveFileDialog()

        sfd.Filter = "CSVファイル(*.csv)| *.csv"

        If (sfd.ShowDialog() = Windows.Forms.DialogResult.OK) Then

            ''パス取得
            m_CSVPath = sfd.FileName

            ''パスを表示
            Me.TextCSV.Text = m_CSVPath

        End If

    End Sub


    ''---------------------------------------------------
    ''  コンバート
    ''------------------------------
    Private Sub ButtonConvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonConvert.Click

        ''---------------------------------------------------
        ''  変数宣言
        ''------------------------------
        Dim Channels As Short
        Dim SampleNum As Integer

        Dim Data(4) As Byte
        Dim FileStreamBin As IO.FileStream
        Dim FileStreamCSV As IO.StreamWriter

        ''---------------------------------------------------
        ''  開始処理
        ''------------------------------
        ''バイナリファイル相対パスが指定されているか
        If m_BinaryPath = "" Then

            MsgBox("バイナリファイルを指定してください", MsgBoxStyle.OkOnly, "エラー")
            Exit Sub

        End If

        ''CSVファイル相対パスが指定されているか
        If m_CSVPath = "" Then

            MsgBox("CSVファイルを指定してください", MsgBoxStyle.OkOnly, "エラー")
            Exit Sub

        End If

        FileStreamBin = New IO.FileStream(m_BinaryPath, IO.FileMode.Open, IO.FileAccess.Read)
        Try
            ' False overwrites any existing file, and Encoding.Default is the system's ANSI code
            ' page.
            FileStreamCSV = New IO.StreamWriter(m_CSVPath, False, System.Text.Encoding.Default)
        Catch ex As Exception
            ' The Finally below is not yet in effect, so the binary stream is closed here by hand.
            FileStreamBin.Close()
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "エラー")
            Exit Sub
        End Try

        With FileStreamBin
            Try

                ''---------------------------------------------------
                ''  データの検索
                ''------------------------------
                ''チャネル数の取得
                .Read(Data, 0, 2)
                ' The header is an Int16 channel count in bytes 0 and 1, then an Int32 sample
                ' count in bytes 2 to 5. Both reads reuse the start of the five-byte buffer.
                Channels = BitConverter.ToInt16(Data, 0)

                ''サンプル数の取得
                .Read(Data, 0, 4)
                SampleNum = BitConverter.ToInt32(Data, 0)

                ' VB array bounds are upper indexes, so the buffer has one spare byte. ReDim
                ' without Preserve zeroes it, so if the file is shorter than its header claims,
                ' the missing values read as zero. The product uses checked Integer arithmetic, so
                ' an oversized header raises OverflowException, which the Catch below handles.
                ReDim Data(Channels * SampleNum * 4)

                Dim InData(Channels * SampleNum * 4) As Integer

                ''データを取得
                .Read(Data, 0, Channels * SampleNum * 4)

                ''データを変換
                For i As Integer = 0 To Channels * SampleNum - 1

                    ' The body after the header holds Channels × SampleNum Int32 values in machine
                    ' byte order, sample by sample. Value i of sample j starts at byte
                    ' (j*Channels+i)*4. For example, with Channels = 3, sample 2 channel 1 is value 7 at
                    ' byte 28.
                    InData(i) = BitConverter.ToInt32(Data, i * 4)

                Next

                ''---------------------------------------------------
                ''  CSV出力
                ''------------------------------
                ''プログレスバー
                Progress.Value = 0
                Progress.Step = 1
                Dim ProgressVal As Integer = 0
                m_CancelFlag = False

                ''データを書き込み
                For j As Integer = 0 To SampleNum - 1

                    ' SampleNum / 100 is floating division, so Mod uses a Double step. With
                    ' SampleNum = 1000 the step is 10, so updates come at j = 0, 10, …, 990 and
                    ' ProgressVal runs 0 to 99. With 250 the step is 2.5, so updates come at
                    ' multiples of 5.
                    If j Mod (SampleNum / 100) = 0 Then

                        ''ユーザーの保留処理を実行
                        Application.DoEvents()

                        ''プログレスバー
                        Progress.Value = ProgressVal
                        LabelInf.Text = ProgressVal & "%完了"
                        ProgressVal += 1

                    End If

                    ' This comes after DoEvents, so a Cancel click handled there stops the run
                    ' before the next row. Exit Sub still runs the Finally, which closes both
                    ' files and keeps the rows already written.
                    If m_CancelFlag = True Then

                        LabelInf.Text = "キャンセルしました"
                        Exit Sub

                    End If

                    ' Row j takes values j*Channels up to j*Channels+Channels-1. Each is
                    ' zero-padded to at least four digits, so 7 becomes 0007 and 12345 stays
                    ' 12345.
                    For i As Int16 = 0 To Channels - 1

                        ''書き込み
                        FileStreamCSV.Write(Format(InData(j * Channels + i), "0000"))

                        ' Commas go only between values, so a row has Channels-1 of them and no
                        ' trailing comma.
                        If i <> Channels - 1 Then

                            FileStreamCSV.Write(",")

                        End If

                    Next

                    ' Every row ends with CRLF, including the last one.
                    FileStreamCSV.Write(vbCrLf)

                Next

                ' Set directly because the loop stops at its last shown step, 99 when SampleNum is
                ' 1000.
                Me.Progress.Value = 100
                Me.LabelInf.Text = "コンバート完了"
                Exit Sub

            Catch ex As Exception

                ' Read, format and overflow errors end up here, and the Finally still closes both
                ' streams.
                MsgBox(ex.Message, MsgBoxStyle.OkOnly, "エラー")
                Exit Sub

            Finally

                .Close()
                FileStreamCSV.Close()

            End Try

        End With


    End Sub

    ''' <summary>
    ''' This only sets the flag. It takes effect when the write loop next runs DoEvents and reaches
    ''' its check.
    ''' </summary>
    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        '' キャンセル処理
        m_CancelFlag = True
    End Sub


    ''---------------------------------------------------
    ''  ダイアログを閉じる
    ''------------------------------
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        ''ダイアログの終了
        Me.Close()

    End Sub

End Class
