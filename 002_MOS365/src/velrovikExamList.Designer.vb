<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class velrovikExamList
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
        pnlTitle = New Panel()
        lblTime = New Label()
        lblTitle = New Label()
        pnlButtom = New Panel()
        pbpExit = New ucPictureButtonPanel()
        pnlHead = New Panel()
        pnlHeadLabel3 = New Label()
        pnlHeadLabel2 = New Label()
        pnlHeadLabel1 = New Label()
        pnlExamList = New AppPanel()
        AppPanel1 = New AppPanel()
        AppPanel2 = New AppPanel()
        pnlTitle.SuspendLayout()
        pnlButtom.SuspendLayout()
        pnlHead.SuspendLayout()
        SuspendLayout()
        ' 
        ' pnlTitle
        ' 
        pnlTitle.BackColor = Color.White
        pnlTitle.Controls.Add(lblTime)
        pnlTitle.Controls.Add(lblTitle)
        pnlTitle.Dock = DockStyle.Top
        pnlTitle.Location = New Point(0, 0)
        pnlTitle.Name = "pnlTitle"
        pnlTitle.Size = New Size(753, 80)
        pnlTitle.TabIndex = 1
        ' 
        ' lblTime
        ' 
        lblTime.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        lblTime.AutoSize = True
        lblTime.Font = New Font("メイリオ", 16.875F, FontStyle.Bold)
        lblTime.Location = New Point(617, 29)
        lblTime.Name = "lblTime"
        lblTime.Size = New Size(129, 34)
        lblTime.TabIndex = 1
        lblTime.Text = "00:00:00"
        ' 
        ' lblTitle
        ' 
        lblTitle.AutoSize = True
        lblTitle.BackColor = Color.Transparent
        lblTitle.Font = New Font("メイリオ", 14.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(128))
        lblTitle.Location = New Point(12, 25)
        lblTitle.Name = "lblTitle"
        lblTitle.Size = New Size(145, 28)
        lblTitle.TabIndex = 0
        lblTitle.Text = "レビューページ"
        ' 
        ' pnlButtom
        ' 
        pnlButtom.BackColor = SystemColors.Control
        pnlButtom.Controls.Add(pbpExit)
        pnlButtom.Dock = DockStyle.Bottom
        pnlButtom.Location = New Point(0, 620)
        pnlButtom.MaximumSize = New Size(0, 38)
        pnlButtom.MinimumSize = New Size(0, 38)
        pnlButtom.Name = "pnlButtom"
        pnlButtom.Size = New Size(753, 38)
        pnlButtom.TabIndex = 8
        ' 
        ' pbpExit
        ' 
        pbpExit.Anchor = AnchorStyles.Right
        pbpExit.BackColor = SystemColors.ControlDark
        pbpExit.Location = New Point(602, 3)
        pbpExit.Name = "pbpExit"
        pbpExit.Size = New Size(121, 32)
        pbpExit.TabIndex = 7
        ' 
        ' pnlHead
        ' 
        pnlHead.Anchor = AnchorStyles.Top
        pnlHead.Controls.Add(pnlHeadLabel3)
        pnlHead.Controls.Add(pnlHeadLabel2)
        pnlHead.Controls.Add(pnlHeadLabel1)
        pnlHead.Location = New Point(12, 96)
        pnlHead.MaximumSize = New Size(729, 33)
        pnlHead.Name = "pnlHead"
        pnlHead.Size = New Size(729, 33)
        pnlHead.TabIndex = 9
        ' 
        ' pnlHeadLabel3
        ' 
        pnlHeadLabel3.AutoSize = True
        pnlHeadLabel3.Font = New Font("メイリオ", 10F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        pnlHeadLabel3.ForeColor = Color.White
        pnlHeadLabel3.Location = New Point(548, 7)
        pnlHeadLabel3.Name = "pnlHeadLabel3"
        pnlHeadLabel3.Size = New Size(66, 21)
        pnlHeadLabel3.TabIndex = 2
        pnlHeadLabel3.Text = "解答済み"
        ' 
        ' pnlHeadLabel2
        ' 
        pnlHeadLabel2.AutoSize = True
        pnlHeadLabel2.Font = New Font("メイリオ", 10F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        pnlHeadLabel2.ForeColor = Color.White
        pnlHeadLabel2.Location = New Point(658, 7)
        pnlHeadLabel2.Name = "pnlHeadLabel2"
        pnlHeadLabel2.Size = New Size(52, 21)
        pnlHeadLabel2.TabIndex = 1
        pnlHeadLabel2.Text = "見直し"
        ' 
        ' pnlHeadLabel1
        ' 
        pnlHeadLabel1.AutoSize = True
        pnlHeadLabel1.Font = New Font("メイリオ", 10F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        pnlHeadLabel1.ForeColor = Color.White
        pnlHeadLabel1.Location = New Point(55, 7)
        pnlHeadLabel1.Name = "pnlHeadLabel1"
        pnlHeadLabel1.Size = New Size(38, 21)
        pnlHeadLabel1.TabIndex = 0
        pnlHeadLabel1.Text = "問題"
        ' 
        ' pnlExamList
        ' 
        pnlExamList.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom
        pnlExamList.AutoScroll = True
        pnlExamList.ForeColor = Color.White
        pnlExamList.Location = New Point(13, 128)
        pnlExamList.MinimumSize = New Size(400, 0)
        pnlExamList.Name = "pnlExamList"
        pnlExamList.Size = New Size(729, 490)
        pnlExamList.TabIndex = 0
        ' 
        ' AppPanel1
        ' 
        AppPanel1.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom
        AppPanel1.AutoScroll = True
        AppPanel1.BackColor = SystemColors.ControlDark
        AppPanel1.ForeColor = Color.White
        AppPanel1.Location = New Point(13, 129)
        AppPanel1.MinimumSize = New Size(400, 0)
        AppPanel1.Name = "AppPanel1"
        AppPanel1.Size = New Size(728, 490)
        AppPanel1.TabIndex = 99
        ' 
        ' AppPanel2
        ' 
        AppPanel2.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom
        AppPanel2.AutoScroll = True
        AppPanel2.BackColor = SystemColors.ControlDark
        AppPanel2.ForeColor = Color.White
        AppPanel2.Location = New Point(13, 129)
        AppPanel2.MinimumSize = New Size(400, 0)
        AppPanel2.Name = "AppPanel2"
        AppPanel2.Size = New Size(729, 490)
        AppPanel2.TabIndex = 99
        ' 
        ' velrovikExamList
        ' 
        AutoScaleMode = AutoScaleMode.None
        ClientSize = New Size(753, 658)
        Controls.Add(pnlExamList)
        Controls.Add(AppPanel1)
        Controls.Add(AppPanel2)
        Controls.Add(pnlHead)
        Controls.Add(pnlButtom)
        Controls.Add(pnlTitle)
        FormBorderStyle = FormBorderStyle.None
        Name = "velrovikExamList"
        ShowIcon = False
        ShowInTaskbar = False
        Text = "velrovikExamList"
        TopMost = True
        pnlTitle.ResumeLayout(False)
        pnlTitle.PerformLayout()
        pnlButtom.ResumeLayout(False)
        pnlHead.ResumeLayout(False)
        pnlHead.PerformLayout()
        ResumeLayout(False)
    End Sub
    Friend WithEvents pnlExamList As AppPanel
    Friend WithEvents pnlTitle As Panel
    Friend WithEvents lblTitle As Label
    Friend WithEvents pbpExit As ucPictureButtonPanel
    Friend WithEvents pnlButtom As Panel
    Friend WithEvents lblTime As Label
    Friend WithEvents pnlHead As Panel
    Friend WithEvents pnlHeadLabel3 As Label
    Friend WithEvents pnlHeadLabel2 As Label
    Friend WithEvents pnlHeadLabel1 As Label
    Friend WithEvents AppPanel1 As AppPanel
    Friend WithEvents AppPanel2 As AppPanel
End Class
