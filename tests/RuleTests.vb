''' <summary>
''' Tests TypingForm's text and summary rules in isolation. Encoding detection on raw bytes, space
''' collapsing, narrowing of full-width characters, file-name shortening and line length are called
''' on forms that are never shown, with private members reached by reflection. The summary test
''' instead opens the main window, plants the counters, settings and elapsed time, and calls the
''' result window's Shown handler directly. It then checks the last lines of the summary text and
''' the rate lines of the PDF page texts.
''' </summary>
Public Class RuleTests

    <Fact>
    Public Sub DetectEncodingTellsUtf8FromOtherEncodings()
        Using form As New TypingForm()
            Assert.Equal("JIS", form.DetectEncoding(New Byte() {27, 36, 66, &H46, &H7C, 27, 40, 66}))
            ' FF FE is the UTF-16 little-endian byte order mark, reported as "UNICODE"; EF BB BF,
            ' the UTF-8 mark, is reported as "UTF8".
            Assert.Equal("UNICODE", form.DetectEncoding(New Byte() {&HFF, &HFE, &H42, &H30}))
            Assert.Equal("UTF8", form.DetectEncoding(New Byte() {&HEF, &HBB, &HBF, &H41}))
            Assert.Equal("SJIS", form.DetectEncoding(Encoding.GetEncoding(932).GetBytes("日本語の文章です。")))
            ' Plain ASCII text, with or without a plus sign, is reported as UTF8, and so is UTF-8
            ' text without a mark.
            Assert.Equal("UTF8", form.DetectEncoding(Encoding.ASCII.GetBytes("plain text")))
            Assert.Equal("UTF8", form.DetectEncoding(Encoding.ASCII.GetBytes("x+y=5")))
            Assert.Equal("UTF8", form.DetectEncoding(New UTF8Encoding(False).GetBytes("日本語の文章です。")))
        End Using
    End Sub

    <Fact>
    Public Sub TextRulesCollapseSpacesNarrowAndShortenNames()
        Using form As New TypingForm()
            ' Half-width and full-width spaces each collapse to one per run, so the mixed run of
            ' two half-width spaces and one full-width space becomes one of each.
            Assert.Equal("a b　c 　d", FormDriver.CallPrivate(form, "CollapseSpaces", "a    b　　　c  　d"))
            ' Full-width letters, digits and the semicolon are narrowed, while the full-width
            ' space is kept.
            Assert.Equal("ABc12　Z;", FormDriver.CallPrivate(form, "ToNarrow", "ＡＢｃ１２　Ｚ；"))
            ' A name longer than eight characters keeps its first seven and ends in a tilde, while
            ' "a.txt" is short enough to stay as it is.
            Assert.Equal("practic~", FormDriver.CallPrivate(form, "ShortenFileName", "practice01.txt"))
            Assert.Equal("a.txt", FormDriver.CallPrivate(form, "ShortenFileName", "a.txt"))
        End Using
    End Sub

    <Fact>
    Public Sub LineIsSixtyLongOnlyForSingleByteText()
        Using form As New TypingForm()
            For Each sample In {New With {.Text = "abc", .Length = 60}, New With {.Text = "ｱｲｳ", .Length = 60}, New With {.Text = "abあ", .Length = 30}}
                FormDriver.CallPrivate(form, "SetLineLength", FormDriver.CallPrivate(form, "IsSingleByteText", sample.Text))
                Assert.Equal(sample.Length, form.TextBoxInputText.MaxLength)
            Next
        End Using
    End Sub

    ' Stopwatch; time limit with the text finished early; time limit reached (whole minutes only);
    ' time limit cancelled before its first whole minute (exact time).
    <Theory>
    <InlineData(True, False, 10, 90500, 150, "計測時間：01分30秒500ミリ秒", "99.45", "1.66")>
    <InlineData(False, True, 10, 300000, 300, "計測時間：05分00秒000ミリ秒", "60", "1")>
    <InlineData(False, False, 1, 60250, 90, "計測時間：01分", "90", "1.5")>
    <InlineData(False, False, 10, 30000, 90, "計測時間：00分30秒000ミリ秒", "180", "3")>
    Public Sub SummaryRatesFollowTheTimeMode(stopwatch As Boolean, finished As Boolean, limit As Integer, elapsed As Integer, typed As Integer,
                                             timeLine As String, perMinute As String, perSecond As String)
        Dim form = FormDriver.OpenTypingForm()
        Try
            Dim settings = FormDriver.Settings(form)
            settings.InputPath = FormDriver.WriteText("rates.txt", "abc")
            settings.UseStopwatch = stopwatch
            settings.LimitMinutes = limit
            FormDriver.SetPrivate(form, "_settings", settings)
            FormDriver.SetPrivate(form, "_isFinished", finished)
            ' The rates count typed minus skipped characters. In the first case, 152 − 2 = 150
            ' characters over 90.5 s gives 150 × 60 / 90.5 ≈ 99.45 a minute and 1.66 a second. In
            ' the third case the reached one-minute limit gives 90 a minute and 1.5 a second.
            form._typedCount = typed + 2
            form._skippedCount = 2
            ' The elapsed time is held as a Date whose offset from midnight is the elapsed
            ' milliseconds.
            form._elapsedTime = New Date(2024, 1, 1).AddMilliseconds(elapsed)
            ' Calling the Shown handler directly builds the summary and the page texts without the
            ' result window being shown.
            FormDriver.CallPrivate(form, "ResultForm_Shown", Nothing, EventArgs.Empty)

            Dim resultForm = DirectCast(FormDriver.GetPrivate(form, "_resultForm"), ResultForm)
            Assert.EndsWith(timeLine & vbCrLf & "文字／分：" & perMinute & vbCrLf & "文字／秒：" & perSecond & vbCrLf, resultForm.TextBoxResult.Text)
            Assert.Equal("Characters per Minute : " & perMinute, resultForm._pageTexts(13))
            Assert.Equal("Characters per Second : " & perSecond, resultForm._pageTexts(14))
        Finally
            form.Close()
        End Try
    End Sub

End Class
