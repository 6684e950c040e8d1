Imports System.Reflection

''' <summary>
''' Drives the program's windows on the test's own thread: opens the main window as the program
''' does, presses keys through the controls' message handling, and answers each modal window
''' (dialog or message box) that comes on top with the next of the given actions.
''' </summary>
Friend Class FormDriver
    Implements IDisposable

    Private ReadOnly _actions As New Queue(Of Action(Of Form))
    Private ReadOnly _timer As New Timer With {.Interval = 50}
    Private _current As Form
    Private _since As Date
    Private _failure As Exception

    Friend Sub New(ParamArray actions As Action(Of Form)())
        For Each action In actions
            _actions.Enqueue(action)
        Next
        AddHandler _timer.Tick, AddressOf Me.Tick
        _timer.Start()
    End Sub

    ' A window that comes when the actions have run out, or that stays open five seconds after its
    ' action, fails the test and is closed, so that no test hangs.
    Private Sub Tick(sender As Object, e As EventArgs)
        If _current IsNot Nothing AndAlso Not _current.Visible Then _current = Nothing
        Dim top = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
        If top Is Nothing Then Return
        If top Is _current Then
            If Date.Now > _since.AddSeconds(5) Then Fail(top, New InvalidOperationException("Window stayed open: " & top.Text))
            Return
        End If
        _current = top
        _since = Date.Now
        Dim action As Action(Of Form) = If(_actions.Count > 0, _actions.Dequeue(),
            Sub(f) Throw New InvalidOperationException("Unexpected window: " & f.GetType().Name & " " & f.Text))
        top.BeginInvoke(New Action(
            Sub()
                Try
                    action(top)
                Catch ex As Exception
                    Fail(top, ex)
                End Try
            End Sub))
    End Sub

    Private Sub Fail(window As Form, ex As Exception)
        If _failure Is Nothing Then _failure = ex
        window.Close()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _timer.Dispose()
        If _actions.Count > 0 AndAlso _failure Is Nothing Then _failure = New InvalidOperationException(_actions.Count & " expected window(s) did not come")
        If _failure IsNot Nothing Then Throw New Exception("A window went wrong: " & _failure.Message, _failure)
    End Sub

    ''' <summary>The main window, shown and loaded, by default with no INI file left from an earlier test.</summary>
    Friend Shared Function OpenTypingForm(Optional keepIni As Boolean = False) As TypingForm
        If Not keepIni Then File.Delete(IniPath)
        Dim form As New TypingForm()
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>The INI beside the exe, named after the program's product name.</summary>
    Friend Shared ReadOnly Property IniPath As String
        Get
            Return Path.Combine(Application.StartupPath, ProductName & ".ini")
        End Get
    End Property

    Friend Shared ReadOnly Property ProductName As String
        Get
            Return GetType(TypingForm).Assembly.GetCustomAttribute(Of AssemblyProductAttribute)().Product
        End Get
    End Property

    ''' <summary>Answers the time dialog: time-limit mode with the minutes given, then OK.</summary>
    Friend Shared Function TimeLimit(minutes As String) As Action(Of Form)
        Return Sub(dialog)
                   Dim timerSet = DirectCast(dialog, TimerSetForm)
                   timerSet.RadioButtonTimer.Checked = True
                   timerSet.TextBoxTimer.Text = minutes
                   timerSet.ButtonOK.PerformClick()
               End Sub
    End Function

    ''' <summary>Answers the result window: hands its text on, then closes it.</summary>
    Friend Shared Function CloseResult(read As Action(Of String)) As Action(Of Form)
        Return Sub(dialog)
                   Dim resultForm = DirectCast(dialog, ResultForm)
                   read(resultForm.TextBoxResult.Text)
                   resultForm.ButtonResult.PerformClick()
               End Sub
    End Function

    ''' <summary>Fills in Mono's open or save dialog: file type, file name, then its accept button.</summary>
    Friend Shared Sub ChooseFile(dialog As Form, filePath As String, Optional filterIndex As Integer = 1)
        Dim boxes = AllControls(dialog).OfType(Of ComboBox)().Where(Function(c) c.GetType() Is GetType(ComboBox)).ToList()
        boxes.First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDownList).SelectedIndex = filterIndex - 1
        boxes.First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = filePath
        DirectCast(dialog.AcceptButton, Button).PerformClick()
    End Sub

    Private Shared Iterator Function AllControls(parent As Control) As IEnumerable(Of Control)
        For Each child As Control In parent.Controls
            Yield child
            For Each grandchild In AllControls(child)
                Yield grandchild
            Next
        Next
    End Function

    ''' <summary>Sends a key down to the control as the message loop would, key preview included.</summary>
    Friend Shared Sub Press(control As Control, key As Keys)
        Dim keyDown = Message.Create(control.Handle, &H100, New IntPtr(key), IntPtr.Zero)
        GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, New Object() {keyDown})
    End Sub

    ''' <summary>Types the text into the input box and presses Enter.</summary>
    Friend Shared Sub Enter(form As TypingForm, Optional typed As String = "")
        form.TextBoxInputText.Text = typed
        Press(form.TextBoxInputText, Keys.Enter)
    End Sub

    Friend Shared Function CallPrivate(target As Object, name As String, ParamArray args As Object()) As Object
        Return target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(target, args)
    End Function

    Friend Shared Function GetPrivate(target As Object, name As String) As Object
        Return target.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(target)
    End Function

    Friend Shared Function Settings(form As TypingForm) As TypingForm.SessionSettings
        Return DirectCast(GetPrivate(form, "_settings"), TypingForm.SessionSettings)
    End Function

    Friend Shared Sub SetPrivate(target As Object, name As String, value As Object)
        target.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(target, value)
    End Sub

    ''' <summary>Pumps messages until the condition holds or the seconds run out.</summary>
    Friend Shared Function WaitFor(condition As Func(Of Boolean), seconds As Integer) As Boolean
        Dim deadline = Date.Now.AddSeconds(seconds)
        While Not condition() AndAlso Date.Now < deadline
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        Return condition()
    End Function

    ''' <summary>A path in the tests' own temporary folder, with no file left there from an earlier run.</summary>
    Friend Shared Function TestFile(name As String) As String
        Dim folder = Path.Combine(Path.GetTempPath(), "AppPdfiumTests")
        Directory.CreateDirectory(folder)
        Dim filePath = Path.Combine(folder, name)
        File.Delete(filePath)
        Return filePath
    End Function

    Friend Shared Function WriteFile(name As String, bytes As Byte()) As String
        Dim filePath = TestFile(name)
        File.WriteAllBytes(filePath, bytes)
        Return filePath
    End Function

    Friend Shared Function WriteText(name As String, text As String) As String
        Return WriteFile(name, New UTF8Encoding(False).GetBytes(text))
    End Function

End Class
