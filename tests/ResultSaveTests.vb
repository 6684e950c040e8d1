''' <summary>
''' Checks what the result window saves. RunAndSave loads a six-character text, runs it to its end
''' through the main window, and answers the result window, its save dialog and the result window
''' again, then returns the path written. PDF output is checked by its header and by the text that
''' the pdftotext tool extracts, and text output by its byte order mark and Japanese lines. Failing
''' saves are forced in two ways: by pointing the save path at /dev/full through a symbolic link, or
''' by giving a ResultForm no page texts. Each failing save must raise a message box captioned with
''' the product name.
''' </summary>
Public Class ResultSaveTests

    ''' <summary>
    ''' Runs a six-character text to its end after the given wait, and saves the result window
    ''' through its save dialog with the given filter (1 PDF, 2 TXT). Returns the saved file.
    ''' </summary>
    Private Shared Function RunAndSave(fileName As String, filterIndex As Integer, waitMilliseconds As Integer) As String
        ' TestFile removes any file left from an earlier run, so the assertions only see what this
        ' save wrote.
        Dim savePath = FormDriver.TestFile(fileName)
        Dim form = FormDriver.OpenTypingForm()
        Try
            FormDriver.CallPrivate(form, "LoadInputFile", FormDriver.WriteText("save.txt", "abcdef"))
            ' An empty Enter starts the run and shows the first line, and the sleep that follows
            ' sets the measured time.
            FormDriver.Enter(form)
            Threading.Thread.Sleep(waitMilliseconds)
            ' The result window is answered twice: first to press its save button, then again when
            ' it is back on top after the save dialog closes.
            Using New FormDriver(
                Sub(dialog) DirectCast(dialog, ResultForm).ButtonResultSave.PerformClick(),
                Sub(dialog) FormDriver.ChooseFile(dialog, savePath, filterIndex),
                Sub(dialog) DirectCast(dialog, ResultForm).ButtonResult.PerformClick())
                ' Typing all six characters ends the text and opens the result window modally, so
                ' this call returns only after the queued answers have closed it.
                FormDriver.Enter(form, "abcdef")
            End Using
        Finally
            form.Close()
        End Try
        Return savePath
    End Function

    Private Shared Function PdfText(pdfPath As String) As String
        Assert.Equal("%PDF", Encoding.ASCII.GetString(File.ReadAllBytes(pdfPath), 0, 4))
        Dim info As New ProcessStartInfo("pdftotext", """" & pdfPath & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using process = Diagnostics.Process.Start(info)
            ' Standard output is read to the end before waiting, so the child process cannot block
            ' on a full pipe.
            Dim text = process.StandardOutput.ReadToEnd()
            process.WaitForExit()
            Return text
        End Using
    End Function

    <Fact>
    Public Sub PdfHoldsTheEnglishSummaryWithTimeAndRates()
        ' The 3200 ms wait makes the time read 00:03 plus some milliseconds; the rates vary with
        ' timing, so only their labels are checked.
        Dim text = PdfText(RunAndSave("result.pdf", 1, 3200))
        For Each line In {"<Display of Results>", "Name/ID : " & Environment.MachineName & ":" & Environment.UserName, "Input File : save.txt",
                          "Number of Characters Typed : 6", "Time Mode : Elapsed Time Mode", "Measurement Time : 00:03.", "Characters per Minute : ", "Characters per Second : "}
            Assert.Contains(line, text)
        Next
    End Sub

    <Fact>
    Public Sub PdfOfARunUnderThreeSecondsHasTwelveLinesWithoutTimeOrRates()
        ' With no wait the run is under three seconds, so the time and rate lines are left out and
        ' Time Mode is the last of twelve lines; form feeds between pages are split on as well.
        Dim lines = PdfText(RunAndSave("short.pdf", 1, 0)).Split({vbLf, vbFormFeed}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal(12, lines.Length)
        Assert.Equal("Time Mode : Elapsed Time Mode", lines(11))
    End Sub

    <Fact>
    Public Sub TxtIsTheJapaneseSummaryInUtf8WithAByteOrderMark()
        Dim bytes = File.ReadAllBytes(RunAndSave("result.txt", 2, 0))
        Assert.Equal(New Byte() {&HEF, &HBB, &HBF}, bytes.Take(3).ToArray())
        Dim text = Encoding.UTF8.GetString(bytes, 3, bytes.Length - 3)
        Assert.StartsWith("【結果表示】" & vbCrLf, text)
        Assert.Contains("入力文字数：6文字" & vbCrLf, text)
    End Sub

    ' A save that fails says so: a PDF or a text written to a full disk, and a PDF with no page texts.
    <Theory>
    <InlineData("full.pdf", 1, True)>
    <InlineData("full.txt", 2, True)>
    <InlineData("notexts.pdf", 1, False)>
    Public Sub FailedSaveShowsAMessage(fileName As String, filterIndex As Integer, fullDisk As Boolean)
        Dim savePath = FormDriver.TestFile(fileName)
        Dim caption As String = Nothing
        Dim answers As New List(Of Action(Of Form)) From {
            Sub(dialog) DirectCast(dialog, ResultForm).ButtonResultSave.PerformClick(),
            Sub(dialog) FormDriver.ChooseFile(dialog, savePath, filterIndex)}
        If fullDisk Then
            ' Every write through the link to /dev/full fails for lack of space; because the file
            ' now exists, the save dialog asks to overwrite, hence the extra answer.
            Diagnostics.Process.Start("ln", "-s /dev/full """ & savePath & """").WaitForExit()
            answers.Add(Sub(overwrite) overwrite.DialogResult = DialogResult.OK)
        End If
        answers.Add(Sub(box)
                        caption = box.Text
                        box.DialogResult = DialogResult.OK
                    End Sub)
        answers.Add(Sub(dialog) DirectCast(dialog, ResultForm).ButtonResult.PerformClick())
        ' The full-disk cases get one page line so that the PDF save reaches its write, while the
        ' notexts case gets Nothing.
        Using resultForm As New ResultForm With {._pageTexts = If(fullDisk, {"<Display of Results>"}, Nothing)}
            resultForm.TextBoxResult.Text = "【結果表示】"
            Using New FormDriver(answers.ToArray())
                resultForm.ShowDialog()
            End Using
        End Using
        Assert.Equal(FormDriver.ProductName, caption)
    End Sub

End Class
