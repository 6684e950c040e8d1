' Shows a result text and saves it, depending on the save dialog's filter, either as a one-page
' PDF built through PDFium or as a UTF-8 text file. The PDF path puts each string of _pageTexts on
' an A4 page as a text object. SaveAsPDF then opens the target file and has PDFium stream the
' bytes through WriteBlock. SaveAsPDF and WriteBlock share the file handle in _writeInfo and the
' failure flag _writeFailed, which SaveAsPDF must set before FPDF_SaveAsCopy calls back. The text
' path writes the text box contents, not _pageTexts, so the two formats can differ in content.
Imports System.IO
Imports System.Text
Imports App.Pdfium.PdfiumNative
Imports App.Pdfium.IniFile

Partial Public Class ResultForm
    Public Sub New()
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    Private Sub ButtonResult_Click(sender As Object, e As EventArgs) Handles ButtonResult.Click
        Me.Close()

    End Sub

    Private Sub TextBoxResult_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBoxResult.KeyDown
        ' Ctrl+A selects the whole result; suppressing the key press keeps the keystroke from
        ' being handled any further by the text box.
        If (e.KeyCode = Keys.A) And (e.Control = True) Then
            TextBoxResult.SelectAll()
            e.SuppressKeyPress = True

        End If
    End Sub

    Private Sub ButtonResultSave_Click(sender As Object, e As EventArgs) Handles ButtonResultSave.Click
        Dim pdfDocument As IntPtr
        Dim saveDialog As New SaveFileDialog
        Dim pdfPage As IntPtr
        Dim textObjects(14) As IntPtr
        Dim posY As Integer = 0

        Try
            With saveDialog
                '変数 SaveFileDialog に値を設定
                .AddExtension = True                          '拡張子の自動付加を指定
                .CheckFileExists = False                      '存在するファイルの指定を要求しない
                .CheckPathExists = True                       '存在するディレクトリのパスの指定を要求する
                .CreatePrompt = False                         '存在しないファイルの作成を問い合わせるメッセージを非表示にする
                .Filter = "PDFファイル|*.pdf|TXTファイル|*.txt"           '種類を設定
                .FilterIndex = 1                              'ファイルフィルタの番号を設定
                .OverwritePrompt = True                       '上書き時メッセージ表示を有効にする
                .RestoreDirectory = False                     '復元フラグを設定
                .ShowHelp = False                             '自動ヘルプボタンを非表示にする
                .Title = "結果ファイルの保存"                 'タイトル文字列を設定
                .InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal) '初期ディレクトリを設定

                ' FilterIndex is 1-based, so 1 is the PDF filter and every other index falls to
                ' the text branch.
                If .ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then ' 保存時チェック開始
                    'フィルタから保存形式を判断
                    Select Case .FilterIndex
                        '--------------------------------------------------------------------------------
                        ' PDF形式
                        '--------------------------------------------------------------------------------
                        Case 1

                            ' pdfium.dllの存在チェック
                            If File.Exists(Application.StartupPath & Path.DirectorySeparatorChar & "x64" & Path.DirectorySeparatorChar & "pdfium.dll") = False Then
                                ' This is raised outside the inner Try, so the outer
                                ' FileNotFoundException handler reports it and PDFium is never
                                ' initialised.
                                Throw New FileNotFoundException("pdfium.dll が所定の位置に存在しません。")
                            End If

                            ' Every exception in the PDF steps is caught here, so the outer
                            ' handlers only see the DLL check, dialog and text-file errors.
                            Try
                                FPDF_InitLibrary() ' PDFを使用するために初期化する
                                pdfDocument = FPDF_CreateNewDocument() ' 新しいドキュメントを作成する
                                If pdfDocument = IntPtr.Zero Then
                                    FPDF_DestroyLibrary()
                                    Throw New ApplicationException("PDFの生成に失敗しました。")
                                End If

                                ' 新しい塗りつぶされていないページを A4 サイズで作成する
                                pdfPage = FPDFPage_New(pdfDocument, 0, CInt(210 / 25.4 * 300.0R), CInt(297 / 25.4 * 300.0R))

                                ' フォント情報の作成
                                ReDim textObjects(_pageTexts.Length - 1)
                                ' Only index 0 is the heading: font 16, starting at y 3200 and
                                ' followed by an 80-unit gap. Every later string uses font 12 with
                                ' a 60-unit step, so indexes 1, 2 and 3 sit at y 3120, 3060 and
                                ' 3000. All strings go on the one page, and an empty array simply
                                ' leaves it blank.
                                For ix1 = 0 To _pageTexts.Length - 1
                                    If ix1 = 0 Then
                                        posY = 3200
                                        textObjects(0) = FPDFPageObj_NewTextObj(pdfDocument, "Arial", 16)
                                        FPDFText_SetText(textObjects(0), Me._pageTexts(0))
                                        ' The matrix scales the text by 3 on both axes, so the
                                        ' 16-point heading is drawn 48 units tall on the 300-dpi
                                        ' page, whose width is 210 / 25.4 * 300 = 2480 and height
                                        ' 3508. X stays at 260 for every line.
                                        FPDFPageObj_Transform(textObjects(0), 3.0R, 0.0R, 0.0R, 3.0R, 260.0R, posY)
                                        posY = posY - 80

                                    Else
                                        textObjects(ix1) = FPDFPageObj_NewTextObj(pdfDocument, "Arial", 12)
                                        FPDFText_SetText(textObjects(ix1), Me._pageTexts(ix1))
                                        FPDFPageObj_Transform(textObjects(ix1), 3.0R, 0.0R, 0.0R, 3.0R, 260.0R, posY)
                                        posY = posY - 60

                                    End If
                                    ' Each text object is handed to the page once it is set up,
                                    ' and GenerateContent afterwards turns all inserted objects
                                    ' into page content.
                                    FPDFPage_InsertObject(pdfPage, textObjects(ix1))
                                Next

                                ' シーン全体を描画
                                If FPDFPage_GenerateContent(pdfPage) = False Then
                                    Throw New ApplicationException("PDFの生成に失敗しました。")

                                End If
                                ' NoIncremental asks PDFium to write the full document. A False
                                ' result covers both a PDFium failure and a failed file write.
                                If SaveAsPDF(pdfDocument, .FileName, SaveFlags.NoIncremental) = False Then
                                    Throw New ApplicationException("PDFの生成に失敗しました。")
                                End If

                            Catch ae As ApplicationException
                                MessageBox.Show(Me, ae.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                            Catch oe As Exception
                                MessageBox.Show(Me, oe.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                            Finally
                                ' The page and the document are closed and the library released on
                                ' every path, including after a successful save.
                                FPDF_ClosePage(pdfPage)
                                FPDF_CloseDocument(pdfDocument)
                                FPDF_DestroyLibrary()
                            End Try

                        '--------------------------------------------------------------------------------
                        ' TXT形式
                        '--------------------------------------------------------------------------------
                        Case Else
                            ' Passing False overwrites an existing file. Encoding.UTF8 also writes
                            ' the UTF-8 byte order mark at the start.
                            Using sw As New StreamWriter(.FileName, False, Encoding.UTF8)
                                ' テキストファイルに書き出す
                                sw.Write(TextBoxResult.Text)

                            End Using

                    End Select

                End If
            End With

        Catch cne As NullReferenceException
            MessageBox.Show(Me, cne.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Hand)
        Catch fe As FileNotFoundException
            MessageBox.Show(Me, fe.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Hand)
        Catch ae As ApplicationException
            MessageBox.Show(Me, ae.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Hand)
        Catch ex As Exception
            MessageBox.Show(Me, ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Hand)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when PDFium reports success and no block write failed. Any exception
    ''' leaves the result False, and the caller turns that into an error message.
    ''' </summary>
    Private Function SaveAsPDF(document As IntPtr, fileName As String, flags As SaveFlags) As Boolean
        Dim result As Boolean = False

        Try
            _writeInfo = New FileWriteInfo
            _writeFailed = False
            _writeInfo.Version = 1
            ' The delegate lives in a form field, so it stays reachable while PDFium holds the raw
            ' function pointer during the save.
            _writeInfo.WriteBlock = System.Runtime.InteropServices.Marshal.GetFunctionPointerForDelegate(_writeBlockCallback)
            ' The handle is stored as the context that WriteBlock writes to. If the open fails,
            ' each WriteFile call fails, which sets _writeFailed and makes the save return False.
            _writeInfo.Context = CreateFileW(fileName, &HC0000000UI, 3UI, IntPtr.Zero, 2UI, 128UI, IntPtr.Zero)

            ' PDFium writes its last buffered block as the save ends and drops that block's
            ' result, so a failed write is also remembered by WriteBlock.
            result = FPDF_SaveAsCopy(document, _writeInfo, flags) And Not _writeFailed

        Catch ex As Exception
        Finally
            ' Zero and -1 both mean no usable handle, so only a handle that really opened is
            ' closed. Closing it here flushes the file whether the save succeeded or not.
            If Not _writeInfo.Context = IntPtr.Zero AndAlso _
                    Not _writeInfo.Context = CType(-1, IntPtr) Then
                CloseHandle(_writeInfo.Context)

            End If

        End Try

        Return result

    End Function

    ''' <summary>
    ''' PDFium calls this for each block of the saved file. It returns the block size after writing,
    ''' or 0 when the block is empty or the write fails, which makes the save fail.
    ''' </summary>
    Friend Function WriteBlock(self As IntPtr, data As IntPtr, size As UInt32) As Integer
        Dim written As UInt32
        Dim result As Integer = 0
        Dim buffer() As Byte

        If size > 0 Then
            ' The native block is copied into a managed array of exactly size bytes because
            ' WriteFile here takes a Byte array. A 5-byte block gives indexes 0 to 4.
            ReDim buffer(CInt(size) - 1)
        Else
            Return 0
        End If

        Try
            System.Runtime.InteropServices.Marshal.Copy(data, buffer, 0, CInt(size))
            ' Success is reported as the full requested size. The count in written is not compared
            ' with it.
            If WriteFile(_writeInfo.Context, buffer, CUInt(buffer.Length), written, IntPtr.Zero) Then
                result = CInt(size)
            Else
                _writeFailed = True
            End If

        Catch ex As Exception

        End Try

        Return result

    End Function

    ''' <summary>
    ''' Builds a new string character by character from each UTF-16 code unit, so "abc" comes back
    ''' as "abc". A Nothing source raises inside the Try and yields an empty string.
    ''' </summary>
    Private Function CopyAsUnicode(source As String) As String
        Dim result As String = ""

        Try
            For ix1 = 0 To source.Length - 1
                result = result & ChrW(AscW(source(ix1)))
            Next

        Catch ex As Exception

        End Try

        Return result
    End Function

    Private ReadOnly _writeBlockCallback As New WriteBlockCallback(AddressOf WriteBlock)

    Private _writeInfo As FileWriteInfo
    Private _writeFailed As Boolean

    ''' <summary>
    ''' Filled from outside the form before saving; element 0 is drawn as the heading and the rest
    ''' as body lines.
    ''' </summary>
    Friend _pageTexts() As String
    Private _buffer As Byte()

End Class
