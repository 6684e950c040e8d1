<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class TypingForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TypingForm))
        Me.TextBoxInputText = New System.Windows.Forms.TextBox()
        Me.LabelTime = New System.Windows.Forms.Label()
        Me.LabelTitleInputCnt = New System.Windows.Forms.Label()
        Me.LabelInputCnt = New System.Windows.Forms.Label()
        Me.LabelTitleAllTextCnt = New System.Windows.Forms.Label()
        Me.LabelAllTextCnt = New System.Windows.Forms.Label()
        Me.LabelInputText = New System.Windows.Forms.Label()
        Me.LabelTitleInputText = New System.Windows.Forms.Label()
        Me.LabelHelp1 = New System.Windows.Forms.Label()
        Me.ButtonInputFile = New System.Windows.Forms.Button()
        Me.LabelHelp2 = New System.Windows.Forms.Label()
        Me.TimerInputLocal = New System.Windows.Forms.Timer(Me.components)
        Me.CheckBoxAlphaLow = New System.Windows.Forms.CheckBox()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.CheckBoxHankaku = New System.Windows.Forms.CheckBox()
        Me.LabelTitleMissCnt = New System.Windows.Forms.Label()
        Me.LabelMissCnt = New System.Windows.Forms.Label()
        Me.LabelTitleName = New System.Windows.Forms.Label()
        Me.TextBoxName = New System.Windows.Forms.TextBox()
        Me.ButtonTimerSet = New System.Windows.Forms.Button()
        Me.LabelTitleTime = New System.Windows.Forms.Label()
        Me.ButtonNameClear = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'TextBoxInputText
        '
        Me.TextBoxInputText.Font = New System.Drawing.Font("ＭＳ ゴシック", 26.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBoxInputText.Location = New System.Drawing.Point(14, 239)
        Me.TextBoxInputText.MaxLength = 30
        Me.TextBoxInputText.Name = "TextBoxInputText"
        Me.TextBoxInputText.Size = New System.Drawing.Size(1095, 42)
        Me.TextBoxInputText.TabIndex = 5
        Me.TextBoxInputText.Text = "あいうえおかきくけこさしすせそたちつてとなにぬねのはひふへほ"
        Me.TextBoxInputText.WordWrap = False
        '
        'LabelTime
        '
        Me.LabelTime.AutoSize = True
        Me.LabelTime.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelTime.Location = New System.Drawing.Point(166, 14)
        Me.LabelTime.Name = "LabelTime"
        Me.LabelTime.Size = New System.Drawing.Size(98, 21)
        Me.LabelTime.TabIndex = 1
        Me.LabelTime.Text = "：999:99"
        '
        'LabelTitleInputCnt
        '
        Me.LabelTitleInputCnt.AutoSize = True
        Me.LabelTitleInputCnt.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelTitleInputCnt.Location = New System.Drawing.Point(15, 43)
        Me.LabelTitleInputCnt.Name = "LabelTitleInputCnt"
        Me.LabelTitleInputCnt.Size = New System.Drawing.Size(115, 21)
        Me.LabelTitleInputCnt.TabIndex = 3
        Me.LabelTitleInputCnt.Text = "入力文字数"
        '
        'LabelInputCnt
        '
        Me.LabelInputCnt.AutoSize = True
        Me.LabelInputCnt.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelInputCnt.Location = New System.Drawing.Point(166, 43)
        Me.LabelInputCnt.Name = "LabelInputCnt"
        Me.LabelInputCnt.Size = New System.Drawing.Size(76, 21)
        Me.LabelInputCnt.TabIndex = 4
        Me.LabelInputCnt.Text = "：9999"
        '
        'LabelTitleAllTextCnt
        '
        Me.LabelTitleAllTextCnt.AutoSize = True
        Me.LabelTitleAllTextCnt.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelTitleAllTextCnt.Location = New System.Drawing.Point(15, 73)
        Me.LabelTitleAllTextCnt.Name = "LabelTitleAllTextCnt"
        Me.LabelTitleAllTextCnt.Size = New System.Drawing.Size(94, 21)
        Me.LabelTitleAllTextCnt.TabIndex = 5
        Me.LabelTitleAllTextCnt.Text = "全文字数"
        '
        'LabelAllTextCnt
        '
        Me.LabelAllTextCnt.AutoSize = True
        Me.LabelAllTextCnt.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelAllTextCnt.Location = New System.Drawing.Point(166, 73)
        Me.LabelAllTextCnt.Name = "LabelAllTextCnt"
        Me.LabelAllTextCnt.Size = New System.Drawing.Size(76, 21)
        Me.LabelAllTextCnt.TabIndex = 6
        Me.LabelAllTextCnt.Text = "：9999"
        '
        'LabelInputText
        '
        Me.LabelInputText.AutoSize = True
        Me.LabelInputText.Font = New System.Drawing.Font("ＭＳ ゴシック", 26.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelInputText.Location = New System.Drawing.Point(12, 198)
        Me.LabelInputText.Name = "LabelInputText"
        Me.LabelInputText.Size = New System.Drawing.Size(1095, 35)
        Me.LabelInputText.TabIndex = 7
        Me.LabelInputText.Text = "あいうえおかきくけこさしすせそたちつてとなにぬねのはひふへほ"
        Me.LabelInputText.UseMnemonic = False
        '
        'LabelTitleInputText
        '
        Me.LabelTitleInputText.AutoSize = True
        Me.LabelTitleInputText.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelTitleInputText.Location = New System.Drawing.Point(15, 175)
        Me.LabelTitleInputText.Name = "LabelTitleInputText"
        Me.LabelTitleInputText.Size = New System.Drawing.Size(66, 19)
        Me.LabelTitleInputText.TabIndex = 8
        Me.LabelTitleInputText.Text = "入力文"
        '
        'LabelHelp1
        '
        Me.LabelHelp1.AutoSize = True
        Me.LabelHelp1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelHelp1.Location = New System.Drawing.Point(11, 290)
        Me.LabelHelp1.Name = "LabelHelp1"
        Me.LabelHelp1.Size = New System.Drawing.Size(465, 48)
        Me.LabelHelp1.TabIndex = 9
        Me.LabelHelp1.Text = "1.入力欄でエンターを押すと開始" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "2.入力文はエンターで入力確定させて下さい（入力文の途中で確定も可）" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "3.連続２回エンター以降は１文字ずつ入力文をス" &
    "キップします。"
        '
        'ButtonInputFile
        '
        Me.ButtonInputFile.AllowDrop = True
        Me.ButtonInputFile.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.ButtonInputFile.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonInputFile.Location = New System.Drawing.Point(921, 9)
        Me.ButtonInputFile.Name = "ButtonInputFile"
        Me.ButtonInputFile.Size = New System.Drawing.Size(188, 68)
        Me.ButtonInputFile.TabIndex = 0
        Me.ButtonInputFile.Text = "入力テキスト読込"
        Me.ButtonInputFile.UseVisualStyleBackColor = False
        '
        'LabelHelp2
        '
        Me.LabelHelp2.AutoSize = True
        Me.LabelHelp2.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelHelp2.Location = New System.Drawing.Point(845, 80)
        Me.LabelHelp2.Name = "LabelHelp2"
        Me.LabelHelp2.Size = New System.Drawing.Size(263, 32)
        Me.LabelHelp2.TabIndex = 11
        Me.LabelHelp2.Text = "※ボタンを押してファイル指定か" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　ボタンにドラッグアンドドロップ"
        '
        'TimerInputLocal
        '
        Me.TimerInputLocal.Interval = 1
        '
        'CheckBoxAlphaLow
        '
        Me.CheckBoxAlphaLow.AutoSize = True
        Me.CheckBoxAlphaLow.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBoxAlphaLow.Location = New System.Drawing.Point(728, 9)
        Me.CheckBoxAlphaLow.Name = "CheckBoxAlphaLow"
        Me.CheckBoxAlphaLow.Size = New System.Drawing.Size(186, 20)
        Me.CheckBoxAlphaLow.TabIndex = 1
        Me.CheckBoxAlphaLow.Text = "英字を全て小文字にする"
        Me.CheckBoxAlphaLow.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonCancel.Location = New System.Drawing.Point(950, 301)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(159, 48)
        Me.ButtonCancel.TabIndex = 6
        Me.ButtonCancel.Text = "中止"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        Me.ButtonCancel.Visible = False
        '
        'CheckBoxHankaku
        '
        Me.CheckBoxHankaku.AutoSize = True
        Me.CheckBoxHankaku.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBoxHankaku.Location = New System.Drawing.Point(728, 34)
        Me.CheckBoxHankaku.Name = "CheckBoxHankaku"
        Me.CheckBoxHankaku.Size = New System.Drawing.Size(186, 20)
        Me.CheckBoxHankaku.TabIndex = 2
        Me.CheckBoxHankaku.Text = "英数字を全て半角にする"
        Me.CheckBoxHankaku.UseVisualStyleBackColor = True
        '
        'LabelTitleMissCnt
        '
        Me.LabelTitleMissCnt.AutoSize = True
        Me.LabelTitleMissCnt.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelTitleMissCnt.Location = New System.Drawing.Point(15, 104)
        Me.LabelTitleMissCnt.Name = "LabelTitleMissCnt"
        Me.LabelTitleMissCnt.Size = New System.Drawing.Size(136, 21)
        Me.LabelTitleMissCnt.TabIndex = 12
        Me.LabelTitleMissCnt.Text = "誤字発生回数"
        '
        'LabelMissCnt
        '
        Me.LabelMissCnt.AutoSize = True
        Me.LabelMissCnt.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelMissCnt.Location = New System.Drawing.Point(166, 104)
        Me.LabelMissCnt.Name = "LabelMissCnt"
        Me.LabelMissCnt.Size = New System.Drawing.Size(76, 21)
        Me.LabelMissCnt.TabIndex = 13
        Me.LabelMissCnt.Text = "：9999"
        '
        'LabelTitleName
        '
        Me.LabelTitleName.AutoSize = True
        Me.LabelTitleName.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelTitleName.Location = New System.Drawing.Point(15, 135)
        Me.LabelTitleName.Name = "LabelTitleName"
        Me.LabelTitleName.Size = New System.Drawing.Size(211, 21)
        Me.LabelTitleName.TabIndex = 14
        Me.LabelTitleName.Text = "名前・番号等（英数記）"
        '
        'TextBoxName
        '
        Me.TextBoxName.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBoxName.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TextBoxName.Location = New System.Drawing.Point(237, 132)
        Me.TextBoxName.MaxLength = 50
        Me.TextBoxName.Name = "TextBoxName"
        Me.TextBoxName.Size = New System.Drawing.Size(565, 28)
        Me.TextBoxName.TabIndex = 4
        Me.TextBoxName.WordWrap = False
        '
        'ButtonTimerSet
        '
        Me.ButtonTimerSet.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.ButtonTimerSet.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonTimerSet.Location = New System.Drawing.Point(270, 9)
        Me.ButtonTimerSet.Name = "ButtonTimerSet"
        Me.ButtonTimerSet.Size = New System.Drawing.Size(154, 30)
        Me.ButtonTimerSet.TabIndex = 3
        Me.ButtonTimerSet.Text = "時間設定ボタン"
        Me.ButtonTimerSet.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonTimerSet.UseVisualStyleBackColor = False
        '
        'LabelTitleTime
        '
        Me.LabelTitleTime.AutoSize = True
        Me.LabelTitleTime.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelTitleTime.Location = New System.Drawing.Point(15, 13)
        Me.LabelTitleTime.Name = "LabelTitleTime"
        Me.LabelTitleTime.Size = New System.Drawing.Size(94, 21)
        Me.LabelTitleTime.TabIndex = 16
        Me.LabelTitleTime.Text = "経過時間"
        '
        'ButtonNameClear
        '
        Me.ButtonNameClear.Font = New System.Drawing.Font("MS UI Gothic", 15.75!)
        Me.ButtonNameClear.Location = New System.Drawing.Point(808, 131)
        Me.ButtonNameClear.Name = "ButtonNameClear"
        Me.ButtonNameClear.Size = New System.Drawing.Size(100, 32)
        Me.ButtonNameClear.TabIndex = 17
        Me.ButtonNameClear.Text = "クリア"
        Me.ButtonNameClear.UseVisualStyleBackColor = True
        '
        'FormMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1124, 361)
        Me.Controls.Add(Me.ButtonNameClear)
        Me.Controls.Add(Me.LabelTitleTime)
        Me.Controls.Add(Me.ButtonTimerSet)
        Me.Controls.Add(Me.TextBoxName)
        Me.Controls.Add(Me.LabelTitleName)
        Me.Controls.Add(Me.LabelMissCnt)
        Me.Controls.Add(Me.LabelTitleMissCnt)
        Me.Controls.Add(Me.CheckBoxHankaku)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.CheckBoxAlphaLow)
        Me.Controls.Add(Me.LabelHelp2)
        Me.Controls.Add(Me.ButtonInputFile)
        Me.Controls.Add(Me.LabelHelp1)
        Me.Controls.Add(Me.LabelTitleInputText)
        Me.Controls.Add(Me.LabelInputText)
        Me.Controls.Add(Me.LabelAllTextCnt)
        Me.Controls.Add(Me.LabelTitleAllTextCnt)
        Me.Controls.Add(Me.LabelInputCnt)
        Me.Controls.Add(Me.LabelTitleInputCnt)
        Me.Controls.Add(Me.LabelTime)
        Me.Controls.Add(Me.TextBoxInputText)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(1140, 400)
        Me.MinimumSize = New System.Drawing.Size(1140, 400)
        Me.Name = "FormMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MagTyping"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TextBoxInputText As System.Windows.Forms.TextBox
    Friend WithEvents LabelTime As System.Windows.Forms.Label
    Friend WithEvents LabelTitleInputCnt As System.Windows.Forms.Label
    Friend WithEvents LabelInputCnt As System.Windows.Forms.Label
    Friend WithEvents LabelTitleAllTextCnt As System.Windows.Forms.Label
    Friend WithEvents LabelAllTextCnt As System.Windows.Forms.Label
    Friend WithEvents LabelInputText As System.Windows.Forms.Label
    Friend WithEvents LabelTitleInputText As System.Windows.Forms.Label
    Friend WithEvents LabelHelp1 As System.Windows.Forms.Label
    Friend WithEvents ButtonInputFile As System.Windows.Forms.Button
    Friend WithEvents LabelHelp2 As System.Windows.Forms.Label
    Friend WithEvents TimerInputLocal As System.Windows.Forms.Timer
    Friend WithEvents CheckBoxAlphaLow As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents CheckBoxHankaku As System.Windows.Forms.CheckBox
    Friend WithEvents LabelTitleMissCnt As System.Windows.Forms.Label
    Friend WithEvents LabelMissCnt As System.Windows.Forms.Label
    Friend WithEvents LabelTitleName As System.Windows.Forms.Label
    Friend WithEvents TextBoxName As System.Windows.Forms.TextBox
    Friend WithEvents ButtonTimerSet As System.Windows.Forms.Button
    Friend WithEvents LabelTitleTime As System.Windows.Forms.Label
    Friend WithEvents ButtonNameClear As System.Windows.Forms.Button
End Class
