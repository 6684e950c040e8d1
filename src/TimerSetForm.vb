''' <summary>
''' Timer dialog: choosing stopwatch disables the timer box and choosing timer enables it, typed
''' times are clamped, and Escape cancels.
''' </summary>
Public Class TimerSetForm
    '▼コントロールイベント
    Private Sub RadioButtonStopwatch_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonStopwatch.CheckedChanged
        ' Only the newly checked button acts, so each switch sets the box once.
        If RadioButtonStopwatch.Checked Then
            TextBoxTimer.Enabled = False
        End If
    End Sub

    Private Sub RadioButtonTimer_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonTimer.CheckedChanged
        If RadioButtonTimer.Checked Then
            TextBoxTimer.Enabled = True
        End If
    End Sub

    Private Sub TextBoxTimer_TextChanged(sender As Object, e As EventArgs) Handles TextBoxTimer.TextChanged
        If Not String.IsNullOrEmpty(TextBoxTimer.Text) AndAlso IsNumeric(TextBoxTimer.Text) Then
            ' Values of 0 or below become 10, and 60 or above become 59 (75 gives 59); the rewrite
            ' fires this event again, but the new value is in range.
            If CDbl(TextBoxTimer.Text) <= 0 Then
                TextBoxTimer.Text = 10
            ElseIf CDbl(TextBoxTimer.Text) >= 60 Then
                TextBoxTimer.Text = 59
            End If
        End If
    End Sub
    '▲

    '▼キーイベント
    Private Sub TimerSetForm_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            If e.KeyCode = Keys.Escape Then
                Me.DialogResult = DialogResult.Cancel
            End If
        Catch ex As Exception
        End Try
    End Sub
    '▲

End Class
