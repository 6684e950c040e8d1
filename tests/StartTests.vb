Imports System.Reflection

Public Class StartTests

    <Fact>
    Public Sub MainWindowOpensThroughTheApplicationFramework()
        ' With no INI present, the form starts from its first-start defaults.
        File.Delete(FormDriver.IniPath)
        Dim application As New My.MyApplication()
        ' OnCreateMainForm is invoked as the application framework would invoke it before its
        ' message loop, and MainForm is then read back, so the window comes through the same path
        ' as a real start.
        GetType(My.MyApplication).GetMethod("OnCreateMainForm", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(application, Nothing)
        Dim form = DirectCast(GetType(My.MyApplication).GetProperty("MainForm", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(application), TypingForm)
        form.Show()
        Try
            Dim version = GetType(TypingForm).Assembly.GetCustomAttribute(Of AssemblyInformationalVersionAttribute)().InformationalVersion
            ' The title is the product name, followed by " Ver" and the informational version.
            Assert.Equal(FormDriver.ProductName & " Ver" & version, form.Text)
            Assert.Equal(Environment.MachineName & ":" & Environment.UserName, form.TextBoxName.Text)
            ' A first start, with no INI yet, is in stopwatch mode.
            Assert.Equal("：経過計測モード", form.LabelTime.Text)
            Assert.Equal("：0", form.LabelAllTextCnt.Text)
            Assert.Equal("：0", form.LabelInputCnt.Text)
            Assert.Equal("：0（スキップ：0）", form.LabelMissCnt.Text)
        Finally
            form.Close()
        End Try
    End Sub

    <Fact>
    Public Sub SettingsAreWrittenOnCloseAndReadBackByTheNextStart()
        ' "Hello World" is 11 characters, which is the count checked after the restart.
        Dim textPath = FormDriver.WriteText("settings.txt", "Hello World")
        Dim form = FormDriver.OpenTypingForm()
        Using New FormDriver(FormDriver.TimeLimit("5"))
            form.ButtonTimerSet.PerformClick()
        End Using
        form.CheckBoxAlphaLow.Checked = True
        form.CheckBoxHankaku.Checked = True
        FormDriver.CallPrivate(form, "LoadInputFile", textPath)
        ' Closing the window is what writes the settings to the INI.
        form.Close()

        Dim ini = File.ReadAllText(FormDriver.IniPath)
        ' TIMERMODE holds whether the stopwatch is used, so FALSE here means the five-minute limit
        ' is in force.
        For Each line In {"[AppPdfium]", "INPUT_PATH=" & textPath, "TIMERMODE=FALSE", "TIMERLIMIT=5", "ALPHALOW=TRUE", "HANKAKU=TRUE"}
            Assert.Contains(line, ini)
        Next

        form = FormDriver.OpenTypingForm(keepIni:=True)
        Try
            Assert.Equal("：時間制限モード", form.LabelTime.Text)
            Assert.True(form.CheckBoxAlphaLow.Checked)
            Assert.True(form.CheckBoxHankaku.Checked)
            Assert.Equal("：11", form.LabelAllTextCnt.Text)
            Assert.Equal(5, FormDriver.Settings(form).LimitMinutes)
        Finally
            form.Close()
        End Try
    End Sub

    <Theory>
    <InlineData("abc", True, 10)>
    <InlineData("0", True, 10)>
    <InlineData("75", False, 59)>
    Public Sub TimerLimitFromTheIniIsKeptInRange(limit As String, stopwatch As Boolean, minutes As Integer)
        ' A limit that is not a number, or that is 0, makes the start fall back to stopwatch mode
        ' with 10 minutes; 75 is cut to 59 and time-limit mode is kept.
        File.WriteAllText(FormDriver.IniPath, "[AppPdfium]" & vbCrLf & "TIMERMODE=FALSE" & vbCrLf & "TIMERLIMIT=" & limit & vbCrLf)
        Dim form = FormDriver.OpenTypingForm(keepIni:=True)
        Try
            Assert.Equal(stopwatch, FormDriver.Settings(form).UseStopwatch)
            Assert.Equal(minutes, FormDriver.Settings(form).LimitMinutes)
            Assert.Equal(If(stopwatch, "：経過計測モード", "：時間制限モード"), form.LabelTime.Text)
        Finally
            form.Close()
        End Try
    End Sub

End Class
