<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ResultForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ResultForm))
        Me.TextBoxResult = New System.Windows.Forms.TextBox()
        Me.ButtonResult = New System.Windows.Forms.Button()
        Me.ButtonResultSave = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'TextBoxResult
        '
        Me.TextBoxResult.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.TextBoxResult.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBoxResult.Location = New System.Drawing.Point(12, 12)
        Me.TextBoxResult.Multiline = True
        Me.TextBoxResult.Name = "TextBoxResult"
        Me.TextBoxResult.ReadOnly = True
        Me.TextBoxResult.Size = New System.Drawing.Size(560, 349)
        Me.TextBoxResult.TabIndex = 0
        '
        'ButtonResult
        '
        Me.ButtonResult.Location = New System.Drawing.Point(432, 367)
        Me.ButtonResult.Name = "ButtonResult"
        Me.ButtonResult.Size = New System.Drawing.Size(140, 42)
        Me.ButtonResult.TabIndex = 2
        Me.ButtonResult.Text = "閉じる"
        Me.ButtonResult.UseVisualStyleBackColor = True
        '
        'ButtonResultSave
        '
        Me.ButtonResultSave.Location = New System.Drawing.Point(286, 367)
        Me.ButtonResultSave.Name = "ButtonResultSave"
        Me.ButtonResultSave.Size = New System.Drawing.Size(140, 42)
        Me.ButtonResultSave.TabIndex = 1
        Me.ButtonResultSave.Text = "保存"
        Me.ButtonResultSave.UseVisualStyleBackColor = True
        '
        'FormResult
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(584, 421)
        Me.Controls.Add(Me.ButtonResultSave)
        Me.Controls.Add(Me.ButtonResult)
        Me.Controls.Add(Me.TextBoxResult)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(600, 460)
        Me.MinimumSize = New System.Drawing.Size(600, 460)
        Me.Name = "FormResult"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MagTyping"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TextBoxResult As System.Windows.Forms.TextBox
    Friend WithEvents ButtonResult As System.Windows.Forms.Button
    Friend WithEvents ButtonResultSave As Button
End Class
