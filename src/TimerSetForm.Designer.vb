<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class TimerSetForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.LabelTitleTimerSet = New System.Windows.Forms.Label()
        Me.GroupBoxTimerMode = New System.Windows.Forms.GroupBox()
        Me.LabelTitleMinute = New System.Windows.Forms.Label()
        Me.TextBoxTimer = New System.Windows.Forms.TextBox()
        Me.RadioButtonTimer = New System.Windows.Forms.RadioButton()
        Me.RadioButtonStopwatch = New System.Windows.Forms.RadioButton()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.GroupBoxTimerMode.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelTitleTimerSet
        '
        Me.LabelTitleTimerSet.AutoSize = True
        Me.LabelTitleTimerSet.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelTitleTimerSet.Location = New System.Drawing.Point(13, 13)
        Me.LabelTitleTimerSet.Name = "LabelTitleTimerSet"
        Me.LabelTitleTimerSet.Size = New System.Drawing.Size(94, 21)
        Me.LabelTitleTimerSet.TabIndex = 0
        Me.LabelTitleTimerSet.Text = "時間設定"
        '
        'GroupBoxTimerMode
        '
        Me.GroupBoxTimerMode.Controls.Add(Me.LabelTitleMinute)
        Me.GroupBoxTimerMode.Controls.Add(Me.TextBoxTimer)
        Me.GroupBoxTimerMode.Controls.Add(Me.RadioButtonTimer)
        Me.GroupBoxTimerMode.Controls.Add(Me.RadioButtonStopwatch)
        Me.GroupBoxTimerMode.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBoxTimerMode.Location = New System.Drawing.Point(12, 49)
        Me.GroupBoxTimerMode.Name = "GroupBoxTimerMode"
        Me.GroupBoxTimerMode.Size = New System.Drawing.Size(270, 93)
        Me.GroupBoxTimerMode.TabIndex = 1
        Me.GroupBoxTimerMode.TabStop = False
        Me.GroupBoxTimerMode.Text = "計測モード"
        '
        'LabelTitleMinute
        '
        Me.LabelTitleMinute.AutoSize = True
        Me.LabelTitleMinute.Location = New System.Drawing.Point(228, 60)
        Me.LabelTitleMinute.Name = "LabelTitleMinute"
        Me.LabelTitleMinute.Size = New System.Drawing.Size(23, 16)
        Me.LabelTitleMinute.TabIndex = 3
        Me.LabelTitleMinute.Text = "分"
        '
        'TextBoxTimer
        '
        Me.TextBoxTimer.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TextBoxTimer.Location = New System.Drawing.Point(149, 57)
        Me.TextBoxTimer.MaxLength = 2
        Me.TextBoxTimer.Name = "TextBoxTimer"
        Me.TextBoxTimer.Size = New System.Drawing.Size(73, 23)
        Me.TextBoxTimer.TabIndex = 2
        Me.TextBoxTimer.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'RadioButtonTimer
        '
        Me.RadioButtonTimer.AutoSize = True
        Me.RadioButtonTimer.Location = New System.Drawing.Point(16, 58)
        Me.RadioButtonTimer.Name = "RadioButtonTimer"
        Me.RadioButtonTimer.Size = New System.Drawing.Size(126, 20)
        Me.RadioButtonTimer.TabIndex = 1
        Me.RadioButtonTimer.TabStop = True
        Me.RadioButtonTimer.Text = "時間制限モード"
        Me.RadioButtonTimer.UseVisualStyleBackColor = True
        '
        'RadioButtonStopwatch
        '
        Me.RadioButtonStopwatch.AutoSize = True
        Me.RadioButtonStopwatch.Location = New System.Drawing.Point(16, 31)
        Me.RadioButtonStopwatch.Name = "RadioButtonStopwatch"
        Me.RadioButtonStopwatch.Size = New System.Drawing.Size(126, 20)
        Me.RadioButtonStopwatch.TabIndex = 0
        Me.RadioButtonStopwatch.TabStop = True
        Me.RadioButtonStopwatch.Text = "経過計測モード"
        Me.RadioButtonStopwatch.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonCancel.Location = New System.Drawing.Point(188, 148)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(94, 37)
        Me.ButtonCancel.TabIndex = 3
        Me.ButtonCancel.Text = "キャンセル"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'ButtonOK
        '
        Me.ButtonOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonOK.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonOK.Location = New System.Drawing.Point(88, 148)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(94, 37)
        Me.ButtonOK.TabIndex = 4
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'FormTimerSet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 194)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.GroupBoxTimerMode)
        Me.Controls.Add(Me.LabelTitleTimerSet)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(308, 233)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(308, 233)
        Me.Name = "FormTimerSet"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormTimerSet"
        Me.GroupBoxTimerMode.ResumeLayout(False)
        Me.GroupBoxTimerMode.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LabelTitleTimerSet As Label
    Friend WithEvents GroupBoxTimerMode As GroupBox
    Friend WithEvents TextBoxTimer As TextBox
    Friend WithEvents RadioButtonTimer As RadioButton
    Friend WithEvents RadioButtonStopwatch As RadioButton
    Friend WithEvents LabelTitleMinute As Label
    Friend WithEvents ButtonCancel As Button
    Friend WithEvents ButtonOK As Button
End Class
