<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgInputAuthAnswer
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします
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

    'Windows フォーム デザイナーで必要です
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgInputAuthAnswer))
        Me.tbxAnswer = New System.Windows.Forms.TextBox()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.pnlFooter = New System.Windows.Forms.Panel()
        Me.pnlBody = New System.Windows.Forms.Panel()
        Me.lblText = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtQuestion = New System.Windows.Forms.Label()
        Me.lblQuestion = New System.Windows.Forms.Label()
        Me.lblTextBase = New System.Windows.Forms.Label()
        Me.pnlFooter.SuspendLayout()
        Me.pnlBody.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbxAnswer
        '
        Me.tbxAnswer.Font = New System.Drawing.Font("メイリオ", 10.0!)
        Me.tbxAnswer.Location = New System.Drawing.Point(37, 164)
        Me.tbxAnswer.MaxLength = 40
        Me.tbxAnswer.Name = "tbxAnswer"
        Me.tbxAnswer.Size = New System.Drawing.Size(509, 27)
        Me.tbxAnswer.TabIndex = 0
        '
        'btnNext
        '
        Me.btnNext.Font = New System.Drawing.Font("メイリオ", 10.0!)
        Me.btnNext.Location = New System.Drawing.Point(268, 10)
        Me.btnNext.Margin = New System.Windows.Forms.Padding(10)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(85, 30)
        Me.btnNext.TabIndex = 1
        Me.btnNext.Text = "次へ"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'pnlFooter
        '
        Me.pnlFooter.Controls.Add(Me.btnNext)
        Me.pnlFooter.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlFooter.Location = New System.Drawing.Point(0, 211)
        Me.pnlFooter.MaximumSize = New System.Drawing.Size(0, 50)
        Me.pnlFooter.MinimumSize = New System.Drawing.Size(0, 50)
        Me.pnlFooter.Name = "pnlFooter"
        Me.pnlFooter.Size = New System.Drawing.Size(594, 50)
        Me.pnlFooter.TabIndex = 4
        '
        'pnlBody
        '
        Me.pnlBody.BackColor = System.Drawing.SystemColors.Window
        Me.pnlBody.Controls.Add(Me.lblText)
        Me.pnlBody.Controls.Add(Me.Label2)
        Me.pnlBody.Controls.Add(Me.txtQuestion)
        Me.pnlBody.Controls.Add(Me.lblQuestion)
        Me.pnlBody.Controls.Add(Me.tbxAnswer)
        Me.pnlBody.Controls.Add(Me.lblTextBase)
        Me.pnlBody.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBody.Location = New System.Drawing.Point(0, 0)
        Me.pnlBody.Name = "pnlBody"
        Me.pnlBody.Size = New System.Drawing.Size(594, 211)
        Me.pnlBody.TabIndex = 0
        '
        'lblText
        '
        Me.lblText.AllowDrop = True
        Me.lblText.AutoEllipsis = True
        Me.lblText.Font = New System.Drawing.Font("メイリオ", 10.0!)
        Me.lblText.Location = New System.Drawing.Point(41, 14)
        Me.lblText.Name = "lblText"
        Me.lblText.Size = New System.Drawing.Size(505, 53)
        Me.lblText.TabIndex = 7
        Me.lblText.Text = "「MOS PowerPoint 365 対策テキスト＆問題集」の書籍を確認し、次の質問の答え" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "を入力してく" &
    "ださい。"
        Me.lblText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("メイリオ", 10.0!)
        Me.Label2.Location = New System.Drawing.Point(43, 140)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(66, 21)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "＜答え＞"
        '
        'txtQuestion
        '
        Me.txtQuestion.Font = New System.Drawing.Font("メイリオ", 10.0!)
        Me.txtQuestion.Location = New System.Drawing.Point(43, 92)
        Me.txtQuestion.Name = "txtQuestion"
        Me.txtQuestion.Size = New System.Drawing.Size(503, 48)
        Me.txtQuestion.TabIndex = 5
        '
        'lblQuestion
        '
        Me.lblQuestion.AutoSize = True
        Me.lblQuestion.Font = New System.Drawing.Font("メイリオ", 10.0!)
        Me.lblQuestion.Location = New System.Drawing.Point(43, 67)
        Me.lblQuestion.Name = "lblQuestion"
        Me.lblQuestion.Size = New System.Drawing.Size(66, 21)
        Me.lblQuestion.TabIndex = 4
        Me.lblQuestion.Text = "＜質問＞"
        '
        'lblTextBase
        '
        Me.lblTextBase.Font = New System.Drawing.Font("メイリオ", 10.0!)
        Me.lblTextBase.Location = New System.Drawing.Point(41, 17)
        Me.lblTextBase.MaximumSize = New System.Drawing.Size(520, 0)
        Me.lblTextBase.MinimumSize = New System.Drawing.Size(520, 0)
        Me.lblTextBase.Name = "lblTextBase"
        Me.lblTextBase.Size = New System.Drawing.Size(520, 50)
        Me.lblTextBase.TabIndex = 0
        Me.lblTextBase.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dlgInputAuthAnswer
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(594, 261)
        Me.Controls.Add(Me.pnlBody)
        Me.Controls.Add(Me.pnlFooter)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgInputAuthAnswer"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "dlgInputName"
        Me.pnlFooter.ResumeLayout(False)
        Me.pnlBody.ResumeLayout(False)
        Me.pnlBody.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tbxAnswer As TextBox
    Friend WithEvents btnNext As Button
    Friend WithEvents pnlFooter As Panel
    Friend WithEvents pnlBody As Panel
    Friend WithEvents lblQuestion As Label
    Friend WithEvents txtQuestion As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents lblTextBase As Label
    Friend WithEvents lblText As Label
End Class
