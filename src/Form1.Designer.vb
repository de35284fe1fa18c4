<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.browseButton = New System.Windows.Forms.Button
        Me.executeButton = New System.Windows.Forms.Button
        Me.quitButton = New System.Windows.Forms.Button
        Me.limitNumber = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.progressBar = New System.Windows.Forms.ProgressBar
        Me.groupBox = New System.Windows.Forms.GroupBox
        Me.getURLfromIE = New System.Windows.Forms.Button
        Me.URL = New System.Windows.Forms.TextBox
        Me.saveRange = New System.Windows.Forms.RadioButton
        Me.saveAllText = New System.Windows.Forms.RadioButton
        Me.rangeEnd = New System.Windows.Forms.TextBox
        Me.rangeStart = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.fileName = New System.Windows.Forms.TextBox
        Me.folderToSave = New System.Windows.Forms.TextBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.reverseOrder = New System.Windows.Forms.CheckBox
        Me.abortButton = New System.Windows.Forms.Button
        Me.groupBox.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(122, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "ダウンロード先フォルダ(&F)"
        '
        'browseButton
        '
        Me.browseButton.Location = New System.Drawing.Point(322, 40)
        Me.browseButton.Name = "browseButton"
        Me.browseButton.Size = New System.Drawing.Size(65, 20)
        Me.browseButton.TabIndex = 2
        Me.browseButton.Text = "参照(&B)"
        Me.browseButton.UseVisualStyleBackColor = True
        '
        'executeButton
        '
        Me.executeButton.Location = New System.Drawing.Point(12, 327)
        Me.executeButton.Name = "executeButton"
        Me.executeButton.Size = New System.Drawing.Size(75, 23)
        Me.executeButton.TabIndex = 3
        Me.executeButton.Text = "実行(&E)"
        Me.executeButton.UseVisualStyleBackColor = True
        '
        'quitButton
        '
        Me.quitButton.Location = New System.Drawing.Point(338, 327)
        Me.quitButton.Name = "quitButton"
        Me.quitButton.Size = New System.Drawing.Size(75, 23)
        Me.quitButton.TabIndex = 5
        Me.quitButton.Text = "終了(&Q)"
        Me.quitButton.UseVisualStyleBackColor = True
        '
        'limitNumber
        '
        Me.limitNumber.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.limitNumber.Location = New System.Drawing.Point(293, 22)
        Me.limitNumber.Name = "limitNumber"
        Me.limitNumber.Size = New System.Drawing.Size(63, 19)
        Me.limitNumber.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 25)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(280, 12)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "１つのダウンロードファイルに格納するメッセージ数の上限(&U)"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 73)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(122, 12)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "ダウンロードファイル名(&N)"
        '
        'progressBar
        '
        Me.progressBar.Location = New System.Drawing.Point(12, 356)
        Me.progressBar.Name = "progressBar"
        Me.progressBar.Size = New System.Drawing.Size(402, 12)
        Me.progressBar.TabIndex = 6
        '
        'groupBox
        '
        Me.groupBox.Controls.Add(Me.getURLfromIE)
        Me.groupBox.Controls.Add(Me.URL)
        Me.groupBox.Controls.Add(Me.saveRange)
        Me.groupBox.Controls.Add(Me.saveAllText)
        Me.groupBox.Controls.Add(Me.rangeEnd)
        Me.groupBox.Controls.Add(Me.rangeStart)
        Me.groupBox.Controls.Add(Me.Label4)
        Me.groupBox.Controls.Add(Me.Label5)
        Me.groupBox.Location = New System.Drawing.Point(12, 12)
        Me.groupBox.Name = "groupBox"
        Me.groupBox.Size = New System.Drawing.Size(402, 90)
        Me.groupBox.TabIndex = 0
        Me.groupBox.TabStop = False
        Me.groupBox.Text = "ダウンロードするメッセージ"
        '
        'getURLfromIE
        '
        Me.getURLfromIE.Location = New System.Drawing.Point(251, 14)
        Me.getURLfromIE.Name = "getURLfromIE"
        Me.getURLfromIE.Size = New System.Drawing.Size(136, 23)
        Me.getURLfromIE.TabIndex = 2
        Me.getURLfromIE.Text = "IEからURLを取得(&I)"
        Me.getURLfromIE.UseVisualStyleBackColor = True
        '
        'URL
        '
        Me.URL.Location = New System.Drawing.Point(12, 40)
        Me.URL.Name = "URL"
        Me.URL.Size = New System.Drawing.Size(375, 19)
        Me.URL.TabIndex = 1
        '
        'saveRange
        '
        Me.saveRange.AutoSize = True
        Me.saveRange.Location = New System.Drawing.Point(136, 65)
        Me.saveRange.Name = "saveRange"
        Me.saveRange.Size = New System.Drawing.Size(142, 16)
        Me.saveRange.TabIndex = 4
        Me.saveRange.TabStop = True
        Me.saveRange.Text = "指定 No. のメッセージ(&R)"
        Me.saveRange.UseVisualStyleBackColor = True
        '
        'saveAllText
        '
        Me.saveAllText.AutoSize = True
        Me.saveAllText.Location = New System.Drawing.Point(12, 65)
        Me.saveAllText.Name = "saveAllText"
        Me.saveAllText.Size = New System.Drawing.Size(115, 16)
        Me.saveAllText.TabIndex = 3
        Me.saveAllText.TabStop = True
        Me.saveAllText.Text = "全てのメッセージ(&A)"
        Me.saveAllText.UseVisualStyleBackColor = True
        '
        'rangeEnd
        '
        Me.rangeEnd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.rangeEnd.Location = New System.Drawing.Point(347, 63)
        Me.rangeEnd.Name = "rangeEnd"
        Me.rangeEnd.Size = New System.Drawing.Size(40, 19)
        Me.rangeEnd.TabIndex = 7
        '
        'rangeStart
        '
        Me.rangeStart.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.rangeStart.Location = New System.Drawing.Point(282, 63)
        Me.rangeStart.Name = "rangeStart"
        Me.rangeStart.Size = New System.Drawing.Size(40, 19)
        Me.rangeStart.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(326, 67)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(17, 12)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "～"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(10, 21)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 12)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "掲示板のURL(&K)"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.browseButton)
        Me.GroupBox1.Controls.Add(Me.fileName)
        Me.GroupBox1.Controls.Add(Me.folderToSave)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 208)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(402, 103)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "保存先"
        '
        'fileName
        '
        Me.fileName.AllowDrop = True
        Me.fileName.Location = New System.Drawing.Point(136, 70)
        Me.fileName.Name = "fileName"
        Me.fileName.Size = New System.Drawing.Size(251, 19)
        Me.fileName.TabIndex = 4
        '
        'folderToSave
        '
        Me.folderToSave.AllowDrop = True
        Me.folderToSave.Location = New System.Drawing.Point(10, 41)
        Me.folderToSave.Name = "folderToSave"
        Me.folderToSave.Size = New System.Drawing.Size(306, 19)
        Me.folderToSave.TabIndex = 1
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.reverseOrder)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.limitNumber)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 117)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(402, 76)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "保存形式"
        '
        'reverseOrder
        '
        Me.reverseOrder.AutoSize = True
        Me.reverseOrder.Location = New System.Drawing.Point(12, 50)
        Me.reverseOrder.Name = "reverseOrder"
        Me.reverseOrder.Size = New System.Drawing.Size(234, 16)
        Me.reverseOrder.TabIndex = 2
        Me.reverseOrder.Text = "逆順で (No. が小さい方から) ダウンロード(&Y)"
        Me.reverseOrder.UseVisualStyleBackColor = True
        '
        'abortButton
        '
        Me.abortButton.Location = New System.Drawing.Point(175, 327)
        Me.abortButton.Name = "abortButton"
        Me.abortButton.Size = New System.Drawing.Size(75, 23)
        Me.abortButton.TabIndex = 4
        Me.abortButton.Text = "中断(&S)"
        Me.abortButton.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(426, 374)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.groupBox)
        Me.Controls.Add(Me.progressBar)
        Me.Controls.Add(Me.quitButton)
        Me.Controls.Add(Me.abortButton)
        Me.Controls.Add(Me.executeButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.Text = "Form1"
        Me.groupBox.ResumeLayout(False)
        Me.groupBox.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents browseButton As System.Windows.Forms.Button
    Friend WithEvents executeButton As System.Windows.Forms.Button
    Friend WithEvents quitButton As System.Windows.Forms.Button
    Friend WithEvents limitNumber As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents progressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents groupBox As System.Windows.Forms.GroupBox
    Friend WithEvents saveRange As System.Windows.Forms.RadioButton
    Friend WithEvents saveAllText As System.Windows.Forms.RadioButton
    Friend WithEvents rangeEnd As System.Windows.Forms.TextBox
    Friend WithEvents rangeStart As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents URL As System.Windows.Forms.TextBox
    Friend WithEvents fileName As System.Windows.Forms.TextBox
    Friend WithEvents folderToSave As System.Windows.Forms.TextBox
    Friend WithEvents getURLfromIE As System.Windows.Forms.Button
    Friend WithEvents reverseOrder As System.Windows.Forms.CheckBox
    Friend WithEvents abortButton As System.Windows.Forms.Button

End Class
