Imports System.Security.Cryptography

Public Class TypingJobTests

    <Fact>
    Public Sub LoadsUtf8TextFromTheOpenDialogAndRefusesShiftJis()
        ' The text has runs of four, one, two and three characters around a full-width space and a
        ' line break, which the loader reduces to the 10 counted below.
        Dim utf8Path = FormDriver.WriteText("sample_utf8.txt", "日本語の　文章" & vbCrLf & "です。")
        ' Code page 932 is Shift JIS, which the loader refuses.
        Dim sjisPath = FormDriver.WriteFile("sample_sjis.txt", Encoding.GetEncoding(932).GetBytes("日本語の文章です。"))
        Dim warned As String = Nothing
        Dim form = FormDriver.OpenTypingForm()
        Try
            ' The open dialog is the only window expected, and it is answered with the UTF-8 file
            ' and the first filter.
            Using New FormDriver(Sub(dialog) FormDriver.ChooseFile(dialog, utf8Path))
                form.ButtonInputFile.PerformClick()
            End Using
            ' Line breaks are dropped and each run of spaces counts once.
            Assert.Equal("：10", form.LabelAllTextCnt.Text)
            ' The button names the loaded file in its shortened form: seven characters and a
            ' tilde.
            Assert.Equal("準備完了" & Environment.NewLine & "（sample_~）", form.ButtonInputFile.Text)

            ' The refused file brings up a message box after the dialog; its caption is recorded
            ' and the box is dismissed.
            Using New FormDriver(Sub(dialog) FormDriver.ChooseFile(dialog, sjisPath),
                                 Sub(box)
                                     warned = box.Text
                                     box.DialogResult = DialogResult.OK
                                 End Sub)
                form.ButtonInputFile.PerformClick()
            End Using
            Assert.Equal(FormDriver.ProductName, warned)
            ' A refused file also drops the text loaded before it, so the count, the button text
            ' and the saved path all return to their empty state.
            Assert.Equal("：0", form.LabelAllTextCnt.Text)
            Assert.Equal("入力テキスト読込", form.ButtonInputFile.Text)
            Assert.Equal("", FormDriver.Settings(form).InputPath)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub DroppedTxtFileIsLoadedAfterAnotherFileIsRefused()
        Dim csvPath = FormDriver.WriteText("dropped.csv", "a,b")
        Dim txtPath = FormDriver.WriteText("dropped.txt", "abcdef")
        Dim form = FormDriver.OpenTypingForm()
        Try
            ' The drop holds the CSV file first and the text file second.
            Dim data As New DataObject(DataFormats.FileDrop, New String() {csvPath, txtPath})
            ' Only one message box is expected, the refusal of the CSV file, after which the text
            ' file is loaded.
            Using New FormDriver(Sub(box) box.DialogResult = DialogResult.OK)
                ' OnDragDrop is called on the button directly, in the way a real drop would raise
                ' it.
                FormDriver.CallPrivate(form.ButtonInputFile, "OnDragDrop", New DragEventArgs(data, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
            End Using
            Assert.Equal("：6", form.LabelAllTextCnt.Text)
            Assert.Equal(txtPath, FormDriver.Settings(form).InputPath)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub OptionsLowercaseAndNarrowTheLineThatIsTyped()
        Dim form = FormDriver.OpenTypingForm()
        Try
            ' The full-width letters and digits make the text double-byte, so the line is 30 long.
            FormDriver.CallPrivate(form, "LoadInputFile", FormDriver.WriteText("options.txt", "Abc ＤＥＦ１２"))
            Assert.Equal(30, form.TextBoxInputText.MaxLength)
            form.CheckBoxAlphaLow.Checked = True
            form.CheckBoxHankaku.Checked = True
            ' Now all half-width, so the line is 60 long.
            Assert.Equal(60, form.TextBoxInputText.MaxLength)
            FormDriver.Enter(form)
            ' The shown line is lowercased and narrowed, with the space kept.
            Assert.Equal("abc def12", form.LabelInputText.Text)
            ' A correct partial line counts its six characters without a miss.
            FormDriver.Enter(form, "abc de")
            Assert.Equal("：6", form.LabelInputCnt.Text)
            Assert.Equal("：0（スキップ：0）", form.LabelMissCnt.Text)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub TimeDialogClampsTheMinutesAndCancelOrEscapeKeepTheSettings()
        Dim form = FormDriver.OpenTypingForm()
        Try
            ' A decimal such as "2." is taken as whole minutes.
            For Each entry In {New With {.Text = "2.", .Minutes = 2}, New With {.Text = "0", .Minutes = 10}, New With {.Text = "75", .Minutes = 59}}
                Using New FormDriver(FormDriver.TimeLimit(entry.Text))
                    form.ButtonTimerSet.PerformClick()
                End Using
                Assert.Equal(entry.Minutes, FormDriver.Settings(form).LimitMinutes)
                Assert.Equal("：時間制限モード", form.LabelTime.Text)
            Next

            ' Both ways out change the dialog's fields first, so the checks below show that
            ' neither carries those changes into the settings.
            Dim cancel As Action(Of TimerSetForm) = Sub(timerSet) timerSet.ButtonCancel.PerformClick()
            Dim escape As Action(Of TimerSetForm) = Sub(timerSet) FormDriver.Press(timerSet.TextBoxTimer, Keys.Escape)
            For Each leave In {cancel, escape}
                Using New FormDriver(
                    Sub(dialog)
                        Dim timerSet = DirectCast(dialog, TimerSetForm)
                        timerSet.RadioButtonStopwatch.Checked = True
                        timerSet.TextBoxTimer.Text = "3"
                        leave(timerSet)
                    End Sub)
                    form.ButtonTimerSet.PerformClick()
                End Using
                Assert.False(FormDriver.Settings(form).UseStopwatch)
                Assert.Equal(59, FormDriver.Settings(form).LimitMinutes)
                Assert.Equal("：時間制限モード", form.LabelTime.Text)
            Next
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub RunCountsMissesAndSkipsAndTheEndOfTheTextShowsTheResult()
        Dim textPath = FormDriver.WriteText("run.txt", "abcdef")
        Dim result As String = Nothing
        Dim form = FormDriver.OpenTypingForm()
        Try
            FormDriver.CallPrivate(form, "LoadInputFile", textPath)
            FormDriver.Enter(form)
            Assert.Equal("abcdef", form.LabelInputText.Text)
            FormDriver.Enter(form, "ab")
            Assert.Equal("cdef", form.LabelInputText.Text)
            ' A miss counts once and stays in the box; the same wrong character again skips one.
            FormDriver.Enter(form, "x")
            Assert.Equal("：1（スキップ：0）", form.LabelMissCnt.Text)
            Assert.Equal("cdef", form.LabelInputText.Text)
            ' Enter is pressed again without changing the box, which still holds the wrong "x".
            FormDriver.Press(form.TextBoxInputText, Keys.Enter)
            Assert.Equal("：1（スキップ：1）", form.LabelMissCnt.Text)
            Assert.Equal("def", form.LabelInputText.Text)
            ' An empty Enter skips one.
            FormDriver.Enter(form)
            Assert.Equal("：1（スキップ：2）", form.LabelMissCnt.Text)
            ' Only the two correct characters count as input; skipped ones do not.
            Assert.Equal("：2", form.LabelInputCnt.Text)
            ' Typing the last two characters ends the text, which opens the result window; its
            ' text is captured before the window is closed.
            Using New FormDriver(FormDriver.CloseResult(Sub(text) result = text))
                FormDriver.Enter(form, "ef")
            End Using
            ' The file hash line is the MD5 of the file's bytes in lowercase hexadecimal.
            Dim hash = String.Concat(MD5.Create().ComputeHash(File.ReadAllBytes(textPath)).Select(Function(b) b.ToString("x2")))
            ' Four of six were typed ("ab" and "ef"), with "c" and "d" skipped and the one miss
            ' counted once.
            For Each line In {"ファイルハッシュ値：" & hash, "全文字数：6文字", "入力文字数：4文字", "誤字発生回数：1回", "スキップ：2文字", "時間モード：経過計測モード"}
                Assert.Contains(line & vbCrLf, result)
            Next
            ' The counters are reset for the next run.
            Assert.Equal("：0", form.LabelInputCnt.Text)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub TimeLimitEndsTheRun()
        Dim result As String = Nothing
        Dim form = FormDriver.OpenTypingForm()
        Try
            ' The text has ten characters, more than are typed, so only the time limit can end the
            ' run.
            FormDriver.CallPrivate(form, "LoadInputFile", FormDriver.WriteText("limit.txt", "abcdefghij"))
            Using New FormDriver(FormDriver.TimeLimit("1"))
                form.ButtonTimerSet.PerformClick()
            End Using
            Using New FormDriver(FormDriver.CloseResult(Sub(text) result = text))
                FormDriver.Enter(form)
                FormDriver.Enter(form, "abc")
                ' Messages are pumped for up to 75 seconds, beyond the one-minute limit, until the
                ' result window has been answered.
                Assert.True(FormDriver.WaitFor(Function() result IsNot Nothing, 75))
            End Using
            ' Three characters in the whole minute give a rate of 3 a minute.
            Assert.Contains("時間モード：時間制限モード（1分）" & vbCrLf & "計測時間：01分" & vbCrLf & "文字／分：3" & vbCrLf, result)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub CancelEndsTheRunAndTheResultSelectsAllAndClearEmptiesTheName()
        Dim selected As Boolean
        Dim form = FormDriver.OpenTypingForm()
        Try
            FormDriver.CallPrivate(form, "LoadInputFile", FormDriver.WriteText("cancel.txt", "abcdef"))
            FormDriver.Enter(form)
            FormDriver.Enter(form, "ab")
            Assert.True(form.ButtonCancel.Visible)
            ' Cancel first asks a question, and the Yes answer ends the run and opens the result
            ' window.
            Using New FormDriver(
                Sub(box) box.DialogResult = DialogResult.Yes,
                Sub(dialog)
                    Dim resultForm = DirectCast(dialog, ResultForm)
                    Dim box = resultForm.TextBoxResult
                    Dim before = box.SelectedText
                    ' Ctrl+A goes through the text box's OnKeyDown. The check needs nothing
                    ' selected before and all the text selected after, the two characters typed so
                    ' far in the summary, and the key suppressed.
                    Dim keyPress = New KeyEventArgs(Keys.Control Or Keys.A)
                    FormDriver.CallPrivate(box, "OnKeyDown", keyPress)
                    selected = before = "" AndAlso box.SelectedText = box.Text AndAlso box.Text.Contains("入力文字数：2文字") AndAlso keyPress.SuppressKeyPress
                    resultForm.ButtonResult.PerformClick()
                End Sub)
                form.ButtonCancel.PerformClick()
            End Using
            Assert.True(selected)
            ' After the result window closes, the cancel button is hidden and the counters are
            ' reset.
            Assert.False(form.ButtonCancel.Visible)
            Assert.Equal("：0", form.LabelInputCnt.Text)

            form.ButtonNameClear.PerformClick()
            ' The name clear button empties the name box.
            Assert.Equal("", form.TextBoxName.Text)
        Finally
            form.Close()
        End Try
    End Sub

End Class
