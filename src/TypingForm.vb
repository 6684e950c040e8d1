' Runs a timed typing test: a UTF-8 text file is flattened into one line, optionally lowercased
' and narrowed to half-width, and shown a window at a time while the user types it and presses
' Enter to have it checked. Settings come from an INI file beside the executable in Load and are
' written back in FormClosing. LoadInputFile and the drop handler call ReadInputText, which
' rejects files that DetectEncoding does not judge UTF-8. The first Enter starts the stopwatch and
' later ones run CheckInput; FinishInput opens the result dialog, whose Shown handler reports the
' counters before ResetDisplay clears them.
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Security.Cryptography

''' <summary>
''' The form owns all test state: _sourceText and the derived _targetText, the counters CheckInput
''' advances, and the flags that KeyDown, the tick handler and the cancel button consult. Any change
''' to how _targetText is derived must be made in every place that rebuilds it: both check box
''' handlers, the drop handler and LoadInputFile.
''' </summary>
Public Class TypingForm


    '--------------------------------------------------------------------------


#Region "定数宣言"

    'INIファイルに記述する項目（文字の引用符はiniファイル内とあわせること）
    Private Const KeyInputPath As String = "INPUT_PATH"
    ''' <summary>
    ''' Keys read in Load and written in FormClosing, all under a section named by
    ''' Application.ProductName; TIMERMODE holds UseStopwatch as "TRUE" or "FALSE", and TIMERLIMIT
    ''' holds the limit in minutes.
    ''' </summary>
    Private Const KeyTimerMode As String = "TIMERMODE"
    Private Const KeyTimerLimit As String = "TIMERLIMIT"
    Private Const KeyAlphaLow As String = "ALPHALOW"
    Private Const KeyHankaku As String = "HANKAKU"

    '日本語表示項目
    Private Const TextTimerMode As String = "：時間制限モード"
    ''' <summary>
    ''' Shown in LabelTime while no test runs; once the display timer is enabled, each tick replaces
    ''' it with the running time.
    ''' </summary>
    Private Const TextStopwatchMode As String = "：経過計測モード"

#End Region


#Region "   フィールド宣言"

    ''' <summary>
    ''' FilePath is set in Load to the product name plus ".ini" in the startup folder, before any
    ''' read or write.
    ''' </summary>
    Friend IniStore As IniFile
    Friend InputPath As String

    ''' <summary>
    ''' The text the user's typing is compared with; it is built from _sourceText according to the
    ''' two check boxes, and _lowerText and _narrowText hold the intermediate lowercased or narrowed
    ''' copies.
    ''' </summary>
    Private _targetText As String '入力判定に使う文字列
    Private _sourceText As String '入力文全体
    Private _lowerText As String '入力文全体の英小文字化の文字列
    Private _narrowText As String '入力文全体の英数文字を半角化した文字列
    ''' <summary>
    ''' Counts positions of _targetText consumed, skipped ones included, so characters actually
    ''' typed are _typedCount minus _skippedCount; it is also the 0-based offset of the next window.
    ''' </summary>
    Friend _typedCount As Integer '入力済み文字数
    Friend _totalCount As Integer '入力文全体の文字数
    Friend _missCount As Integer '入力誤字数
    Friend _skippedCount As Integer '入力文字の中でスキップを行わせた文字数
    ''' <summary>
    ''' Only the time-of-day parts of this Date are used; they carry the stopwatch reading from
    ''' FinishInput into the result report.
    ''' </summary>
    Friend _elapsedTime As Date '入力終了時の経過時間

    Private _isRunning As Boolean 'true:入力開始中 false:入力前
    Private _isFinished As Boolean '入力文を全て入力し終えたらtrue
    ''' <summary>
    ''' True while CheckInput runs, so a repeated Enter does not start a second check and the cancel
    ''' button does nothing until the check ends.
    ''' </summary>
    Private _isUpdating As Boolean '更新管理
    ''' <summary>
    ''' Either _shortLength or _longLength, chosen by SetLineLength; it is both the window size and
    ''' the text box MaxLength.
    ''' </summary>
    Private _lineLength As Integer '一度に表示する入力文の文字数
    ''' <summary>
    ''' Together with _missedChar, remembers the last wrong character so that typing the same
    ''' character again on the next check is taken as a request to skip the expected character.
    ''' </summary>
    Private _lastWasMiss As Boolean '直前の文字判定が誤字だったらtrue
    Private _missedChar As Char '入力直前に誤字だった文字
    Private _shortLength As Integer '全角を含む場合の表示文字数
    Private _longLength As Integer '半角のみの場合の表示文字数
    Private _stopwatch As System.Diagnostics.Stopwatch '経過時間用ストップウォッチクラス

    Private _resultForm As ResultForm
    Private _timerSetForm As TimerSetForm
    Private _settings As SessionSettings

#End Region


#Region "   定数"

    ''' <summary>
    ''' Returned by ScoreJis, ScoreUnicode and ScoreUtf8 when they find a marker; DetectEncoding
    ''' treats any score at or above this value as decisive and stops testing further candidates.
    ''' </summary>
    Private Const MatchScore As Integer = 9999
    ''' <summary>
    ''' Turns a millisecond count into a fraction of a second in the rate formulas, so 500 ms adds
    ''' 0.5 s to the divisor.
    ''' </summary>
    Private Const MillisecondUnit As Integer = 1000
    Private Const ModeTimer As Integer = 1
    Private Const ModeStopwatch As Integer = 2

#End Region

#Region "構造体・列挙型定義"

    ''' <summary>
    ''' Settings saved to and loaded from the INI file. An empty InputPath means no text is ready,
    ''' which keeps KeyDown from starting a test; both loading paths keep LimitMinutes within 1 to
    ''' 59.
    ''' </summary>
    Friend Structure SessionSettings
        Public InputPath As String
        Public UseStopwatch As Boolean
        Public LimitMinutes As Integer
        Public AlphaLow As Boolean
        Public Hankaku As Boolean
    End Structure

    ''' <summary>
    ''' Escape state that ScoreJis tracks to decide how the bytes after an escape sequence are
    ''' scored.
    ''' </summary>
    Private Enum EscapeKind As Integer
        Plain = 0
        AsciiMode = 1
        RomanMode = 2
        KatakanaMode = 3
        Jis78Mode = 4
        Jis83Mode = 5
        Jis90Mode = 6
    End Enum

#End Region


    '-------------------------------------------------------------------------

    Public Sub New()

        '表示文字数の初期化（全角を含む場合）
        _shortLength = 30
        '表示文字数の初期化（半角のみの場合）
        _longLength = 60
        '経過時間用ストップウォッチ制御クラスをインスタンス
        _stopwatch = New System.Diagnostics.Stopwatch()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub


    ''' <summary>
    ''' Builds the two child dialogs, fills display defaults and then applies the INI settings,
    ''' loading the saved input file if one is named. Everything runs inside one Try with an empty
    ''' handler, so an exception ends the remaining steps without a message.
    ''' </summary>
    Private Sub TypingForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try


            'INIクラスインスタンス
            Me.IniStore = New IniFile


            'ファイル入力用の情報クリア
            Me._settings = New SessionSettings()

#Region "   表示項目の初期化"
            'ウインドウタイトルにアプリ名とバージョン情報を表示
            Me.Text = Application.ProductName & " Ver" & Application.ProductVersion
            '時間設定項目、左上に表示
            Me.ButtonTimerSet.Location = New Point(19, 9)
            Me.ButtonTimerSet.Visible = True
            Me.ButtonTimerSet.BringToFront()
            '経過時間用ストップウォッチをリセット
            Me._stopwatch.Reset()
            '全テキスト数の初期表示
            Me.LabelAllTextCnt.Text = "：0"

            ' Default identity for the result report, machine name and user name joined by a
            ' colon; the user can edit or clear it until a test starts.
            Me.TextBoxName.Text = My.Computer.Name & ":" & Environment.UserName


            ' _settings was just replaced by a new structure, so UseStopwatch is False here and
            ' LabelTime first shows the timer-mode text until the INI branch below sets the real
            ' mode.
            Me.ResetDisplay()
#End Region
#Region "   フィールドの初期化"
            Me._sourceText = ""
            Me._lowerText = ""
            Me._narrowText = ""
            Me._typedCount = 0
            Me._isRunning = False
            Me._totalCount = 0
            Me._missCount = 0
            Me._skippedCount = 0
            Me._isUpdating = False
            Me._isFinished = False
            ' The short window is used until a file is loaded and SetLineLength picks a size from
            ' its content.
            Me._lineLength = Me._shortLength
            Me._lastWasMiss = False
            ' ChrW(0) marks that no earlier wrong character is pending.
            Me._missedChar = ChrW(0)

#End Region

#Region "   参照Formインスタンス"
            '入力結果画面インスタンス
            Me._resultForm = New ResultForm()

            '　ShowFormの対処（いい対処があるのならばお願いします
            ' Shownイベントの前にはじかれてしまう
            AddHandler _resultForm.Shown,
                AddressOf Me.ResultForm_Shown
            ' The Shown handler attached just before builds the report from this form's counters
            ' and _elapsedTime, so FinishInput must set those before it calls ShowDialog.
            _resultForm.Text = Application.ProductName & " Ver" & Application.ProductVersion
            _resultForm.Visible = False


            'タイマー設定・経過時間設定画面インスタンス
            Me._timerSetForm = New TimerSetForm()

            ' TimerSetForm_Shown copies the current mode and limit into the dialog's controls when
            ' it appears.
            AddHandler Me._timerSetForm.Shown,
                            AddressOf Me.TimerSetForm_Shown

            Me._timerSetForm.Text = Application.ProductName & " Ver" & Application.ProductVersion
            Me._timerSetForm.Visible = False


#End Region

            'iniファイルの存在を判定し、あれば設定値を読込

            Me.IniStore.FilePath = System.Windows.Forms.Application.StartupPath &
                                                                System.IO.Path.DirectorySeparatorChar &
                                                                Application.ProductName & ".ini"
            ' Without the INI file, the Else branch sets defaults: no input file, stopwatch mode,
            ' a 10-minute limit and both conversions off; FormClosing then writes those defaults
            ' out.
            If File.Exists(Me.IniStore.FilePath) Then
                Me._settings.InputPath =
                        IniStore.ReadValue(Application.ProductName, KeyInputPath, "")
                Me._settings.UseStopwatch =
                        Me.ParseBool(IniStore.ReadValue(
                                Application.ProductName, KeyTimerMode, "TRUE"))
                ' A value that fails to parse leaves LimitMinutes at 0, which the next test turns
                ' into stopwatch mode with 10 minutes. Example: "abc" gives stopwatch mode, "75"
                ' gives 59, "5" stays 5. The range 1 to 59 keeps the limit within the Minute part
                ' of _elapsedTime that the result report compares and divides by.
                Integer.TryParse(IniStore.ReadValue(Application.ProductName, KeyTimerLimit, "10"),
                                 _settings.LimitMinutes)
                If Me._settings.LimitMinutes <= 0 Then
                    Me._settings.UseStopwatch = True
                    Me._settings.LimitMinutes = 10
                ElseIf Me._settings.LimitMinutes >= 60 Then
                    Me._settings.LimitMinutes = 59
                End If

                ' ParseBool accepts only the exact text "TRUE", so "true" or a missing key with
                ' default "FALSE" both give False.
                Me._settings.AlphaLow =
                                Me.ParseBool(IniStore.ReadValue(
                                        Application.ProductName, KeyAlphaLow, "FALSE"))

                Me._settings.Hankaku =
                                Me.ParseBool(IniStore.ReadValue(
                                        Application.ProductName, KeyHankaku, "FALSE"))

                ' A saved path is reloaded at start; LoadInputFile clears it again if the file
                ' yields no characters, for example when it is no longer judged UTF-8 or cannot be
                ' read.
                If String.IsNullOrEmpty(Me._settings.InputPath) Then
                    Me.ButtonInputFile.Text = "入力テキスト読込"
                    Me.ButtonInputFile.BackColor = Color.FromKnownColor(KnownColor.ActiveCaption)
                Else
                    Me.LoadInputFile(Me._settings.InputPath)
                End If

                ' The label shows which mode is active until a test starts and the tick handler
                ' takes it over.
                If Me._settings.UseStopwatch = True Then
                    Me.LabelTime.Text = TextStopwatchMode
                Else
                    Me.LabelTime.Text = TextTimerMode
                End If

                ' Setting Checked to a new value raises the CheckedChanged handlers, which rebuild
                ' _targetText from the _sourceText that LoadInputFile has just read.
                If Me._settings.AlphaLow Then
                    Me.CheckBoxAlphaLow.Checked = True
                Else
                    Me.CheckBoxAlphaLow.Checked = False
                End If

                If Me._settings.Hankaku Then
                    Me.CheckBoxHankaku.Checked = True
                Else
                    Me.CheckBoxHankaku.Checked = False
                End If


            Else
                Me._settings.InputPath = ""
                Me._settings.LimitMinutes = 10
                Me._settings.UseStopwatch = True
                Me.LabelTime.Text = TextStopwatchMode
                Me._settings.AlphaLow = False
                Me._settings.Hankaku = False
            End If
        Catch ex As Exception

        End Try

    End Sub

#Region "   フォームイベントプロシージャ群"

    ''' <summary>
    ''' Rebuilds _targetText from _sourceText with or without lowercasing, also narrowing when the
    ''' half-width box is checked; in that case lowercasing is applied first. The window length is
    ''' left as it is here.
    ''' </summary>
    Private Sub CheckBoxAlphaLow_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBoxAlphaLow.CheckedChanged
        Try
            If Me.CheckBoxAlphaLow.Checked = True Then
                Me._settings.AlphaLow = True
                If Me.CheckBoxHankaku.Checked = True Then
                    Me._lowerText = Me.ToNarrow(Me._sourceText.ToLower)
                    Me._narrowText = Me._lowerText
                    Me._targetText = Me._narrowText
                Else
                    Me._lowerText = Me._sourceText.ToLower
                    Me._targetText = Me._lowerText
                End If
            Else
                Me._settings.AlphaLow = False
                If Me.CheckBoxHankaku.Checked = True Then
                    Me._narrowText = Me.ToNarrow(Me._sourceText)
                    Me._targetText = Me._narrowText
                Else
                    Me._targetText = Me._sourceText
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds _targetText with or without half-width conversion and then resizes the window,
    ''' since narrowing can turn text with full-width characters into single-byte text. Example:
    ''' "ＡＢＣ１２３" gets a 30-character window, its narrowed form "ABC123" a 60-character one.
    ''' </summary>
    Private Sub CheckBoxHankaku_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBoxHankaku.CheckedChanged
        Try
            If CheckBoxHankaku.Checked = True Then
                Me._settings.Hankaku = True
                If Me.CheckBoxAlphaLow.Checked = True Then
                    Me._narrowText = Me.ToNarrow(Me._sourceText.ToLower)
                    Me._lowerText = Me._narrowText
                    Me._targetText = Me._lowerText
                Else
                    Me._narrowText = Me.ToNarrow(Me._sourceText)
                    Me._targetText = Me._narrowText
                End If

                Me.SetLineLength(Me.IsSingleByteText(Me._targetText))

            Else
                Me._settings.Hankaku = False
                If Me.CheckBoxAlphaLow.Checked = True Then
                    Me._targetText = Me._sourceText.ToLower
                Else
                    Me._targetText = Me._sourceText
                End If
                Me.SetLineLength(Me.IsSingleByteText(Me._targetText))
            End If

        Catch ex As Exception

        End Try
    End Sub

    'ボタンクリックでファイル選択
    Private Sub ButtonInputFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonInputFile.Click
        ' Lets the user pick a .txt file, but only while no test runs; a cancelled dialog with no
        ' file loaded leaves the button in its load-prompt state.
        Try
            Dim openDialog As New OpenFileDialog
            If Me._isRunning = False Then
                openDialog.AddExtension = True
                openDialog.CheckFileExists = True
                openDialog.CheckPathExists = True
                openDialog.Filter = "テキスト ファイル|*.txt"
                openDialog.FilterIndex = 1
                openDialog.Multiselect = False
                openDialog.ReadOnlyChecked = True
                openDialog.RestoreDirectory = False
                openDialog.ShowHelp = False
                openDialog.ShowReadOnly = False
                openDialog.Title = "入力テキストファイル"
                ' The dialog starts in the executable's folder unless the last used file's folder
                ' still exists, checked just below.
                openDialog.InitialDirectory = IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath)

                If String.IsNullOrEmpty(Me._settings.InputPath) = False Then
                    If Directory.Exists(IO.Path.GetDirectoryName(Me._settings.InputPath)) Then
                        openDialog.InitialDirectory = IO.Path.GetDirectoryName(Me._settings.InputPath)
                    End If
                End If

                ' LoadInputFile does the reading, conversion and sizing; on cancel a file loaded
                ' earlier stays in use.
                If openDialog.ShowDialog(Me) = DialogResult.OK Then
                    Me.LoadInputFile(openDialog.FileName)
                ElseIf String.IsNullOrEmpty(Me._settings.InputPath) Then
                    Me.ButtonInputFile.Text = "入力テキスト読込"
                    Me.ButtonInputFile.BackColor = Color.FromKnownColor(KnownColor.ActiveCaption)
                End If
            Else
                MessageBox.Show("計測中は変更できません。", Application.ProductName, MessageBoxButtons.OK)
            End If
        Catch ex As Exception

        End Try
    End Sub

    'テキストファイルドロップでファイル選択
    Private Sub ButtonInputFile_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles ButtonInputFile.DragDrop
        ' Loads the first existing .txt among the dropped paths and stops there; each existing
        ' file with another extension before it gets a message, and paths that do not exist are
        ' passed over. Example: dropping a .csv and then a .txt shows one message and loads the
        ' .txt.
        Try
            If Me._isRunning = False Then
                If e.Data.GetDataPresent(DataFormats.FileDrop) Then
                    Dim droppedPaths As String() = CType(e.Data.GetData(DataFormats.FileDrop, False), String())
                    If droppedPaths.Length > 0 Then
                        '全文字数を初期化
                        Me._totalCount = 0
                        For index As Integer = 0 To droppedPaths.Length - 1
                            If File.Exists(droppedPaths(index)) Then
                                If Path.GetExtension(droppedPaths(index)).ToLower = ".txt" Then
                                    Me._settings.InputPath = droppedPaths(index)
                                    Me.ButtonInputFile.Text =
                                        "準備完了" & Environment.NewLine &
                                        "（" & Me.ShortenFileName(Path.GetFileName(Me._settings.InputPath)) & "）"
                                    Me.ButtonInputFile.BackColor = Color.FromKnownColor(KnownColor.Control)

                                    ' ReadInputText returns 0 and leaves _sourceText as it was
                                    ' when the file is rejected by the encoding check or cannot be
                                    ' read.
                                    Me._totalCount =
                                            Me.ReadInputText(Me._settings.InputPath)
                                    Me.LabelAllTextCnt.Text = "：" & Me._totalCount
                                    Me.TextBoxInputText.Text = ""
                                    ' Same derivation of _targetText from the two check boxes as
                                    ' in LoadInputFile and the check box handlers.
                                    If Me.CheckBoxAlphaLow.Checked = True Then
                                        If Me.CheckBoxHankaku.Checked = True Then
                                            Me._lowerText = Me.ToNarrow(Me._sourceText.ToLower)
                                            Me._narrowText = Me._lowerText
                                            Me._targetText = Me._narrowText
                                        Else
                                            Me._lowerText = Me._sourceText.ToLower
                                            Me._targetText = Me._lowerText
                                        End If
                                    Else
                                        If Me.CheckBoxHankaku.Checked = True Then
                                            Me._narrowText = Me.ToNarrow(Me._sourceText)
                                            Me._targetText = Me._narrowText
                                        Else
                                            Me._targetText = Me._sourceText
                                        End If
                                    End If
                                    Me.SetLineLength(Me.IsSingleByteText(Me._targetText))
                                    Me.Activate()
                                    Me.TextBoxInputText.Focus()
                                    Exit For
                                Else
                                    MessageBox.Show("テキストファイルをドロップしてください。", Application.ProductName, MessageBoxButtons.OK)
                                End If
                            End If
                        Next
                        If Me._totalCount <= 0 Then
                            Me._settings.InputPath = ""
                            Me.ButtonInputFile.Text = "入力テキスト読込"
                            Me.ButtonInputFile.BackColor = Color.FromKnownColor(KnownColor.ActiveCaption)
                        End If

                    End If
                End If
            Else
                MessageBox.Show("計測中は変更できません。", Application.ProductName, MessageBoxButtons.OK)
            End If

        Catch ex As Exception
        End Try

    End Sub

    'テキストファイルドラッグ時の表示
    Private Sub ButtonInputFile_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs) Handles ButtonInputFile.DragEnter
        ' Offers a copy effect only for file drops while no test runs; during a test Effect is
        ' left as it arrives.
        Try
            If Me._isRunning = False Then
                If e.Data.GetDataPresent(DataFormats.FileDrop) Then
                    e.Effect = DragDropEffects.Copy
                Else
                    e.Effect = DragDropEffects.None
                End If
            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Marks Enter and Escape as handled so the text box does not treat them as typed characters;
    ''' Enter itself is acted on in KeyDown.
    ''' </summary>
    Private Sub TextBoxInputText_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TextBoxInputText.KeyPress
        If e.KeyChar = Chr(Keys.Enter) Then
            e.Handled = True
        ElseIf e.KeyChar = Chr(Keys.Escape) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter is the only key acted on, and only when a file is loaded: the first Enter starts the
    ''' test, locking the settings and name and showing the first window; each later Enter checks
    ''' the typed text unless a check is still in progress.
    ''' </summary>
    Private Sub TextBoxInputText_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TextBoxInputText.KeyDown
        Try
            If String.IsNullOrEmpty(Me._settings.InputPath) = False Then
                If Me._isRunning = False And e.KeyCode = Keys.Enter Then
                    Me.ButtonTimerSet.Visible = False
                    Me.TimerInputLocal.Enabled = True
                    ' The stopwatch and the display timer start together; the tick handler reads
                    ' the stopwatch both for the label and for the time limit.
                    Me._stopwatch.Start()
                    Me._isRunning = True
                    Me.CheckBoxAlphaLow.Enabled = False
                    Me.CheckBoxHankaku.Enabled = False
                    ' Replaces the sample sentence from ResetDisplay with the first window of
                    ' _targetText.
                    Me.LabelInputText.Text = Me.GetCurrentLine()
                    Me.TextBoxInputText.Text = ""
                    Me.ButtonCancel.Visible = True
                    Me.TextBoxName.Enabled = False
                ElseIf Me._isRunning = True And e.KeyCode = Keys.Enter Then
                    If Me._isUpdating = False Then
                        Me.CheckInput()
                    End If
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Refreshes the elapsed time and, in timer mode, ends the test once whole minutes reach the
    ''' limit. Example: with a 10-minute limit, the first tick at or after 10:00 on the stopwatch
    ''' computes 0*60+10 &gt;= 10 and finishes.
    ''' </summary>
    Private Sub TimerInputLocal_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TimerInputLocal.Tick
        'ローカルタイマーの表示更新
        If Me._settings.UseStopwatch = False Then
            ' Timer mode shows minutes and seconds, stopwatch mode adds milliseconds;
            ' Elapsed.Minutes wraps at 60, and only the limit check below adds the Hours part.
            Me.LabelTime.Text = "：" & Me._stopwatch.Elapsed.Minutes.ToString("00") & "分" & Me._stopwatch.Elapsed.Seconds.ToString("00") & "秒"
        Else
            Me.LabelTime.Text = "：" & Me._stopwatch.Elapsed.Minutes.ToString("00") & "分" & Me._stopwatch.Elapsed.Seconds.ToString("00") & "秒" & Me._stopwatch.Elapsed.Milliseconds.ToString("000") & "ミリ秒"
        End If

        '経過時間が時間制限値に達したら
        If Me._settings.UseStopwatch = False And (Me._stopwatch.Elapsed.Hours * 60 + Me._stopwatch.Elapsed.Minutes) >=
                                                Me._settings.LimitMinutes Then
            Me._stopwatch.Stop()
            ' The timer is disabled before FinishInput because FinishInput blocks on the modal
            ' result dialog, and ticks would otherwise keep running while it is open.
            Me.TimerInputLocal.Enabled = False
            Try
                Me.FinishInput()
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Builds the Japanese report into the result text box and the English one, line by line, into
    ''' _pageTexts; both read the counters, _isFinished and _elapsedTime that FinishInput set before
    ''' ShowDialog.
    ''' </summary>
    Private Sub ResultForm_Shown(ByVal sender As Object, ByVal e As EventArgs)
        Try


            System.Media.SystemSounds.Asterisk.Play()

#Region "   タイマー値"
            Dim resultText As String      '結果出力文字列
            Dim measured As Date '計測時間の値
            measured = Me._elapsedTime
            ' Typed characters exclude skips: with 120 positions consumed and 5 skipped, the
            ' report shows 115. The hash is computed from the file as it is on disk now.
            resultText = "【結果表示】" & vbCrLf &
                            "計測実施日時：" & Format(Now(), "yyyy年MM月dd日HH時mm分") & vbCrLf &
                            "名前・番号等：" & Me.TextBoxName.Text & vbCrLf &
                            "入力ファイル：" & Path.GetFileName(Me._settings.InputPath) & vbCrLf &
                            "ファイルハッシュ値：" & Me.ComputeFileHash(Me._settings.InputPath) & vbCrLf &
                            "全文字数：" & Me._totalCount & "文字" & vbCrLf &
                            "入力文字数：" & (Me._typedCount - Me._skippedCount).ToString() & "文字" & vbCrLf &
                            "誤字発生回数：" & Me._missCount & "回" & vbCrLf &
                            "スキップ：" & Me._skippedCount & "文字" & vbCrLf

            ' The check boxes are disabled during a test, so their state here is the one the test
            ' ran with.
            If Me.CheckBoxAlphaLow.Checked = True Then
                resultText += "英字を全て小文字にする：はい" & vbCrLf
            Else
                resultText += "英字を全て小文字にする：いいえ" & vbCrLf
            End If
            If Me.CheckBoxHankaku.Checked = True Then
                resultText += "英数字を全て半角にする：はい" & vbCrLf
            Else
                resultText += "英数字を全て半角にする：いいえ" & vbCrLf
            End If

            resultText += "時間モード："
            If Me._settings.UseStopwatch = False Then
                resultText +=
                    "時間制限モード（" & Me._settings.LimitMinutes.ToString() & "分）" & vbCrLf
            Else
                resultText += "経過計測モード" & vbCrLf
            End If

            ' Rates are added only when the whole-second time exceeds 2 and something was
            ' consumed; otherwise the report ends after the time mode line. Example: a run
            ' cancelled at 0:02.9 gets no time or rate lines.
            If (Me._elapsedTime.Hour * 3600 + Me._elapsedTime.Minute * 60 + Me._elapsedTime.Second) > 2 AndAlso Me._typedCount > 0 Then
                If Me._settings.UseStopwatch = True Then
                    resultText += "計測時間：" & Me._elapsedTime.ToString("mm分ss秒fffミリ秒") & vbCrLf
                    ' Stopwatch mode divides by the full time including hours and milliseconds,
                    ' and rounds to two places by scaling by 100. Example: 150 characters in
                    ' 1:30.500 gives 150/90.5*60 = 99.447, shown as 99.45, and 150/90.5 = 1.657,
                    ' shown as 1.66.
                    resultText += "文字／分：" &
                       (Math.Round(((Me._typedCount - Me._skippedCount) /
                        (measured.Hour * 3600 + measured.Minute * 60 + measured.Second +
                         measured.Millisecond / MillisecondUnit)) * 60 * 100) / 100).ToString() &
                       vbCrLf &
                        "文字／秒：" &
                       (Math.Round(((Me._typedCount - Me._skippedCount) /
                        (measured.Hour * 3600 + measured.Minute * 60 + measured.Second +
                         measured.Millisecond / MillisecondUnit)) * 100) / 100).ToString() &
                       vbCrLf
                Else
                    ' A run under a whole minute has Minute = 0, and with a limit of at least 1 it
                    ' takes the exact-time branch, so the whole-minute divisor Minute*60 is not
                    ' zero in the branch that uses it.
                    If Me._settings.UseStopwatch = False And (Me._isFinished = True Or measured.Minute = 0) Then
                        ' In timer mode a text finished within the same whole minute as the
                        ' limit is divided by whole minutes only. A text finished earlier, or a
                        ' run that ends before its first whole minute, uses the exact time.
                        If (Me._elapsedTime.Hour * 60 + Me._elapsedTime.Minute) =
                            Me._settings.LimitMinutes Then
                            resultText += "計測時間：" & Me._elapsedTime.ToString("mm分") & vbCrLf
                            resultText += "文字／分：" &
                               (Math.Round(((Me._typedCount - Me._skippedCount) /
                                (measured.Minute * 60)) * 60 * 100) / 100).ToString() &
                               vbCrLf &
                                "文字／秒：" &
                               (Math.Round(((Me._typedCount - Me._skippedCount) /
                                (measured.Minute * 60)) * 100) / 100).ToString() &
                               vbCrLf
                        Else
                            resultText += "計測時間：" & Me._elapsedTime.ToString("mm分ss秒fffミリ秒") & vbCrLf
                            resultText += "文字／分：" &
                               (Math.Round(((Me._typedCount - Me._skippedCount) /
                                (measured.Minute * 60 + measured.Second +
                                 measured.Millisecond / MillisecondUnit)) * 60 * 100) / 100).ToString() &
                               vbCrLf &
                                "文字／秒：" &
                               (Math.Round(((Me._typedCount - Me._skippedCount) /
                                (measured.Minute * 60 + measured.Second +
                                 measured.Millisecond / MillisecondUnit)) * 100) / 100).ToString() &
                               vbCrLf
                        End If
                    Else
                        ' Timer mode without finishing the text, whether time ran out or the
                        ' run was cancelled after a whole minute, uses whole minutes. Example:
                        ' limit 10 and 600 characters gives 600/600 = 60.00 per minute and 1.00
                        ' per second. Seconds past the last whole minute are dropped.
                        resultText += "計測時間：" & Me._elapsedTime.ToString("mm分") & vbCrLf
                        resultText += "文字／分：" &
                           (Math.Round(((Me._typedCount - Me._skippedCount) /
                            (measured.Minute * 60)) * 60 * 100) / 100).ToString() &
                           vbCrLf &
                            "文字／秒：" &
                           (Math.Round(((Me._typedCount - Me._skippedCount) /
                            (measured.Minute * 60)) * 100) / 100).ToString() &
                           vbCrLf
                    End If

                End If

            End If
            '結果 英語
            Me._resultForm._pageTexts = New String(14) {}
            ' The English lines mirror the Japanese report, one per array entry: 0 to 11 for the
            ' header, counts and settings, 12 to 14 for the time and the two rates.
            Me._resultForm._pageTexts(0) = "<Display of Results>"
            Me._resultForm._pageTexts(1) = "Measurement Date and Time : " & Format(Now(), "yyyy/MM/dd HH:mm")
            Me._resultForm._pageTexts(2) = "Name/ID : " & Me.TextBoxName.Text
            Me._resultForm._pageTexts(3) = "Input File : " & Path.GetFileName(Me._settings.InputPath)
            Me._resultForm._pageTexts(4) = "File Hash Value : " & Me.ComputeFileHash(Me._settings.InputPath)
            Me._resultForm._pageTexts(5) = "Total Number of Characters : " & Me._totalCount
            Me._resultForm._pageTexts(6) = "Number of Characters Typed : " & (Me._typedCount - Me._skippedCount).ToString()
            Me._resultForm._pageTexts(7) = "Number of Typographical Errors : " & Me._missCount
            Me._resultForm._pageTexts(8) = "Characters Skipped : " & Me._skippedCount
            If Me.CheckBoxAlphaLow.Checked = True Then
                Me._resultForm._pageTexts(9) = "Convert All English Letters to Lowercase : Yes"
            Else
                Me._resultForm._pageTexts(9) = "Convert All English Letters to Lowercase : No"
            End If
            If Me.CheckBoxHankaku.Checked = True Then
                Me._resultForm._pageTexts(10) = "Convert All Alphanumeric Characters to Half-width : Yes"
            Else
                Me._resultForm._pageTexts(10) = "Convert All Alphanumeric Characters to Half-width : No"
            End If

            If Me._settings.UseStopwatch = False Then
                Me._resultForm._pageTexts(11) =
                    "Time Mode : Time-Limited Mode ( " & Me._settings.LimitMinutes.ToString() & " minutes )"
            Else
                Me._resultForm._pageTexts(11) = "Time Mode : Elapsed Time Mode"
            End If

            ' Same threshold and branch choice as the Japanese report; when the threshold fails,
            ' the array is cut back below so no empty time and rate lines remain.
            If (Me._elapsedTime.Hour * 3600 + Me._elapsedTime.Minute * 60 + Me._elapsedTime.Second) > 2 AndAlso Me._typedCount > 0 Then
                If Me._settings.UseStopwatch = True Then
                    Me._resultForm._pageTexts(12) =
                        "Measurement Time : " & Me._elapsedTime.ToString("mm") & ":" &
                        Me._elapsedTime.ToString("ss") & "." & Me._elapsedTime.ToString("fff")
                    Me._resultForm._pageTexts(13) = "Characters per Minute : " &
                           (Math.Round(((Me._typedCount - Me._skippedCount) /
                            (measured.Hour * 3600 + measured.Minute * 60 + measured.Second +
                             measured.Millisecond / MillisecondUnit)) * 60 * 100) / 100).ToString()
                    Me._resultForm._pageTexts(14) = "Characters per Second : " &
                           (Math.Round(((Me._typedCount - Me._skippedCount) /
                            (measured.Hour * 3600 + measured.Minute * 60 + measured.Second +
                             measured.Millisecond / MillisecondUnit)) * 100) / 100).ToString()
                Else
                    If Me._settings.UseStopwatch = False And (Me._isFinished = True Or measured.Minute = 0) Then
                        If (Me._elapsedTime.Hour * 60 + Me._elapsedTime.Minute) =
                            Me._settings.LimitMinutes Then
                            Me._resultForm._pageTexts(12) =
                                "Measurement Time : " & Me._elapsedTime.ToString("mm") & " minutes"
                            Me._resultForm._pageTexts(13) = "Characters per Minute : " &
                                   (Math.Round(((Me._typedCount - Me._skippedCount) /
                                    (measured.Minute * 60)) * 60 * 100) / 100).ToString()
                            Me._resultForm._pageTexts(14) = "Characters per Second : " &
                                   (Math.Round(((Me._typedCount - Me._skippedCount) /
                                    (measured.Minute * 60)) * 100) / 100).ToString()
                        Else
                            Me._resultForm._pageTexts(12) =
                                "Measurement Time : " & Me._elapsedTime.ToString("mm") & ":" &
                                Me._elapsedTime.ToString("ss") & "." & Me._elapsedTime.ToString("fff")
                            Me._resultForm._pageTexts(13) = "Characters per Minute : " &
                               (Math.Round(((Me._typedCount - Me._skippedCount) /
                                (measured.Minute * 60 + measured.Second +
                                 measured.Millisecond / MillisecondUnit)) * 60 * 100) / 100).ToString()
                            Me._resultForm._pageTexts(14) = "Characters per Second : " &
                               (Math.Round(((Me._typedCount - Me._skippedCount) /
                                (measured.Minute * 60 + measured.Second +
                                 measured.Millisecond / MillisecondUnit)) * 100) / 100).ToString()
                        End If
                    Else

                        Me._resultForm._pageTexts(12) = "Measurement Time : " & Me._elapsedTime.ToString("mm") & " minutes"
                        Me._resultForm._pageTexts(13) = "Characters per Minute : " &
                           (Math.Round(((Me._typedCount - Me._skippedCount) /
                            (measured.Minute * 60)) * 60 * 100) / 100).ToString()
                        Me._resultForm._pageTexts(14) = "Characters per Second : " &
                           (Math.Round(((Me._typedCount - Me._skippedCount) /
                            (measured.Minute * 60)) * 100) / 100).ToString()
                    End If
                End If
            Else
                ' ReDim Preserve keeps entries 0 to 11 and drops 12 to 14.
                ReDim Preserve Me._resultForm._pageTexts(11)

            End If

            ' The Japanese report is the one shown in the dialog's text box; _pageTexts is left on
            ' the result form for its own use.
            Me._resultForm.TextBoxResult.Text = resultText

            Me._resultForm.ButtonResultSave.Focus()

#End Region
        Catch ex As Exception

        End Try
    End Sub

    'タイマー値設定ボタンクリック
    Private Sub ButtonTimerSet_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonTimerSet.Click
        ' Opens the mode dialog preloaded with the current settings and applies it on OK; the
        ' button is hidden during a test, so changes happen only between tests. On cancel the
        ' dialog's controls are put back to the current settings.
        Try
            If Me._settings.UseStopwatch = True Then
                Me._timerSetForm.RadioButtonStopwatch.Checked = True
            Else
                Me._timerSetForm.RadioButtonTimer.Checked = True
            End If
            Me._timerSetForm.TextBoxTimer.Text = Me._settings.LimitMinutes.ToString

            If Me._timerSetForm.ShowDialog() = DialogResult.OK Then
                If Me._timerSetForm.RadioButtonStopwatch.Checked = True Then
                    Me._settings.UseStopwatch = True
                    Me.LabelTime.Text = TextStopwatchMode
                ElseIf Me._timerSetForm.RadioButtonTimer.Checked = True Then
                    Me._settings.UseStopwatch = False
                    ' Validated like the INI value: empty or non-numeric text, or a value of 0 or
                    ' less, gives stopwatch mode with 10 minutes, and 60 or more becomes 59. CInt
                    ' rounds halves to even, so "2.5" becomes 2 and "3.5" becomes 4, while "0.4"
                    ' becomes 0 and falls back to stopwatch mode.
                    If String.IsNullOrEmpty(Me._timerSetForm.TextBoxTimer.Text) = False And IsNumeric(Me._timerSetForm.TextBoxTimer.Text) Then
                        Me._settings.LimitMinutes = CInt(Me._timerSetForm.TextBoxTimer.Text)
                        Me.LabelTime.Text = TextTimerMode
                        If Me._settings.LimitMinutes <= 0 Then
                            Me._settings.UseStopwatch = True
                            Me._settings.LimitMinutes = 10
                            Me.LabelTime.Text = TextStopwatchMode
                        ElseIf Me._settings.LimitMinutes >= 60 Then
                            Me._settings.LimitMinutes = 59
                        End If
                    Else
                        Me._settings.UseStopwatch = True
                        Me._settings.LimitMinutes = 10
                        Me.LabelTime.Text = TextStopwatchMode
                    End If
                Else
                    ' With neither option selected, stopwatch mode is used and the stored limit is
                    ' kept.
                    Me._settings.UseStopwatch = True
                    Me.LabelTime.Text = TextStopwatchMode
                End If
            Else
                If Me._settings.UseStopwatch = True Then
                    Me._timerSetForm.RadioButtonStopwatch.Checked = True
                Else
                    Me._timerSetForm.RadioButtonTimer.Checked = True
                End If
                Me._timerSetForm.TextBoxTimer.Text = Me._settings.LimitMinutes.ToString

            End If
        Catch ex As Exception

        End Try
    End Sub

    '時間設定画面表示時の処理
    Private Sub TimerSetForm_Shown(sender As Object, e As EventArgs)

        ' Copies the mode and limit into the dialog again as it appears, matching what
        ' ButtonTimerSet_Click set before ShowDialog.
        Try
            If Me._settings.UseStopwatch = False Then
                Me._timerSetForm.RadioButtonTimer.Checked = True
            Else
                Me._timerSetForm.RadioButtonStopwatch.Checked = True
            End If
            Me._timerSetForm.TextBoxTimer.Text = Me._settings.LimitMinutes.ToString
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Asks for confirmation, then ends the test through FinishInput, so the result dialog appears
    ''' with the counts so far; ignored while a check is in progress.
    ''' </summary>
    Private Sub ButtonCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonCancel.Click
        Try
            If Me._isUpdating = False Then
                If MessageBox.Show(Me, "中断しますか？", Application.ProductName, MessageBoxButtons.YesNo) =
                            Windows.Forms.DialogResult.Yes Then
                    Me._stopwatch.Stop()
                    Me.FinishInput()
                    Me._stopwatch.Reset()
                    ' After Reset the stopwatch reads zero, so _elapsedTime becomes today's date
                    ' at zero time once the report has been shown.
                    Me._elapsedTime =
                        New Date(Now.Year, Now.Month, Now.Day, Me._stopwatch.Elapsed.Hours, Me._stopwatch.Elapsed.Minutes,
                                 Me._stopwatch.Elapsed.Seconds, Me._stopwatch.Elapsed.Milliseconds)
                    Me.ResetDisplay()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Writes every setting back, including an InputPath cleared by a failed load; any exception is
    ''' ignored and closing goes on.
    ''' </summary>
    Private Sub TypingForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Try


#Region "   設定値の保存"
            Me.IniStore.WriteValue(Application.ProductName, KeyInputPath, Me._settings.InputPath)
            Me.IniStore.WriteValue(Application.ProductName, KeyTimerMode, Me.BoolToText(Me._settings.UseStopwatch))
            Me.IniStore.WriteValue(Application.ProductName, KeyTimerLimit, Me._settings.LimitMinutes.ToString())
            Me.IniStore.WriteValue(Application.ProductName, KeyAlphaLow, Me.BoolToText(Me._settings.AlphaLow))
            Me.IniStore.WriteValue(Application.ProductName, KeyHankaku, Me.BoolToText(Me._settings.Hankaku))
#End Region

        Catch ex As Exception

        End Try
    End Sub


    Private Sub ButtonNameClear_Click(sender As Object, e As EventArgs) Handles ButtonNameClear.Click
        Try
            Me.TextBoxName.Text = ""
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "   プライベート関数群"


    ''' <summary>
    ''' Returns the number of characters in the loaded text, or 0 when the byte read fails or the
    ''' encoding check rejects the file; in those cases _sourceText keeps its previous value. The
    ''' file is read twice: as raw bytes for DetectEncoding, then as text with StreamReader.
    ''' </summary>
    Private Function ReadInputText(ByVal filePath As String) As Integer

        Dim bytes() As Byte = New Byte() {}
        Dim fileStream As Stream = Nothing
        Try
            Dim encodingName As String = ""
            Try
                fileStream = File.Open(filePath,
                                                          IO.FileMode.Open,
                                                          IO.FileAccess.Read)
                Dim reader As New BinaryReader(fileStream)

                ' The whole file is read, though each score function looks at its first 1000 bytes
                ' only.
                bytes = reader.ReadBytes(fileStream.Length)

                reader.Close()
                fileStream.Close()

                encodingName = Me.DetectEncoding(bytes)
                ' Only the "UTF8" verdict lets the file through; any other name shows a warning
                ' and returns 0.
                If String.IsNullOrEmpty(encodingName) = False AndAlso encodingName <> "UTF8" Then
                    MessageBox.Show(Me, "文字コードが「UTF-8」ではありません。",
                                    Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return 0
                End If
            Catch ex As Exception
                'ファイル処理でエラー発生時
                If ex.Message.IndexOf("別のプロセスで使用されているため、") >= 0 Then
                    MessageBox.Show(Me, "別のプロセスで使用中です。",
                                     Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    MessageBox.Show(Me, "ファイルの読込みに失敗しました。",
                                     Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                Return 0
            End Try

            Dim content As String
            ' StreamReader decodes as UTF-8 by default and skips a byte order mark if one is
            ' present.
            Using textReader As New StreamReader(filePath)
                content = textReader.ReadToEnd
            End Using
            ' Tabs and line breaks are removed without a separator, so lines join directly: "abc"
            ' and "def" on two lines become "abcdef".
            content = content.Replace(vbTab, "").Replace(vbCr, "").Replace(vbLf, "")
            Me._sourceText = Me.CollapseSpaces(content)

        Catch ex As Exception
            ' On a failure here _targetText is emptied, and the length of whatever _sourceText
            ' holds is still returned.
            Me._targetText = ""
        End Try
        Return Me._sourceText.Length
    End Function

    'テキストの連続半角スペースおよび全角スペースをひとつにおさめる
    Private Function CollapseSpaces(ByVal source As String) As String
        ' Repeats the two replacements until no double half-width or double full-width space
        ' remains, since one Replace pass only shortens a run. Example: five half-width spaces
        ' become three, then two, then one. A half-width space next to a full-width one is left as
        ' a pair.
        Dim done As Boolean = False
        Try
            While done = False
                source =
                                        source.Replace("  ", " ").Replace("　　", "　")
                If source.IndexOf("  ") < 0 And source.IndexOf("　　") < 0 Then
                    done = True
                End If
            End While

        Catch ex As Exception

        End Try
        Return source
    End Function

    Private Function IsSingleByteText(ByVal source As String) As Boolean

        ' Returns True unless some character's Asc value is above 8192 or negative; an empty
        ' string gives True. Mid is 1-based, so the loop runs from 1 to the length.
        Dim result As Boolean = True

        Try
            Dim code As Integer
            For position As Integer = 1 To source.Length
                '入力可文字か否かチェックするアスキーコード
                code =
                                    Asc(Mid(source, position, 1))
                If code > 8192 Or
                                            code < 0 Then
                    result = False
                    Exit For
                End If
            Next
        Catch ex As Exception

        End Try
        Return result
    End Function


    ''' <summary>
    ''' Sets the window length and caps the text box at the same length so a typed line cannot be
    ''' longer than the window; single-byte text gets 60 characters, any other text 30.
    ''' </summary>
    Private Sub SetLineLength(ByVal singleByte As Boolean)

        If singleByte = False Then
            Me._lineLength = Me._shortLength
            Me.TextBoxInputText.MaxLength = Me._shortLength
        Else
            Me._lineLength = Me._longLength
            Me.TextBoxInputText.MaxLength = Me._longLength
        End If
    End Sub

    Private Function GetCurrentLine() As String
        Try
            ' Mid is 1-based, so the window starts right after the consumed characters: with
            ' _typedCount 30 and length 30 it returns characters 31 to 60. Near the end it returns
            ' a shorter or empty string.
            Return Mid(Me._targetText, Me._typedCount + 1, Me._lineLength)

        Catch ex As Exception
            Return ""
        End Try
    End Function


    ''' <summary>
    ''' Compares the typed text with the shown window through CountCorrect, advances _typedCount by
    ''' the count returned, refreshes the labels and window, and finishes the test once all of
    ''' _targetText is consumed.
    ''' </summary>
    Private Sub CheckInput()
        Dim correctCount As Integer = 0  '入力文字列の中での最終正解位置
        Try

            Me._isUpdating = True

            ' The comparison is against the label text, the window currently displayed, rather
            ' than against _targetText directly.
            correctCount =
                Me.CountCorrect(Me.LabelInputText.Text, Me.TextBoxInputText.Text)
            Me._typedCount += correctCount
            Me.LabelInputCnt.Text = "：" & (Me._typedCount - Me._skippedCount).ToString()

            Me.LabelMissCnt.Text = "：" & Me._missCount.ToString() & "（" & "スキップ：" & Me._skippedCount & "）"

            ' Typed text after the accepted prefix stays in the box for correction. Example:
            ' window "abcdef" and typed "abx" accept 2, leave "x" in the box and show the window
            ' from "c" onward.
            Me.TextBoxInputText.Text = Mid(Me.TextBoxInputText.Text, correctCount + 1)
            Me.LabelInputText.Text = Mid(Me._targetText, Me._typedCount + 1, Me._lineLength)
            If Me._typedCount >= Me._totalCount Then
                Me.FinishInput()
            End If

        Catch ex As Exception

        Finally
            Me._isUpdating = False
        End Try
    End Sub


    ''' <summary>
    ''' Counts how many leading typed characters to accept, updating the miss and skip counters on
    ''' the way. A wrong character ends the scan and is recorded; if a later check meets a wrong
    ''' character equal to the recorded one, the expected character is counted as skipped and
    ''' accepted, and the scan continues. Example: window "abc", typed "x": one miss, 0 accepted,
    ''' "x" stays; Enter again with "x": one skip, 1 accepted, the window moves to "bc".
    ''' </summary>
    Private Function CountCorrect(ByVal expectedText As String, ByVal typedText As String) As Integer
        Dim expectedChars(Me._longLength) As Char
        Dim typedChars(Me._longLength) As Char
        Dim correctCount As Integer = 0
        Try
            expectedChars = expectedText.ToCharArray
            typedChars = typedText.ToCharArray
            For i As Integer = 0 To typedText.Length - 1
                ' If the typed text is longer than the window, indexing past expectedChars raises
                ' an exception, which is caught and the count so far returned.
                If expectedChars(i).Equals(typedChars(i)) And New String(expectedChars) <> vbNullChar Then
                    '正解の場合
                    correctCount += 1
                Else
                    '誤字だった場合
                    If Me._lastWasMiss = False Then
                        '誤字が初か否かをチェック、初であれば前回が誤字でないと判断
                        Me._missedChar = typedChars(i)
                        Me._lastWasMiss = True
                        Me._missCount += 1
                        Exit For
                    ElseIf Me._missedChar.Equals(typedChars(i)) Then
                        '前回誤字と同じ文字だった場合はスキップ扱い
                        Me._missedChar = ChrW(0)
                        Me._lastWasMiss = False
                        Me._skippedCount += 1
                        correctCount += 1
                    Else
                        '今回も誤字
                        Me._missedChar = typedChars(i)
                        Me._lastWasMiss = True
                        Me._missCount += 1
                        Exit For
                    End If

                End If
            Next
            ' Enter on an empty box counts the expected character as skipped and accepted,
            ' whatever state the miss tracking was in.
            If typedText.Length = 0 Then
                Me._missedChar = ChrW(0)
                Me._lastWasMiss = False
                Me._skippedCount += 1
                correctCount += 1
            End If
        Catch ex As Exception

        End Try
        Return correctCount
    End Function


    ''' <summary>
    ''' Stops timing, copies the stopwatch time into _elapsedTime on a fixed calendar day, and sets
    ''' _isFinished when the whole text was consumed, all before ShowDialog because the result
    ''' dialog's Shown handler reads them. The stopwatch and display are reset only after the dialog
    ''' closes, since ResetDisplay clears the counters the report uses.
    ''' </summary>
    Private Sub FinishInput()
        Try
            Me._stopwatch.Stop()
            ' Elapsed.Hours is the hours part below a full day, so the parts passed here fit the
            ' Date constructor.
            Me._elapsedTime =
                        New Date(2024, 1, 1, Me._stopwatch.Elapsed.Hours, Me._stopwatch.Elapsed.Minutes,
                                 Me._stopwatch.Elapsed.Seconds,
                                 Me._stopwatch.Elapsed.Milliseconds)
            If Me._typedCount >= Me._totalCount Then
                Me._isFinished = True
            End If
            Me._resultForm.ShowDialog(Me)
            Me._stopwatch.Reset()

            Me.ResetDisplay()
        Catch ex As Exception

        End Try
    End Sub

    '数字,英字　→　半角
    ' 全角 → 半角
    Private Function ToNarrow(ByVal source As String) As String
        ' Matches runs of full-width digits, Latin letters and the listed punctuation and narrows
        ' each run through NarrowMatch; other characters, such as full-width spaces or kana, are
        ' left alone. Example: "ＡＢＣ１２３" becomes "ABC123".
        Dim pattern As New Regex("[０-９Ａ-Ｚａ-ｚ；：’，．－＋＊／]+")
        Return pattern.Replace(source, New MatchEvaluator(AddressOf NarrowMatch))
    End Function

    Private Function NarrowMatch(ByVal m As Match) As String
        ' StrConv with VbStrConv.Narrow converts the matched full-width characters to their
        ' half-width forms.
        Return StrConv(m.Value, VbStrConv.Narrow, 0)
    End Function

    'ファイルハッシュ値
    Private Function ComputeFileHash(ByVal filePath As String) As String
        ' Returns the MD5 of the raw file bytes as 32 lowercase hex characters. If the file
        ' can no longer be opened, it returns an empty string so the result is still shown.
        Dim sb As New StringBuilder()
        Try
            ' FileShare.Read lets other readers keep the file open while it is hashed.
            Using fs As New FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.Read)
                Using md5 As New MD5CryptoServiceProvider()
                    Dim hash As Byte() = md5.ComputeHash(fs)
                    For Each b As Byte In hash
                        sb.Append(b.ToString("x2"))
                    Next
                End Using
            End Using
        Catch ex As Exception

        End Try
        Return sb.ToString()
    End Function

    '文字コード判定
    Public Function DetectEncoding(ByRef bytes As Byte()) As String
        ' Tests the candidates in a fixed order, JIS, UNICODE, UTF8, UTF7, SJIS, EUC, and stops at
        ' the first score at or above MatchScore; only ScoreJis, ScoreUnicode and ScoreUtf8 return
        ' that value, on finding an escape pair or byte order mark. Each score is also written to
        ' Trace output.
        Dim result As String = "UTF8"
        Dim sjis As Long
        Dim jis As Long
        Dim euc As Long
        Dim uni As Long
        Dim utf7 As Long
        Dim utf8 As Long

        jis = ScoreJis(bytes, True)
        Trace.WriteLine("JIS :" & jis)
        If jis >= MatchScore Then
            result = "JIS"
        Else
            uni = ScoreUnicode(bytes, True)
            Trace.WriteLine("UNI :" & uni)
            If uni >= MatchScore Then
                result = "UNICODE"
            Else
                utf8 = ScoreUtf8(bytes, True)
                Trace.WriteLine("UTF8:" & utf8)
                If utf8 >= MatchScore Then
                    result = "UTF8"
                Else
                    utf7 = ScoreUtf7(bytes, True)
                    Trace.WriteLine("UTF7:" & utf7)
                    If utf7 >= MatchScore Then
                        result = "UTF7"
                    Else
                        sjis = ScoreSjis(bytes, True)
                        Trace.WriteLine("SJIS:" & sjis)
                        If sjis >= MatchScore Then
                            result = "SJIS"
                        Else
                            euc = ScoreEuc(bytes, True)
                            Trace.WriteLine("EUC :" & euc)
                            If euc >= MatchScore Then
                                result = "EUC"
                            Else
                                Trace.WriteLine("--------")
                                ' With no decisive score, a file where every ratio is equal
                                ' and the UTF-16 score is 0 is taken as UTF8. Example: pure
                                ' ASCII scores 50 in each ratio test, and its high bytes of 32
                                ' to 126 drive the UTF-16 score to 0, so it is read as UTF8.
                                ' Otherwise the highest score wins, and UTF8 wins a tie with SJIS
                                ' or JIS, so ASCII with a "+", lower only as UTF-7, is UTF8 too.
                                If uni = 0 And sjis = jis And sjis = utf7 And sjis = utf8 And sjis = euc Then
                                    result = "UTF8"
                                ElseIf sjis >= uni And sjis >= jis And sjis >= utf7 And sjis > utf8 And sjis >= euc Then
                                    result = "SJIS"
                                ElseIf jis >= sjis And jis >= uni And jis >= utf7 And jis > utf8 And jis >= euc Then
                                    result = "JIS"
                                ElseIf utf7 >= sjis And utf7 >= uni And utf7 >= jis And utf7 >= utf8 And utf7 >= euc Then
                                    result = "UTF7"
                                ElseIf utf8 >= sjis And utf8 >= uni And utf8 >= jis And utf8 >= utf7 And utf8 >= euc Then
                                    result = "UTF8"
                                ElseIf euc >= sjis And euc >= uni And euc >= jis And euc >= utf7 And euc >= utf8 Then
                                    result = "EUC"
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
        Return result
    End Function

    ''' <summary>
    ''' Scores the first 1000 bytes as SJIS: a lead byte of 129-159 or 224-239 followed by a byte of
    ''' 64-126 or 128-252 adds 4 and consumes both; single bytes of 161-223, ASCII and control bytes
    ''' add 1; a lead byte without a valid follower adds nothing. All-ASCII text scores 50 and text
    ''' made only of valid pairs scores 100.
    ''' </summary>
    Private Function ScoreSjis(ByRef bytes As Byte(), Optional ByVal quickMatch As Boolean = False) As Integer
        Dim result As Integer
        Dim i As Long
        Dim score As Long
        Dim last As Long = 999
        If last > UBound(bytes, 1) Then
            last = UBound(bytes, 1)
        End If
        For i = 0 To last
            ' And binds tighter than Or in Visual Basic, so each pair of bounds is tested together
            ' as written.
            If bytes(i) >= 129 And bytes(i) <= 159 Or bytes(i) >= 224 And bytes(i) <= 239 Then
                If i <= UBound(bytes, 1) - 1 AndAlso (bytes(i + 1) >= 64 And bytes(i + 1) <= 126 Or bytes(i + 1) >= 128 And bytes(i + 1) <= 252) Then
                    score += 4
                    ' Advancing i inside the For loop, plus the loop's own step, skips the trail
                    ' byte just consumed.
                    i += 1
                End If
            ElseIf bytes(i) >= 161 And bytes(i) <= 223 Then
                score += 1
            ElseIf bytes(i) >= 32 And bytes(i) <= 126 Then
                score += 1
            ElseIf bytes(i) >= 0 And bytes(i) <= 31 Or bytes(i) = 127 Then
                score += 1
            End If
        Next
        ' The score is scaled as score*100 over twice the bytes examined. With an empty array last
        ' is -1 and the divisor is 0, so CInt of the resulting NaN raises an exception, which
        ' ReadInputText reports as a read failure.
        result = CInt(score * 100 / ((last + 1) * 2))
        Return result
    End Function

    ''' <summary>
    ''' Scores the first 1000 bytes as JIS by tracking the escape state: in the plain and
    ''' single-byte states ASCII and control bytes add 1, in the katakana state bytes of 33-95 add
    ''' 1, and in the two-byte states a byte of 33-126 whose preceding byte is also 33-126 adds 4
    ''' and skips one more byte. An ESC without a recognized pair adds nothing.
    ''' </summary>
    Private Function ScoreJis(ByRef bytes As Byte(), Optional ByVal quickMatch As Boolean = False) As Integer
        Dim score As Long
        Dim mode As EscapeKind
        Dim result As Integer
        Dim i As Long
        Dim last As Long = 999
        If last > UBound(bytes, 1) Then
            last = UBound(bytes, 1)
        End If
        For i = 0 To last
            If bytes(i) = 27 Then
                If i <= UBound(bytes, 1) - 2 Then
                    ' Because quickMatch is always True here, an ESC followed by one of the
                    ' escape pairs "(B", "(J", "(I", "$@", "$B" or "$D" returns MatchScore at once.
                    If bytes(i + 1) = 40 And bytes(i + 2) = 66 Then
                        mode = EscapeKind.AsciiMode
                        score += 6
                        i += 2
                        If quickMatch Then
                            Return MatchScore
                        End If
                    End If
                    If bytes(i + 1) = 40 And bytes(i + 2) = 74 Then
                        mode = EscapeKind.RomanMode
                        score += 6
                        i += 2
                        If quickMatch Then
                            Return MatchScore
                        End If
                    End If
                    If bytes(i + 1) = 40 And bytes(i + 2) = 73 Then
                        mode = EscapeKind.KatakanaMode
                        score += 6
                        i += 2
                        If quickMatch Then
                            Return MatchScore
                        End If
                    End If
                    If bytes(i + 1) = 36 And bytes(i + 2) = 64 Then
                        mode = EscapeKind.Jis78Mode
                        score += 6
                        i += 2
                        If quickMatch Then
                            Return MatchScore
                        End If
                    End If
                    If bytes(i + 1) = 36 And bytes(i + 2) = 66 Then
                        mode = EscapeKind.Jis83Mode
                        score += 6
                        i += 2
                        If quickMatch Then
                            Return MatchScore
                        End If
                    End If
                    If bytes(i + 1) = 36 And bytes(i + 2) = 68 Then
                        mode = EscapeKind.Jis90Mode
                        score += 6
                        i += 2
                        If quickMatch Then
                            Return MatchScore
                        End If
                    End If
                End If
            Else
                Select Case mode
                    Case EscapeKind.Plain, EscapeKind.AsciiMode, EscapeKind.RomanMode
                        If bytes(i) >= 0 And bytes(i) <= 31 Or bytes(i) = 127 Then
                            score += 1
                        End If
                        If bytes(i) >= 32 And bytes(i) <= 126 Then
                            score += 1
                        End If
                    Case EscapeKind.KatakanaMode
                        If bytes(i) >= 33 And bytes(i) <= 95 Then
                            score += 1
                        End If
                    Case EscapeKind.Jis78Mode, EscapeKind.Jis83Mode, EscapeKind.Jis90Mode
                        If i <= UBound(bytes, 1) - 1 AndAlso (bytes(i) >= 33 And bytes(i) <= 126 And bytes(i - 1) >= 33 And bytes(i - 1) <= 126) Then
                            score += 4
                            i += 1
                        End If
                End Select
            End If
        Next
        result = CInt(score * 100 / ((last + 1) * 2))
        Return result
    End Function

    ''' <summary>
    ''' Scores the first 1000 bytes as EUC: 142 followed by 161-223 adds 4, 143 followed by two
    ''' bytes of 161-254 adds 6, and a pair of bytes of 161-254 adds 4, each consuming its bytes;
    ''' ASCII and control bytes add 1. Lone high bytes without valid followers add nothing, and a
    ''' file of valid pairs scores 100.
    ''' </summary>
    Private Function ScoreEuc(ByRef bytes As Byte(), Optional ByVal quickMatch As Boolean = False) As Integer
        Dim result As Integer
        Dim i As Long
        Dim score As Long
        Dim last As Long = 999
        If last > UBound(bytes, 1) Then
            last = UBound(bytes, 1)
        End If
        For i = 0 To last
            If bytes(i) = 142 Then
                If i <= UBound(bytes, 1) - 1 AndAlso (bytes(i + 1) >= 161 And bytes(i + 1) <= 223) Then
                    score += 4
                    i += 1
                End If
            ElseIf bytes(i) = 143 Then
                If i <= UBound(bytes, 1) - 2 AndAlso (bytes(i + 1) >= 161 And bytes(i + 1) <= 254 And bytes(i + 2) >= 161 And bytes(i + 2) <= 254) Then
                    score += 6
                    i += 2
                End If
            ElseIf bytes(i) >= 161 And bytes(i) <= 254 Then
                If i <= UBound(bytes, 1) - 1 AndAlso (bytes(i + 1) >= 161 And bytes(i + 1) <= 254) Then
                    score += 4
                    i += 1
                End If
            ElseIf bytes(i) >= 32 And bytes(i) <= 126 Then
                score += 1
            ElseIf bytes(i) >= 0 And bytes(i) <= 31 Or bytes(i) = 127 Then
                score += 1
            End If
        Next
        result = CInt(score * 100 / ((last + 1) * 2))
        Return result
    End Function

    ''' <summary>
    ''' Returns MatchScore at a 255, 254 pair found at an even offset in the first 1000 bytes, which
    ''' at the start of a file is the UTF-16 little-endian byte order mark. Otherwise it steps two
    ''' bytes at a time and judges only the second byte of each pair: values in the accepted ranges
    ''' add 4, while 52-77, 160-215 or 224-247 set the score to 0 and stop.
    ''' </summary>
    Private Function ScoreUnicode(ByRef bytes As Byte(), Optional ByVal quickMatch As Boolean = False) As Integer
        Dim score As Long
        Dim result As Integer
        Dim i As Long
        Dim last As Long = 999
        If last > UBound(bytes, 1) Then
            last = UBound(bytes, 1)
        End If
        For i = 0 To last
            If quickMatch AndAlso bytes(i) = 255 AndAlso i <= UBound(bytes, 1) - 1 AndAlso bytes(i + 1) = 254 Then
                Return MatchScore
            End If
            ' A final odd byte of an odd-length sample is not judged but still counts in the
            ' divisor.
            If i <= UBound(bytes, 1) - 1 Then
                If bytes(i + 1) = 0 Then
                    score += 4
                ElseIf bytes(i + 1) >= 1 And bytes(i + 1) <= 51 Then
                    score += 4
                ElseIf bytes(i + 1) >= 52 And bytes(i + 1) <= 77 Then
                    score = 0
                    Exit For
                ElseIf bytes(i + 1) >= 78 And bytes(i + 1) <= 159 Then
                    score += 4
                ElseIf bytes(i + 1) >= 160 And bytes(i + 1) <= 171 Then
                    score = 0
                    Exit For
                ElseIf bytes(i + 1) >= 172 And bytes(i + 1) <= 215 Then
                    score = 0
                    Exit For
                ElseIf bytes(i + 1) >= 216 And bytes(i + 1) <= 223 Then
                    score += 4
                ElseIf bytes(i + 1) >= 224 And bytes(i + 1) <= 247 Then
                    score = 0
                    Exit For
                ElseIf bytes(i + 1) >= 248 And bytes(i + 1) <= 255 Then
                    score += 4
                End If
                i += 1
            End If
        Next
        result = CInt(score * 100 / ((last + 1) * 2))
        Return result
    End Function

    ''' <summary>
    ''' Scores the first 1000 bytes as UTF7: "+" opens a base64 run and "-" closes it, and base64
    ''' characters inside a run add nothing by themselves. The closing "-" scores by the run's
    ''' shape: outside a run it adds 1, "+-" adds 4, and a run of at least three base64 characters
    ''' whose last character leaves no set unused bits adds twice its updated count. A run broken by
    ''' any other byte is dropped unscored.
    ''' </summary>
    Private Function ScoreUtf7(ByRef bytes As Byte(), Optional ByVal quickMatch As Boolean = False) As Integer
        Dim result As Integer
        Dim i As Long
        Dim score As Long
        Dim count As Long
        Dim base64Chars As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789+/"
        Dim inBase64 As Boolean
        Dim last As Long = 999
        If last > UBound(bytes, 1) Then
            last = UBound(bytes, 1)
        End If
        count = 0
        Dim bytePos As Long
        Dim bitRest As Long
        Dim bitMask As Long
        For i = 0 To last
            If bytes(i) = 43 And Not inBase64 Then
                count = 1
                inBase64 = True
            ElseIf bytes(i) = 45 Then
                If count <= 0 Then
                    count += 1
                    score += count * 1
                ElseIf count = 1 Then
                    count += 1
                    score += count * 2
                ElseIf count >= 4 And bitRest < 6 And ((InStr(base64Chars, Chr(bytes(i - 1)), CompareMethod.Binary) - 1) And bitMask) = 0 Then
                    count += 1
                    score += count * 2
                End If
                count = 0
                inBase64 = False
            ElseIf inBase64 Then
                If InStr(base64Chars, Chr(bytes(i)), CompareMethod.Binary) > 0 Then
                    bytePos = Int(count * 6 / 8)
                    bitRest = count * 6 - bytePos * 8
                    bitMask = 2 ^ bitRest - 1
                    count += 1
                Else
                    count = 0
                    inBase64 = False
                End If
            ElseIf bytes(i) >= 32 And bytes(i) <= 126 Then
                score += 1
            ElseIf bytes(i) >= 0 And bytes(i) <= 31 Or bytes(i) = 127 Then
                score += 1
            End If
        Next
        result = CInt(score * 100 / ((last + 1) * 2))
        Return result
    End Function

    ''' <summary>
    ''' Returns MatchScore at a 239, 187, 191 sequence, the UTF-8 byte order mark, in the first 1000
    ''' bytes. Otherwise a lead byte followed by the right number of 128-191 continuation bytes adds
    ''' 2 per byte of the sequence and consumes it; ASCII and control bytes add 1, while stray
    ''' continuation bytes and leads without enough followers add nothing, so all-multibyte text
    ''' scores 100 and pure ASCII 50.
    ''' </summary>
    Private Function ScoreUtf8(ByRef bytes As Byte(), Optional ByVal quickMatch As Boolean = False) As Integer
        Dim score As Long
        Dim result As Integer
        Dim i As Long
        Dim last As Long = 999
        If last > UBound(bytes, 1) Then
            last = UBound(bytes, 1)
        End If
        For i = 0 To last
            If quickMatch AndAlso bytes(i) = 239 AndAlso i <= UBound(bytes, 1) - 2 AndAlso (bytes(i + 1) = 187 And bytes(i + 2) = 191) Then
                Return MatchScore
            End If
            ' Lead bytes are classed by their top bits, widest form first. Example: 230 And 252 is
            ' 228, 230 And 248 and 230 And 240 are both 224, and only 230 And 224 matches its
            ' mask, so 230 starts a three-byte sequence needing two continuation bytes.
            If (bytes(i) And 252) = 252 Then
                If i <= UBound(bytes, 1) - 5 AndAlso (bytes(i + 1) >= 128 And bytes(i + 1) <= 191 And bytes(i + 2) >= 128 And bytes(i + 2) <= 191 And bytes(i + 3) >= 128 And bytes(i + 3) <= 191 And bytes(i + 4) >= 128 And bytes(i + 4) <= 191 And bytes(i + 5) >= 128 And bytes(i + 5) <= 191) Then
                    score += 12
                    i += 5
                End If
            ElseIf (bytes(i) And 248) = 248 Then
                If i <= UBound(bytes, 1) - 4 AndAlso (bytes(i + 1) >= 128 And bytes(i + 1) <= 191 And bytes(i + 2) >= 128 And bytes(i + 2) <= 191 And bytes(i + 3) >= 128 And bytes(i + 3) <= 191 And bytes(i + 4) >= 128 And bytes(i + 4) <= 191) Then
                    score += 10
                    i += 4
                End If
            ElseIf (bytes(i) And 240) = 240 Then
                If i <= UBound(bytes, 1) - 3 AndAlso (bytes(i + 1) >= 128 And bytes(i + 1) <= 191 And bytes(i + 2) >= 128 And bytes(i + 2) <= 191 And bytes(i + 3) >= 128 And bytes(i + 3) <= 191) Then
                    score += 8
                    i += 3
                End If
            ElseIf (bytes(i) And 224) = 224 Then
                If i <= UBound(bytes, 1) - 2 AndAlso (bytes(i + 1) >= 128 And bytes(i + 1) <= 191 And bytes(i + 2) >= 128 And bytes(i + 2) <= 191) Then
                    score += 6
                    i += 2
                End If
            ElseIf (bytes(i) And 192) = 192 Then
                If i <= UBound(bytes, 1) - 1 AndAlso (bytes(i + 1) >= 128 And bytes(i + 1) <= 191) Then
                    score += 4
                    i += 1
                End If
            ElseIf bytes(i) >= 32 And bytes(i) <= 126 Then
                score += 1
            ElseIf bytes(i) >= 0 And bytes(i) <= 31 Or bytes(i) = 127 Then
                score += 1
            End If
        Next
        result = CInt(score * 100 / ((last + 1) * 2))
        Return result
    End Function

    '表示項目・入力状態の初期化
    Private Sub ResetDisplay()
        ' Returns the form to its idle state for another run: labels and counters are zeroed, the
        ' settings controls and name box are re-enabled, the display timer stops and the cancel
        ' button is hidden. _totalCount, _targetText and the loaded file are kept, so the same
        ' text can be typed again at once.
        Try
            If Me._settings.UseStopwatch = False Then
                Me.LabelTime.Text = TextTimerMode
            Else
                Me.LabelTime.Text = TextStopwatchMode
            End If
            Me.LabelInputCnt.Text = "：0"
            Me.LabelMissCnt.Text = "：0（スキップ：0）"
            Me.ButtonTimerSet.Visible = True
            ' A sample sentence stands in the window until Enter starts a test and KeyDown
            ' replaces it with real text.
            Me.LabelInputText.Text = "これはテスト文です。入力判定はしません。"
            Me.TextBoxInputText.Text = ""
            Me.CheckBoxAlphaLow.Enabled = True
            Me.CheckBoxHankaku.Enabled = True
            Me.TimerInputLocal.Enabled = False
            Me.TextBoxName.Enabled = True
            Me._typedCount = 0
            Me._missCount = 0
            Me._skippedCount = 0
            Me._isRunning = False
            Me._isUpdating = False
            Me._isFinished = False
            Me._lastWasMiss = False
            Me._missedChar = ChrW(0)
            Me.ButtonCancel.Visible = False
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Writes the exact forms ParseBool accepts, so each setting reads back as it was saved.
    ''' </summary>
    Private Function BoolToText(ByVal value As Boolean) As String
        Dim result As String = ""
        Try
            If value Then
                result = "TRUE"
            Else
                result = "FALSE"
            End If
        Catch ex As Exception

        End Try
        Return result
    End Function

    ''' <summary>
    ''' Case-sensitive: only "TRUE" gives True; "True", "1" or an empty string give False.
    ''' </summary>
    Private Function ParseBool(ByVal value As String) As Boolean
        Dim result As Boolean = False
        Try
            If value = "TRUE" Then
                result = True
            Else
                result = False
            End If
        Catch ex As Exception

        End Try
        Return result
    End Function

    '入力テキストファイルの読込と表示
    Private Sub LoadInputFile(ByVal filePath As String)
        ' Sets the path and ready label first, then reads the file, derives _targetText from the
        ' check boxes, picks the window size and focuses the text box. If the file gave no
        ' characters, the path and load prompt are restored, so KeyDown will not start a test.
        Try
            Me._settings.InputPath = filePath
            Me.ButtonInputFile.Text =
                "準備完了" & Environment.NewLine &
                "（" & Me.ShortenFileName(Path.GetFileName(Me._settings.InputPath)) & "）"
            Me.ButtonInputFile.BackColor = Color.FromKnownColor(KnownColor.Control)
            Me._totalCount = Me.ReadInputText(Me._settings.InputPath)
            Me.LabelAllTextCnt.Text = "：" & Me._totalCount
            Me.TextBoxInputText.Text = ""
            If Me.CheckBoxAlphaLow.Checked = True Then
                If Me.CheckBoxHankaku.Checked = True Then
                    Me._lowerText = Me.ToNarrow(Me._sourceText.ToLower)
                    Me._targetText = Me._lowerText
                Else
                    Me._lowerText = Me._sourceText.ToLower
                    Me._targetText = Me._lowerText
                End If
            ElseIf Me.CheckBoxHankaku.Checked = True Then
                Me._narrowText = Me.ToNarrow(Me._sourceText)
                Me._targetText = Me._narrowText
            Else
                Me._targetText = Me._sourceText
            End If
            Me.SetLineLength(Me.IsSingleByteText(Me._targetText))
            Me.TextBoxInputText.Focus()
            If Me._totalCount <= 0 Then
                Me._settings.InputPath = ""
                Me.ButtonInputFile.Text = "入力テキスト読込"
                Me.ButtonInputFile.BackColor = Color.FromKnownColor(KnownColor.ActiveCaption)
            End If
        Catch ex As Exception

        End Try
    End Sub

    'ボタン表示用にファイル名を短縮
    Private Function ShortenFileName(ByVal fileName As String) As String
        ' Keeps the first seven characters and appends "~" when more follow: "sample_text.txt"
        ' becomes "sample_~", while "a.txt" stays whole; an empty or null name gives an empty
        ' string.
        Dim result As String = ""
        Try
            If Not String.IsNullOrEmpty(fileName) Then
                result = fileName.Substring(0, Math.Min(7, fileName.Length))
                If fileName.Length > 7 Then
                    result += "~"
                End If
            End If
        Catch ex As Exception

        End Try
        Return result
    End Function

#End Region

End Class
