<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class velrovikPrintResult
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
        Me.pnlQuestList = New System.Windows.Forms.Panel()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.pnlStandardList = New System.Windows.Forms.Panel()
        Me.picRadar = New System.Windows.Forms.PictureBox()
        Me.chkUseAnswer = New System.Windows.Forms.CheckBox()
        Me.chkUseResult = New System.Windows.Forms.CheckBox()
        Me.chkUseTimeCount = New System.Windows.Forms.CheckBox()
        Me.lblStartDate = New System.Windows.Forms.Label()
        Me.lblExamTime = New System.Windows.Forms.Label()
        Me.lblReviewTime = New System.Windows.Forms.Label()
        Me.lblReviewTimeName = New System.Windows.Forms.Label()
        Me.lblExamTimeName = New System.Windows.Forms.Label()
        Me.lblStartDateName = New System.Windows.Forms.Label()
        Me.lblQuest = New System.Windows.Forms.Label()
        Me.lblStandard = New System.Windows.Forms.Label()
        Me.lblAppName = New System.Windows.Forms.Label()
        Me.lblSelectExam = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblExamRate = New System.Windows.Forms.Label()
        Me.lblExamRatePercent = New System.Windows.Forms.Label()
        Me.pnlQuestListHeader = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblQuestName = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.lblLevelName = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.lblTextName = New System.Windows.Forms.Label()
        Me.pnlPrint = New System.Windows.Forms.Panel()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.pnlQuestListHeader2 = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.pnlQuestList2 = New System.Windows.Forms.Panel()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.pnlQuestList.SuspendLayout()
        CType(Me.picRadar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlQuestListHeader.SuspendLayout()
        Me.pnlPrint.SuspendLayout()
        Me.pnlQuestListHeader2.SuspendLayout()
        Me.pnlQuestList2.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlQuestList
        '
        Me.pnlQuestList.Controls.Add(Me.Label15)
        Me.pnlQuestList.Location = New System.Drawing.Point(61, 537)
        Me.pnlQuestList.Name = "pnlQuestList"
        Me.pnlQuestList.Size = New System.Drawing.Size(400, 970)
        Me.pnlQuestList.TabIndex = 12
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.SteelBlue
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(0, 450)
        Me.Label15.Margin = New System.Windows.Forms.Padding(0)
        Me.Label15.MaximumSize = New System.Drawing.Size(0, 1)
        Me.Label15.MinimumSize = New System.Drawing.Size(0, 1)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(400, 1)
        Me.Label15.TabIndex = 72
        '
        'pnlStandardList
        '
        Me.pnlStandardList.Font = New System.Drawing.Font("メイリオ", 9.0!)
        Me.pnlStandardList.Location = New System.Drawing.Point(62, 245)
        Me.pnlStandardList.Name = "pnlStandardList"
        Me.pnlStandardList.Size = New System.Drawing.Size(575, 212)
        Me.pnlStandardList.TabIndex = 14
        '
        'picRadar
        '
        Me.picRadar.Location = New System.Drawing.Point(650, 230)
        Me.picRadar.Name = "picRadar"
        Me.picRadar.Size = New System.Drawing.Size(211, 227)
        Me.picRadar.TabIndex = 48
        Me.picRadar.TabStop = False
        '
        'chkUseAnswer
        '
        Me.chkUseAnswer.AutoCheck = False
        Me.chkUseAnswer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkUseAnswer.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkUseAnswer.ForeColor = System.Drawing.Color.Black
        Me.chkUseAnswer.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkUseAnswer.Location = New System.Drawing.Point(650, 177)
        Me.chkUseAnswer.Name = "chkUseAnswer"
        Me.chkUseAnswer.Size = New System.Drawing.Size(21, 22)
        Me.chkUseAnswer.TabIndex = 23
        Me.chkUseAnswer.TabStop = False
        Me.chkUseAnswer.Text = "試験中に解答動画を見る"
        Me.chkUseAnswer.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.chkUseAnswer.UseVisualStyleBackColor = True
        '
        'chkUseResult
        '
        Me.chkUseResult.AutoCheck = False
        Me.chkUseResult.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkUseResult.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkUseResult.ForeColor = System.Drawing.Color.Black
        Me.chkUseResult.Location = New System.Drawing.Point(650, 152)
        Me.chkUseResult.Name = "chkUseResult"
        Me.chkUseResult.Size = New System.Drawing.Size(21, 22)
        Me.chkUseResult.TabIndex = 22
        Me.chkUseResult.TabStop = False
        Me.chkUseResult.Text = "試験中に採点する"
        Me.chkUseResult.UseVisualStyleBackColor = True
        '
        'chkUseTimeCount
        '
        Me.chkUseTimeCount.AutoCheck = False
        Me.chkUseTimeCount.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkUseTimeCount.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.chkUseTimeCount.ForeColor = System.Drawing.Color.Black
        Me.chkUseTimeCount.Location = New System.Drawing.Point(650, 127)
        Me.chkUseTimeCount.Name = "chkUseTimeCount"
        Me.chkUseTimeCount.Size = New System.Drawing.Size(21, 22)
        Me.chkUseTimeCount.TabIndex = 21
        Me.chkUseTimeCount.TabStop = False
        Me.chkUseTimeCount.Text = "試験時間をカウントしない"
        Me.chkUseTimeCount.UseVisualStyleBackColor = True
        '
        'lblStartDate
        '
        Me.lblStartDate.Font = New System.Drawing.Font("メイリオ", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblStartDate.ForeColor = System.Drawing.Color.Black
        Me.lblStartDate.Location = New System.Drawing.Point(495, 127)
        Me.lblStartDate.Name = "lblStartDate"
        Me.lblStartDate.Size = New System.Drawing.Size(130, 18)
        Me.lblStartDate.TabIndex = 18
        Me.lblStartDate.Text = "2014.04.01"
        '
        'lblExamTime
        '
        Me.lblExamTime.Font = New System.Drawing.Font("メイリオ", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblExamTime.ForeColor = System.Drawing.Color.Black
        Me.lblExamTime.Location = New System.Drawing.Point(495, 152)
        Me.lblExamTime.Name = "lblExamTime"
        Me.lblExamTime.Size = New System.Drawing.Size(130, 18)
        Me.lblExamTime.TabIndex = 19
        Me.lblExamTime.Text = "00:00:00"
        '
        'lblReviewTime
        '
        Me.lblReviewTime.Font = New System.Drawing.Font("メイリオ", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblReviewTime.ForeColor = System.Drawing.Color.Black
        Me.lblReviewTime.Location = New System.Drawing.Point(495, 177)
        Me.lblReviewTime.Name = "lblReviewTime"
        Me.lblReviewTime.Size = New System.Drawing.Size(130, 18)
        Me.lblReviewTime.TabIndex = 20
        Me.lblReviewTime.Text = "00:00:00"
        '
        'lblReviewTimeName
        '
        Me.lblReviewTimeName.Font = New System.Drawing.Font("メイリオ", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblReviewTimeName.ForeColor = System.Drawing.Color.Black
        Me.lblReviewTimeName.Location = New System.Drawing.Point(400, 177)
        Me.lblReviewTimeName.Name = "lblReviewTimeName"
        Me.lblReviewTimeName.Size = New System.Drawing.Size(90, 18)
        Me.lblReviewTimeName.TabIndex = 17
        Me.lblReviewTimeName.Text = "再挑戦時間"
        '
        'lblExamTimeName
        '
        Me.lblExamTimeName.Font = New System.Drawing.Font("メイリオ", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblExamTimeName.ForeColor = System.Drawing.Color.Black
        Me.lblExamTimeName.Location = New System.Drawing.Point(400, 152)
        Me.lblExamTimeName.Name = "lblExamTimeName"
        Me.lblExamTimeName.Size = New System.Drawing.Size(90, 18)
        Me.lblExamTimeName.TabIndex = 16
        Me.lblExamTimeName.Text = "試験時間"
        '
        'lblStartDateName
        '
        Me.lblStartDateName.Font = New System.Drawing.Font("メイリオ", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblStartDateName.ForeColor = System.Drawing.Color.Black
        Me.lblStartDateName.Location = New System.Drawing.Point(400, 127)
        Me.lblStartDateName.Name = "lblStartDateName"
        Me.lblStartDateName.Size = New System.Drawing.Size(90, 18)
        Me.lblStartDateName.TabIndex = 15
        Me.lblStartDateName.Text = "実施日"
        '
        'lblQuest
        '
        Me.lblQuest.BackColor = System.Drawing.Color.White
        Me.lblQuest.Font = New System.Drawing.Font("メイリオ", 15.25!, System.Drawing.FontStyle.Bold)
        Me.lblQuest.ForeColor = System.Drawing.Color.Black
        Me.lblQuest.Location = New System.Drawing.Point(60, 471)
        Me.lblQuest.Name = "lblQuest"
        Me.lblQuest.Size = New System.Drawing.Size(821, 25)
        Me.lblQuest.TabIndex = 56
        Me.lblQuest.Text = "■詳細"
        '
        'lblStandard
        '
        Me.lblStandard.BackColor = System.Drawing.Color.White
        Me.lblStandard.Font = New System.Drawing.Font("メイリオ", 15.25!, System.Drawing.FontStyle.Bold)
        Me.lblStandard.ForeColor = System.Drawing.Color.Black
        Me.lblStandard.Location = New System.Drawing.Point(57, 214)
        Me.lblStandard.Name = "lblStandard"
        Me.lblStandard.Size = New System.Drawing.Size(580, 28)
        Me.lblStandard.TabIndex = 57
        Me.lblStandard.Text = "■出題範囲別正答率"
        '
        'lblAppName
        '
        Me.lblAppName.BackColor = System.Drawing.Color.White
        Me.lblAppName.Font = New System.Drawing.Font("メイリオ", 30.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblAppName.ForeColor = System.Drawing.Color.Black
        Me.lblAppName.Location = New System.Drawing.Point(52, 35)
        Me.lblAppName.Name = "lblAppName"
        Me.lblAppName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAppName.Size = New System.Drawing.Size(505, 50)
        Me.lblAppName.TabIndex = 64
        Me.lblAppName.Text = "アプリケーション名"
        Me.lblAppName.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.lblAppName.UseMnemonic = False
        '
        'lblSelectExam
        '
        Me.lblSelectExam.BackColor = System.Drawing.Color.White
        Me.lblSelectExam.Font = New System.Drawing.Font("メイリオ", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSelectExam.ForeColor = System.Drawing.Color.Black
        Me.lblSelectExam.Location = New System.Drawing.Point(177, 177)
        Me.lblSelectExam.Name = "lblSelectExam"
        Me.lblSelectExam.Size = New System.Drawing.Size(210, 18)
        Me.lblSelectExam.TabIndex = 68
        Me.lblSelectExam.Text = "試験名"
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.White
        Me.Label11.Font = New System.Drawing.Font("メイリオ", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(64, 177)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(110, 18)
        Me.Label11.TabIndex = 69
        Me.Label11.Text = "選択試験"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.SteelBlue
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(59, 460)
        Me.Label5.Margin = New System.Windows.Forms.Padding(0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(820, 2)
        Me.Label5.TabIndex = 70
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.SteelBlue
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(62, 203)
        Me.Label2.Margin = New System.Windows.Forms.Padding(0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(820, 2)
        Me.Label2.TabIndex = 71
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.SteelBlue
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(62, 119)
        Me.Label3.Margin = New System.Windows.Forms.Padding(0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(820, 2)
        Me.Label3.TabIndex = 71
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.SteelBlue
        Me.Label6.Font = New System.Drawing.Font("メイリオ", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(560, 42)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(140, 36)
        Me.Label6.TabIndex = 65
        Me.Label6.Text = "試 験 結 果"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblExamRate
        '
        Me.lblExamRate.BackColor = System.Drawing.Color.White
        Me.lblExamRate.Font = New System.Drawing.Font("メイリオ", 42.0!, System.Drawing.FontStyle.Bold)
        Me.lblExamRate.ForeColor = System.Drawing.Color.Black
        Me.lblExamRate.Location = New System.Drawing.Point(697, 19)
        Me.lblExamRate.Name = "lblExamRate"
        Me.lblExamRate.Size = New System.Drawing.Size(150, 60)
        Me.lblExamRate.TabIndex = 64
        Me.lblExamRate.Text = "100"
        Me.lblExamRate.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'lblExamRatePercent
        '
        Me.lblExamRatePercent.BackColor = System.Drawing.Color.White
        Me.lblExamRatePercent.Font = New System.Drawing.Font("メイリオ", 18.0!, System.Drawing.FontStyle.Bold)
        Me.lblExamRatePercent.ForeColor = System.Drawing.Color.Black
        Me.lblExamRatePercent.Location = New System.Drawing.Point(853, 16)
        Me.lblExamRatePercent.Name = "lblExamRatePercent"
        Me.lblExamRatePercent.Size = New System.Drawing.Size(46, 69)
        Me.lblExamRatePercent.TabIndex = 64
        Me.lblExamRatePercent.Text = "%"
        Me.lblExamRatePercent.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'pnlQuestListHeader
        '
        Me.pnlQuestListHeader.Controls.Add(Me.Label4)
        Me.pnlQuestListHeader.Controls.Add(Me.Label1)
        Me.pnlQuestListHeader.Controls.Add(Me.Label10)
        Me.pnlQuestListHeader.Controls.Add(Me.Label9)
        Me.pnlQuestListHeader.Controls.Add(Me.lblQuestName)
        Me.pnlQuestListHeader.Location = New System.Drawing.Point(61, 499)
        Me.pnlQuestListHeader.Name = "pnlQuestListHeader"
        Me.pnlQuestListHeader.Size = New System.Drawing.Size(400, 40)
        Me.pnlQuestListHeader.TabIndex = 12
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("メイリオ", 11.0!)
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(323, 3)
        Me.Label4.Margin = New System.Windows.Forms.Padding(0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(85, 34)
        Me.Label4.TabIndex = 31
        Me.Label4.Text = "出題範囲"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("メイリオ", 11.0!)
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(280, 3)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(44, 35)
        Me.Label1.TabIndex = 31
        Me.Label1.Text = "採点"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.SteelBlue
        Me.Label10.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(0, 39)
        Me.Label10.Margin = New System.Windows.Forms.Padding(0)
        Me.Label10.MaximumSize = New System.Drawing.Size(0, 1)
        Me.Label10.MinimumSize = New System.Drawing.Size(0, 1)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(400, 1)
        Me.Label10.TabIndex = 72
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.SteelBlue
        Me.Label9.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(0, 0)
        Me.Label9.Margin = New System.Windows.Forms.Padding(0)
        Me.Label9.MaximumSize = New System.Drawing.Size(0, 1)
        Me.Label9.MinimumSize = New System.Drawing.Size(0, 1)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(400, 1)
        Me.Label9.TabIndex = 71
        '
        'lblQuestName
        '
        Me.lblQuestName.BackColor = System.Drawing.Color.Transparent
        Me.lblQuestName.Font = New System.Drawing.Font("メイリオ", 11.0!)
        Me.lblQuestName.ForeColor = System.Drawing.Color.White
        Me.lblQuestName.Location = New System.Drawing.Point(94, 3)
        Me.lblQuestName.Name = "lblQuestName"
        Me.lblQuestName.Size = New System.Drawing.Size(84, 34)
        Me.lblQuestName.TabIndex = 30
        Me.lblQuestName.Text = "問題"
        Me.lblQuestName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.White
        Me.Label16.Font = New System.Drawing.Font("メイリオ", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.Black
        Me.Label16.Location = New System.Drawing.Point(64, 152)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(110, 18)
        Me.Label16.TabIndex = 69
        Me.Label16.Text = "試験レベル"
        '
        'lblLevelName
        '
        Me.lblLevelName.BackColor = System.Drawing.Color.White
        Me.lblLevelName.Font = New System.Drawing.Font("メイリオ", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblLevelName.ForeColor = System.Drawing.Color.Black
        Me.lblLevelName.Location = New System.Drawing.Point(177, 152)
        Me.lblLevelName.Name = "lblLevelName"
        Me.lblLevelName.Size = New System.Drawing.Size(210, 18)
        Me.lblLevelName.TabIndex = 68
        Me.lblLevelName.Text = "試験レベル名"
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.White
        Me.Label18.Font = New System.Drawing.Font("メイリオ", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.Black
        Me.Label18.Location = New System.Drawing.Point(64, 127)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(110, 18)
        Me.Label18.TabIndex = 69
        Me.Label18.Text = "試験科目"
        '
        'lblTextName
        '
        Me.lblTextName.BackColor = System.Drawing.Color.White
        Me.lblTextName.Font = New System.Drawing.Font("メイリオ", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTextName.ForeColor = System.Drawing.Color.Black
        Me.lblTextName.Location = New System.Drawing.Point(177, 127)
        Me.lblTextName.Name = "lblTextName"
        Me.lblTextName.Size = New System.Drawing.Size(210, 25)
        Me.lblTextName.TabIndex = 68
        Me.lblTextName.Text = "試験科目名"
        Me.lblTextName.UseMnemonic = False
        '
        'pnlPrint
        '
        Me.pnlPrint.Controls.Add(Me.Label21)
        Me.pnlPrint.Controls.Add(Me.Label13)
        Me.pnlPrint.Controls.Add(Me.Label12)
        Me.pnlPrint.Controls.Add(Me.lblExamRatePercent)
        Me.pnlPrint.Controls.Add(Me.pnlQuestListHeader2)
        Me.pnlPrint.Controls.Add(Me.pnlQuestList2)
        Me.pnlPrint.Controls.Add(Me.lblAppName)
        Me.pnlPrint.Controls.Add(Me.Label6)
        Me.pnlPrint.Controls.Add(Me.pnlStandardList)
        Me.pnlPrint.Controls.Add(Me.pnlQuestList)
        Me.pnlPrint.Controls.Add(Me.lblExamRate)
        Me.pnlPrint.Controls.Add(Me.pnlQuestListHeader)
        Me.pnlPrint.Controls.Add(Me.Label3)
        Me.pnlPrint.Controls.Add(Me.lblStartDateName)
        Me.pnlPrint.Controls.Add(Me.Label2)
        Me.pnlPrint.Controls.Add(Me.lblName)
        Me.pnlPrint.Controls.Add(Me.Label5)
        Me.pnlPrint.Controls.Add(Me.lblExamTimeName)
        Me.pnlPrint.Controls.Add(Me.lblTextName)
        Me.pnlPrint.Controls.Add(Me.lblReviewTimeName)
        Me.pnlPrint.Controls.Add(Me.Label18)
        Me.pnlPrint.Controls.Add(Me.lblReviewTime)
        Me.pnlPrint.Controls.Add(Me.lblLevelName)
        Me.pnlPrint.Controls.Add(Me.lblExamTime)
        Me.pnlPrint.Controls.Add(Me.Label16)
        Me.pnlPrint.Controls.Add(Me.lblStartDate)
        Me.pnlPrint.Controls.Add(Me.lblSelectExam)
        Me.pnlPrint.Controls.Add(Me.chkUseTimeCount)
        Me.pnlPrint.Controls.Add(Me.Label11)
        Me.pnlPrint.Controls.Add(Me.chkUseResult)
        Me.pnlPrint.Controls.Add(Me.chkUseAnswer)
        Me.pnlPrint.Controls.Add(Me.lblStandard)
        Me.pnlPrint.Controls.Add(Me.picRadar)
        Me.pnlPrint.Controls.Add(Me.lblQuest)
        Me.pnlPrint.Font = New System.Drawing.Font("メイリオ", 9.0!)
        Me.pnlPrint.Location = New System.Drawing.Point(19, 0)
        Me.pnlPrint.Name = "pnlPrint"
        Me.pnlPrint.Size = New System.Drawing.Size(945, 1570)
        Me.pnlPrint.TabIndex = 72
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("メイリオ", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.Black
        Me.Label21.Location = New System.Drawing.Point(667, 177)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(212, 18)
        Me.Label21.TabIndex = 77
        Me.Label21.Text = "試験中に解答動画を見る"
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("メイリオ", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(667, 152)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(212, 18)
        Me.Label13.TabIndex = 76
        Me.Label13.Text = "試験中に採点する"
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("メイリオ", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(667, 127)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(212, 18)
        Me.Label12.TabIndex = 75
        Me.Label12.Text = "試験時間をカウントしない"
        '
        'pnlQuestListHeader2
        '
        Me.pnlQuestListHeader2.Controls.Add(Me.Label7)
        Me.pnlQuestListHeader2.Controls.Add(Me.Label8)
        Me.pnlQuestListHeader2.Controls.Add(Me.Label14)
        Me.pnlQuestListHeader2.Controls.Add(Me.Label17)
        Me.pnlQuestListHeader2.Controls.Add(Me.Label19)
        Me.pnlQuestListHeader2.Location = New System.Drawing.Point(479, 499)
        Me.pnlQuestListHeader2.Name = "pnlQuestListHeader2"
        Me.pnlQuestListHeader2.Size = New System.Drawing.Size(400, 40)
        Me.pnlQuestListHeader2.TabIndex = 74
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("メイリオ", 11.0!)
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(323, 3)
        Me.Label7.Margin = New System.Windows.Forms.Padding(0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(85, 34)
        Me.Label7.TabIndex = 31
        Me.Label7.Text = "出題範囲"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("メイリオ", 11.0!)
        Me.Label8.ForeColor = System.Drawing.Color.White
        Me.Label8.Location = New System.Drawing.Point(280, 3)
        Me.Label8.Margin = New System.Windows.Forms.Padding(0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(44, 35)
        Me.Label8.TabIndex = 31
        Me.Label8.Text = "採点"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.SteelBlue
        Me.Label14.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(0, 39)
        Me.Label14.Margin = New System.Windows.Forms.Padding(0)
        Me.Label14.MaximumSize = New System.Drawing.Size(0, 1)
        Me.Label14.MinimumSize = New System.Drawing.Size(0, 1)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(400, 1)
        Me.Label14.TabIndex = 72
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.SteelBlue
        Me.Label17.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(0, 0)
        Me.Label17.Margin = New System.Windows.Forms.Padding(0)
        Me.Label17.MaximumSize = New System.Drawing.Size(0, 1)
        Me.Label17.MinimumSize = New System.Drawing.Size(0, 1)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(400, 1)
        Me.Label17.TabIndex = 71
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Font = New System.Drawing.Font("メイリオ", 11.0!)
        Me.Label19.ForeColor = System.Drawing.Color.White
        Me.Label19.Location = New System.Drawing.Point(94, 3)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(84, 34)
        Me.Label19.TabIndex = 30
        Me.Label19.Text = "問題"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlQuestList2
        '
        Me.pnlQuestList2.Controls.Add(Me.Label20)
        Me.pnlQuestList2.Location = New System.Drawing.Point(479, 537)
        Me.pnlQuestList2.Name = "pnlQuestList2"
        Me.pnlQuestList2.Size = New System.Drawing.Size(400, 970)
        Me.pnlQuestList2.TabIndex = 73
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.SteelBlue
        Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label20.Location = New System.Drawing.Point(0, 550)
        Me.Label20.Margin = New System.Windows.Forms.Padding(0)
        Me.Label20.MaximumSize = New System.Drawing.Size(0, 1)
        Me.Label20.MinimumSize = New System.Drawing.Size(0, 1)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(400, 1)
        Me.Label20.TabIndex = 72
        '
        'lblName
        '
        Me.lblName.Font = New System.Drawing.Font("メイリオ", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName.ForeColor = System.Drawing.Color.Black
        Me.lblName.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.lblName.Location = New System.Drawing.Point(58, 90)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(818, 24)
        Me.lblName.TabIndex = 15
        Me.lblName.Text = "試験結果"
        '
        'velrovikPrintResult
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(945, 780)
        Me.Controls.Add(Me.pnlPrint)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "velrovikPrintResult"
        Me.ShowInTaskbar = False
        Me.Text = "velrovikPrintResult"
        Me.pnlQuestList.ResumeLayout(False)
        CType(Me.picRadar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlQuestListHeader.ResumeLayout(False)
        Me.pnlPrint.ResumeLayout(False)
        Me.pnlQuestListHeader2.ResumeLayout(False)
        Me.pnlQuestList2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlQuestList As System.Windows.Forms.Panel
    Friend WithEvents pnlStandardList As System.Windows.Forms.Panel
    Friend WithEvents chkUseAnswer As System.Windows.Forms.CheckBox
    Friend WithEvents chkUseResult As System.Windows.Forms.CheckBox
    Friend WithEvents chkUseTimeCount As System.Windows.Forms.CheckBox
    Friend WithEvents lblStartDate As System.Windows.Forms.Label
    Friend WithEvents lblExamTime As System.Windows.Forms.Label
    Friend WithEvents lblReviewTime As System.Windows.Forms.Label
    Friend WithEvents lblReviewTimeName As System.Windows.Forms.Label
    Friend WithEvents lblExamTimeName As System.Windows.Forms.Label
    Friend WithEvents lblStartDateName As System.Windows.Forms.Label
    Friend WithEvents picRadar As System.Windows.Forms.PictureBox
    Friend WithEvents lblQuest As System.Windows.Forms.Label
    Friend WithEvents lblStandard As System.Windows.Forms.Label
    Friend WithEvents lblAppName As System.Windows.Forms.Label
    Friend WithEvents lblSelectExam As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblExamRate As System.Windows.Forms.Label
    Friend WithEvents lblExamRatePercent As System.Windows.Forms.Label
    Friend WithEvents pnlQuestListHeader As System.Windows.Forms.Panel
    Friend WithEvents lblQuestName As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents lblLevelName As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents lblTextName As System.Windows.Forms.Label
    Friend WithEvents pnlQuestList2 As System.Windows.Forms.Panel
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Public WithEvents pnlPrint As System.Windows.Forms.Panel
    Friend WithEvents pnlQuestListHeader2 As System.Windows.Forms.Panel
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
End Class
