Partial Class velrovikExam
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.timExamCount = New System.Windows.Forms.Timer(Me.components)
        Me.timOfficeSize = New System.Windows.Forms.Timer(Me.components)
        Me.timOfficeSaveCheck = New System.Windows.Forms.Timer(Me.components)
        Me.pnlQuest = New System.Windows.Forms.Panel()
        Me.pbpNextOverview = New System.Windows.Forms.Label()
        Me.pbpPreOverview = New System.Windows.Forms.Label()
        Me.CheckBlue = New System.Windows.Forms.PictureBox()
        Me.PinBlue = New System.Windows.Forms.PictureBox()
        Me.pbpKanryo = New System.Windows.Forms.Label()
        Me.pbpHusen = New System.Windows.Forms.Label()
        Me.pbpNextTask = New System.Windows.Forms.Label()
        Me.pbpPreTask = New System.Windows.Forms.Label()
        Me.PanelRight = New System.Windows.Forms.Panel()
        Me.PanelLeft = New System.Windows.Forms.Panel()
        Me.FontSet = New ucPictureButtonPanel()
        Me.VScrollBar1 = New System.Windows.Forms.VScrollBar()
        Me.labelBase = New System.Windows.Forms.Integration.ElementHost()
        Me.dummylabel = New System.Windows.Forms.LinkLabel()
        Me.lblExam = New System.Windows.Forms.Label()
        Me.HusenBorder = New System.Windows.Forms.Label()
        Me.KanryoBorder = New System.Windows.Forms.Label()
        Me.pbpAnime = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblTime = New System.Windows.Forms.Label()
        Me.lblProject = New System.Windows.Forms.Label()
        Me.lblProjectTitle = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.lblRetry = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.pbpSaiten = New System.Windows.Forms.Label()
        Me.pbpExamList = New System.Windows.Forms.Label()
        Me.pbpStop = New System.Windows.Forms.Label()
        Me.pbpExit = New System.Windows.Forms.Label()
        Me.pbpReset = New System.Windows.Forms.Label()
        Me.pbpExamNext = New System.Windows.Forms.Label()
        Me.TimeBorder = New System.Windows.Forms.Label()
        Me.BindingSource1 = New System.Windows.Forms.BindingSource(Me.components)
        Me.NextFont = New System.Windows.Forms.Label()
        Me.ResetForm = New ucPictureButtonPanel()
        Me.UcPictureButtonPanel1 = New ucPictureButtonPanel()
        Me.upt1 = New ucPictureTabPanel()
        Me.upt2 = New ucPictureTabPanel()
        Me.upt3 = New ucPictureTabPanel()
        Me.upt4 = New ucPictureTabPanel()
        Me.upt5 = New ucPictureTabPanel()
        Me.upt6 = New ucPictureTabPanel()
        Me.upt7 = New ucPictureTabPanel()
        Me.upt8 = New ucPictureTabPanel()
        Me.pnlQuest.SuspendLayout()
        CType(Me.CheckBlue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PinBlue, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelLeft.SuspendLayout()
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'timExamCount
        '
        Me.timExamCount.Interval = 500
        '
        'timOfficeSize
        '
        Me.timOfficeSize.Interval = 500
        '
        'timOfficeSaveCheck
        '
        Me.timOfficeSaveCheck.Interval = 1000
        '
        'pnlQuest
        '
        Me.pnlQuest.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pnlQuest.BackColor = System.Drawing.Color.White
        Me.pnlQuest.Controls.Add(Me.pbpNextOverview)
        Me.pnlQuest.Controls.Add(Me.pbpPreOverview)
        Me.pnlQuest.Controls.Add(Me.CheckBlue)
        Me.pnlQuest.Controls.Add(Me.PinBlue)
        Me.pnlQuest.Controls.Add(Me.pbpKanryo)
        Me.pnlQuest.Controls.Add(Me.pbpHusen)
        Me.pnlQuest.Controls.Add(Me.pbpNextTask)
        Me.pnlQuest.Controls.Add(Me.pbpPreTask)
        Me.pnlQuest.Controls.Add(Me.PanelRight)
        Me.pnlQuest.Controls.Add(Me.PanelLeft)
        Me.pnlQuest.Controls.Add(Me.VScrollBar1)
        Me.pnlQuest.Controls.Add(Me.labelBase)
        Me.pnlQuest.Controls.Add(Me.dummylabel)
        Me.pnlQuest.Controls.Add(Me.lblExam)
        Me.pnlQuest.Controls.Add(Me.HusenBorder)
        Me.pnlQuest.Controls.Add(Me.KanryoBorder)
        Me.pnlQuest.Location = New System.Drawing.Point(0, 34)
        Me.pnlQuest.Name = "pnlQuest"
        Me.pnlQuest.Size = New System.Drawing.Size(1321, 114)
        Me.pnlQuest.TabIndex = 8
        '
        'pbpNextOverview
        '
        Me.pbpNextOverview.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.pbpNextOverview.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pbpNextOverview.ForeColor = System.Drawing.Color.FromArgb(CType(CType(58, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.pbpNextOverview.Location = New System.Drawing.Point(880, 4)
        Me.pbpNextOverview.Name = "pbpNextOverview"
        Me.pbpNextOverview.Size = New System.Drawing.Size(50, 20)
        Me.pbpNextOverview.TabIndex = 41
        Me.pbpNextOverview.Text = "次へ＞"
        Me.pbpNextOverview.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pbpNextOverview.Visible = False
        '
        'pbpPreOverview
        '
        Me.pbpPreOverview.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.pbpPreOverview.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pbpPreOverview.ForeColor = System.Drawing.Color.FromArgb(CType(CType(58, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.pbpPreOverview.Location = New System.Drawing.Point(135, 4)
        Me.pbpPreOverview.Name = "pbpPreOverview"
        Me.pbpPreOverview.Size = New System.Drawing.Size(50, 20)
        Me.pbpPreOverview.TabIndex = 36
        Me.pbpPreOverview.Text = "＜前へ"
        Me.pbpPreOverview.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CheckBlue
        '
        Me.CheckBlue.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CheckBlue.BackColor = System.Drawing.Color.Transparent
        Me.CheckBlue.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.CheckBlue.Location = New System.Drawing.Point(494, 86)
        Me.CheckBlue.Name = "CheckBlue"
        Me.CheckBlue.Size = New System.Drawing.Size(15, 15)
        Me.CheckBlue.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.CheckBlue.TabIndex = 53
        Me.CheckBlue.TabStop = False
        '
        'PinBlue
        '
        Me.PinBlue.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.PinBlue.BackColor = System.Drawing.Color.Transparent
        Me.PinBlue.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PinBlue.Location = New System.Drawing.Point(659, 86)
        Me.PinBlue.Name = "PinBlue"
        Me.PinBlue.Size = New System.Drawing.Size(15, 15)
        Me.PinBlue.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PinBlue.TabIndex = 52
        Me.PinBlue.TabStop = False
        '
        'pbpKanryo
        '
        Me.pbpKanryo.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.pbpKanryo.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.pbpKanryo.Font = New System.Drawing.Font("メイリオ", 8.0!)
        Me.pbpKanryo.Location = New System.Drawing.Point(449, 85)
        Me.pbpKanryo.Name = "pbpKanryo"
        Me.pbpKanryo.Padding = New System.Windows.Forms.Padding(15, 0, 0, 0)
        Me.pbpKanryo.Size = New System.Drawing.Size(160, 18)
        Me.pbpKanryo.TabIndex = 46
        Me.pbpKanryo.Text = "解答済み"
        Me.pbpKanryo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pbpHusen
        '
        Me.pbpHusen.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.pbpHusen.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.pbpHusen.Font = New System.Drawing.Font("メイリオ", 8.0!)
        Me.pbpHusen.Location = New System.Drawing.Point(610, 85)
        Me.pbpHusen.Name = "pbpHusen"
        Me.pbpHusen.Padding = New System.Windows.Forms.Padding(15, 0, 0, 0)
        Me.pbpHusen.Size = New System.Drawing.Size(160, 18)
        Me.pbpHusen.TabIndex = 43
        Me.pbpHusen.Text = "見直し"
        Me.pbpHusen.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pbpNextTask
        '
        Me.pbpNextTask.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.pbpNextTask.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pbpNextTask.ForeColor = System.Drawing.Color.FromArgb(CType(CType(58, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.pbpNextTask.Location = New System.Drawing.Point(875, 4)
        Me.pbpNextTask.Name = "pbpNextTask"
        Me.pbpNextTask.Size = New System.Drawing.Size(50, 20)
        Me.pbpNextTask.TabIndex = 42
        Me.pbpNextTask.Text = "次へ＞"
        Me.pbpNextTask.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pbpPreTask
        '
        Me.pbpPreTask.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.pbpPreTask.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pbpPreTask.ForeColor = System.Drawing.Color.FromArgb(CType(CType(58, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.pbpPreTask.Location = New System.Drawing.Point(137, 4)
        Me.pbpPreTask.Name = "pbpPreTask"
        Me.pbpPreTask.Size = New System.Drawing.Size(50, 20)
        Me.pbpPreTask.TabIndex = 40
        Me.pbpPreTask.Text = "＜前へ"
        Me.pbpPreTask.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PanelRight
        '
        Me.PanelRight.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelRight.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.PanelRight.Location = New System.Drawing.Point(1159, 0)
        Me.PanelRight.Name = "PanelRight"
        Me.PanelRight.Size = New System.Drawing.Size(125, 114)
        Me.PanelRight.TabIndex = 39
        '
        'PanelLeft
        '
        Me.PanelLeft.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PanelLeft.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.PanelLeft.Controls.Add(Me.FontSet)
        Me.PanelLeft.Location = New System.Drawing.Point(0, 0)
        Me.PanelLeft.Name = "PanelLeft"
        Me.PanelLeft.Size = New System.Drawing.Size(125, 114)
        Me.PanelLeft.TabIndex = 38
        '
        'FontSet
        '
        Me.FontSet.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.FontSet.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.FontSet.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FontSet.Location = New System.Drawing.Point(0, 64)
        Me.FontSet.MaximumSize = New System.Drawing.Size(30, 50)
        Me.FontSet.MinimumSize = New System.Drawing.Size(30, 50)
        Me.FontSet.Name = "FontSet"
        Me.FontSet.Size = New System.Drawing.Size(30, 50)
        Me.FontSet.TabIndex = 0
        '
        'VScrollBar1
        '
        Me.VScrollBar1.Location = New System.Drawing.Point(1239, 32)
        Me.VScrollBar1.Name = "VScrollBar1"
        Me.VScrollBar1.Size = New System.Drawing.Size(24, 55)
        Me.VScrollBar1.TabIndex = 33
        '
        'labelBase
        '
        Me.labelBase.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labelBase.BackColorTransparent = True
        Me.labelBase.Location = New System.Drawing.Point(202, 29)
        Me.labelBase.Name = "labelBase"
        Me.labelBase.Size = New System.Drawing.Size(1043, 62)
        Me.labelBase.TabIndex = 32
        Me.labelBase.TabStop = False
        Me.labelBase.Text = "ElementHost1"
        Me.labelBase.Child = Nothing
        '
        'dummylabel
        '
        Me.dummylabel.AutoSize = True
        Me.dummylabel.Location = New System.Drawing.Point(16, 18)
        Me.dummylabel.Name = "dummylabel"
        Me.dummylabel.Size = New System.Drawing.Size(0, 12)
        Me.dummylabel.TabIndex = 31
        '
        'lblExam
        '
        Me.lblExam.AutoSize = True
        Me.lblExam.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblExam.Location = New System.Drawing.Point(10, 7)
        Me.lblExam.MaximumSize = New System.Drawing.Size(950, 0)
        Me.lblExam.Name = "lblExam"
        Me.lblExam.Size = New System.Drawing.Size(0, 12)
        Me.lblExam.TabIndex = 29
        Me.lblExam.Visible = False
        '
        'HusenBorder
        '
        Me.HusenBorder.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.HusenBorder.BackColor = System.Drawing.Color.FromArgb(CType(CType(29, Byte), Integer), CType(CType(88, Byte), Integer), CType(CType(148, Byte), Integer))
        Me.HusenBorder.Location = New System.Drawing.Point(609, 84)
        Me.HusenBorder.Name = "HusenBorder"
        Me.HusenBorder.Size = New System.Drawing.Size(162, 20)
        Me.HusenBorder.TabIndex = 45
        '
        'KanryoBorder
        '
        Me.KanryoBorder.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.KanryoBorder.BackColor = System.Drawing.Color.FromArgb(CType(CType(29, Byte), Integer), CType(CType(88, Byte), Integer), CType(CType(148, Byte), Integer))
        Me.KanryoBorder.Location = New System.Drawing.Point(448, 84)
        Me.KanryoBorder.Name = "KanryoBorder"
        Me.KanryoBorder.Size = New System.Drawing.Size(162, 20)
        Me.KanryoBorder.TabIndex = 47
        '
        'pbpAnime
        '
        Me.pbpAnime.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbpAnime.BackColor = System.Drawing.Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(114, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.pbpAnime.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Bold)
        Me.pbpAnime.ForeColor = System.Drawing.Color.White
        Me.pbpAnime.Location = New System.Drawing.Point(756, 7)
        Me.pbpAnime.Name = "pbpAnime"
        Me.pbpAnime.Size = New System.Drawing.Size(85, 20)
        Me.pbpAnime.TabIndex = 48
        Me.pbpAnime.Text = "解答動画"
        Me.pbpAnime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(114, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.lblTitle.Font = New System.Drawing.Font("メイリオ", 9.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.White
        Me.lblTitle.Location = New System.Drawing.Point(231, 8)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(44, 20)
        Me.lblTitle.TabIndex = 17
        Me.lblTitle.Text = "第0回"
        '
        'lblTime
        '
        Me.lblTime.BackColor = System.Drawing.Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(114, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.lblTime.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTime.ForeColor = System.Drawing.Color.White
        Me.lblTime.Location = New System.Drawing.Point(17, 5)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(98, 25)
        Me.lblTime.TabIndex = 7
        Me.lblTime.Text = "00:00:00"
        Me.lblTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblProject
        '
        Me.lblProject.AutoSize = True
        Me.lblProject.Font = New System.Drawing.Font("メイリオ", 9.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblProject.ForeColor = System.Drawing.Color.White
        Me.lblProject.Location = New System.Drawing.Point(275, 10)
        Me.lblProject.Name = "lblProject"
        Me.lblProject.Size = New System.Drawing.Size(125, 20)
        Me.lblProject.TabIndex = 19
        Me.lblProject.Text = "プロジェクト 0 / 7"
        '
        'lblProjectTitle
        '
        Me.lblProjectTitle.AutoSize = True
        Me.lblProjectTitle.Font = New System.Drawing.Font("メイリオ", 9.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblProjectTitle.ForeColor = System.Drawing.Color.White
        Me.lblProjectTitle.Location = New System.Drawing.Point(415, 9)
        Me.lblProjectTitle.Name = "lblProjectTitle"
        Me.lblProjectTitle.Size = New System.Drawing.Size(61, 20)
        Me.lblProjectTitle.TabIndex = 20
        Me.lblProjectTitle.Text = "タイトル"
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1, 137)
        Me.Panel1.TabIndex = 28
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel2.Location = New System.Drawing.Point(1283, 0)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1, 137)
        Me.Panel2.TabIndex = 29
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(1324, 1)
        Me.Panel3.TabIndex = 30
        '
        'lblRetry
        '
        Me.lblRetry.AutoSize = True
        Me.lblRetry.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblRetry.Location = New System.Drawing.Point(490, 8)
        Me.lblRetry.Name = "lblRetry"
        Me.lblRetry.Size = New System.Drawing.Size(0, 14)
        Me.lblRetry.TabIndex = 34
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("メイリオ", 9.5!, System.Drawing.FontStyle.Bold)
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(598, 7)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(50, 20)
        Me.Label2.TabIndex = 35
        Me.Label2.Text = "再挑戦"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Label2.Visible = False
        '
        'pbpSaiten
        '
        Me.pbpSaiten.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbpSaiten.BackColor = System.Drawing.Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(114, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.pbpSaiten.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pbpSaiten.ForeColor = System.Drawing.Color.White
        Me.pbpSaiten.Location = New System.Drawing.Point(666, 7)
        Me.pbpSaiten.Name = "pbpSaiten"
        Me.pbpSaiten.Size = New System.Drawing.Size(85, 20)
        Me.pbpSaiten.TabIndex = 0
        Me.pbpSaiten.Text = "採点"
        Me.pbpSaiten.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pbpExamList
        '
        Me.pbpExamList.BackColor = System.Drawing.Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(114, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.pbpExamList.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pbpExamList.ForeColor = System.Drawing.Color.White
        Me.pbpExamList.Location = New System.Drawing.Point(120, 8)
        Me.pbpExamList.Name = "pbpExamList"
        Me.pbpExamList.Size = New System.Drawing.Size(95, 20)
        Me.pbpExamList.TabIndex = 32
        Me.pbpExamList.Text = "レビューページ"
        Me.pbpExamList.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pbpStop
        '
        Me.pbpStop.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbpStop.BackColor = System.Drawing.Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(114, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.pbpStop.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pbpStop.ForeColor = System.Drawing.Color.White
        Me.pbpStop.Location = New System.Drawing.Point(846, 7)
        Me.pbpStop.Name = "pbpStop"
        Me.pbpStop.Size = New System.Drawing.Size(85, 20)
        Me.pbpStop.TabIndex = 6
        Me.pbpStop.Text = "一時停止"
        Me.pbpStop.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pbpExit
        '
        Me.pbpExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbpExit.BackColor = System.Drawing.Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(114, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.pbpExit.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pbpExit.ForeColor = System.Drawing.Color.White
        Me.pbpExit.Location = New System.Drawing.Point(936, 7)
        Me.pbpExit.Name = "pbpExit"
        Me.pbpExit.Size = New System.Drawing.Size(85, 20)
        Me.pbpExit.TabIndex = 6
        Me.pbpExit.Text = "試験終了"
        Me.pbpExit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pbpReset
        '
        Me.pbpReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbpReset.BackColor = System.Drawing.Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(114, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.pbpReset.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pbpReset.ForeColor = System.Drawing.Color.White
        Me.pbpReset.Location = New System.Drawing.Point(1026, 7)
        Me.pbpReset.Name = "pbpReset"
        Me.pbpReset.Size = New System.Drawing.Size(85, 20)
        Me.pbpReset.TabIndex = 6
        Me.pbpReset.Text = "リセット"
        Me.pbpReset.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pbpExamNext
        '
        Me.pbpExamNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbpExamNext.BackColor = System.Drawing.Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(114, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.pbpExamNext.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pbpExamNext.ForeColor = System.Drawing.Color.White
        Me.pbpExamNext.Location = New System.Drawing.Point(1116, 7)
        Me.pbpExamNext.Name = "pbpExamNext"
        Me.pbpExamNext.Size = New System.Drawing.Size(104, 20)
        Me.pbpExamNext.TabIndex = 26
        Me.pbpExamNext.Text = "次のプロジェクト"
        Me.pbpExamNext.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TimeBorder
        '
        Me.TimeBorder.BackColor = System.Drawing.Color.White
        Me.TimeBorder.Location = New System.Drawing.Point(16, 4)
        Me.TimeBorder.Name = "TimeBorder"
        Me.TimeBorder.Size = New System.Drawing.Size(100, 27)
        Me.TimeBorder.TabIndex = 37
        '
        'NextFont
        '
        Me.NextFont.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NextFont.BackColor = System.Drawing.Color.FromArgb(CType(CType(143, Byte), Integer), CType(CType(170, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.NextFont.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NextFont.ForeColor = System.Drawing.Color.White
        Me.NextFont.Location = New System.Drawing.Point(1116, 8)
        Me.NextFont.Name = "NextFont"
        Me.NextFont.Size = New System.Drawing.Size(104, 20)
        Me.NextFont.TabIndex = 50
        Me.NextFont.Text = "次のプロジェクト"
        Me.NextFont.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.NextFont.Visible = False
        '
        'ResetForm
        '
        Me.ResetForm.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ResetForm.BackColor = System.Drawing.SystemColors.Control
        Me.ResetForm.Location = New System.Drawing.Point(1252, 6)
        Me.ResetForm.Name = "ResetForm"
        Me.ResetForm.Size = New System.Drawing.Size(20, 20)
        Me.ResetForm.TabIndex = 38
        '
        'UcPictureButtonPanel1
        '
        Me.UcPictureButtonPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcPictureButtonPanel1.BackColor = System.Drawing.SystemColors.Control
        Me.UcPictureButtonPanel1.Location = New System.Drawing.Point(1227, 6)
        Me.UcPictureButtonPanel1.Name = "UcPictureButtonPanel1"
        Me.UcPictureButtonPanel1.Size = New System.Drawing.Size(20, 20)
        Me.UcPictureButtonPanel1.TabIndex = 36
        '
        'upt1
        '
        Me.upt1.BackColor = System.Drawing.SystemColors.Window
        Me.upt1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.upt1.ForeColor = System.Drawing.Color.White
        Me.upt1.Location = New System.Drawing.Point(203, 37)
        Me.upt1.Margin = New System.Windows.Forms.Padding(2)
        Me.upt1.Name = "upt1"
        Me.upt1.Size = New System.Drawing.Size(92, 16)
        Me.upt1.TabIndex = 10
        '
        'upt2
        '
        Me.upt2.BackColor = System.Drawing.SystemColors.Window
        Me.upt2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.upt2.ForeColor = System.Drawing.Color.White
        Me.upt2.Location = New System.Drawing.Point(304, 37)
        Me.upt2.Margin = New System.Windows.Forms.Padding(2)
        Me.upt2.Name = "upt2"
        Me.upt2.Size = New System.Drawing.Size(92, 16)
        Me.upt2.TabIndex = 11
        '
        'upt3
        '
        Me.upt3.BackColor = System.Drawing.SystemColors.Window
        Me.upt3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.upt3.ForeColor = System.Drawing.Color.White
        Me.upt3.Location = New System.Drawing.Point(402, 37)
        Me.upt3.Margin = New System.Windows.Forms.Padding(2)
        Me.upt3.Name = "upt3"
        Me.upt3.Size = New System.Drawing.Size(92, 16)
        Me.upt3.TabIndex = 12
        '
        'upt4
        '
        Me.upt4.BackColor = System.Drawing.SystemColors.Window
        Me.upt4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.upt4.ForeColor = System.Drawing.Color.White
        Me.upt4.Location = New System.Drawing.Point(500, 37)
        Me.upt4.Margin = New System.Windows.Forms.Padding(2)
        Me.upt4.Name = "upt4"
        Me.upt4.Size = New System.Drawing.Size(92, 16)
        Me.upt4.TabIndex = 13
        '
        'upt5
        '
        Me.upt5.BackColor = System.Drawing.SystemColors.Window
        Me.upt5.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.upt5.ForeColor = System.Drawing.Color.White
        Me.upt5.Location = New System.Drawing.Point(598, 37)
        Me.upt5.Margin = New System.Windows.Forms.Padding(2)
        Me.upt5.Name = "upt5"
        Me.upt5.Size = New System.Drawing.Size(92, 16)
        Me.upt5.TabIndex = 15
        '
        'upt6
        '
        Me.upt6.BackColor = System.Drawing.SystemColors.Window
        Me.upt6.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.upt6.ForeColor = System.Drawing.Color.White
        Me.upt6.Location = New System.Drawing.Point(696, 37)
        Me.upt6.Margin = New System.Windows.Forms.Padding(2)
        Me.upt6.Name = "upt6"
        Me.upt6.Size = New System.Drawing.Size(92, 16)
        Me.upt6.TabIndex = 15
        '
        'upt7
        '
        Me.upt7.BackColor = System.Drawing.SystemColors.Window
        Me.upt7.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.upt7.ForeColor = System.Drawing.Color.White
        Me.upt7.Location = New System.Drawing.Point(794, 37)
        Me.upt7.Margin = New System.Windows.Forms.Padding(2)
        Me.upt7.Name = "upt7"
        Me.upt7.Size = New System.Drawing.Size(92, 16)
        Me.upt7.TabIndex = 16
        '
        'upt8
        '
        Me.upt8.BackColor = System.Drawing.SystemColors.Window
        Me.upt8.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.upt8.ForeColor = System.Drawing.Color.White
        Me.upt8.Location = New System.Drawing.Point(890, 37)
        Me.upt8.Margin = New System.Windows.Forms.Padding(2)
        Me.upt8.Name = "upt8"
        Me.upt8.Size = New System.Drawing.Size(92, 16)
        Me.upt8.TabIndex = 49
        '
        'velrovikExam
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoScroll = True
        Me.AutoScrollMinSize = New System.Drawing.Size(1006, 88)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(68, Byte), Integer), CType(CType(114, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1284, 150)
        Me.ControlBox = False
        Me.Controls.Add(Me.NextFont)
        Me.Controls.Add(Me.ResetForm)
        Me.Controls.Add(Me.lblTime)
        Me.Controls.Add(Me.TimeBorder)
        Me.Controls.Add(Me.pbpExamNext)
        Me.Controls.Add(Me.pbpAnime)
        Me.Controls.Add(Me.pbpReset)
        Me.Controls.Add(Me.pbpExit)
        Me.Controls.Add(Me.pbpStop)
        Me.Controls.Add(Me.pbpExamList)
        Me.Controls.Add(Me.pbpSaiten)
        Me.Controls.Add(Me.UcPictureButtonPanel1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblRetry)
        Me.Controls.Add(Me.upt1)
        Me.Controls.Add(Me.upt2)
        Me.Controls.Add(Me.upt3)
        Me.Controls.Add(Me.upt4)
        Me.Controls.Add(Me.upt5)
        Me.Controls.Add(Me.upt6)
        Me.Controls.Add(Me.upt7)
        Me.Controls.Add(Me.upt8)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lblProjectTitle)
        Me.Controls.Add(Me.lblProject)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.pnlQuest)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(1300, 300)
        Me.MinimizeBox = False
        Me.Name = "velrovikExam"
        Me.pnlQuest.ResumeLayout(False)
        Me.pnlQuest.PerformLayout()
        CType(Me.CheckBlue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PinBlue, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelLeft.ResumeLayout(False)
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout

End Sub

End Class
