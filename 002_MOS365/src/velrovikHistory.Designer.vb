<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class velrovikHistory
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
        Me.pnlResultListHeader = New System.Windows.Forms.Panel()
        Me.lblRate = New System.Windows.Forms.Label()
        Me.lblStartDate = New System.Windows.Forms.Label()
        Me.lblCount = New System.Windows.Forms.Label()
        Me.lblExamNo = New System.Windows.Forms.Label()
        Me.pnlHeader = New System.Windows.Forms.Panel()
        Me.lblHeadLine = New System.Windows.Forms.Label()
        Me.picTitle = New System.Windows.Forms.PictureBox()
        Me.pnlFooter = New System.Windows.Forms.Panel()
        Me.pbpExit = New MOS365.ucPictureButtonPanel()
        Me.pbpStartMenu = New MOS365.ucPictureButtonPanel()
        Me.pnlResultList = New MOS365.AppPanel()
        Me.appPanel1 = New MOS365.AppPanel()
        Me.pnlResultListHeader.SuspendLayout()
        Me.pnlHeader.SuspendLayout()
        CType(Me.picTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFooter.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlResultListHeader
        '
        Me.pnlResultListHeader.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.pnlResultListHeader.Controls.Add(Me.lblRate)
        Me.pnlResultListHeader.Controls.Add(Me.lblStartDate)
        Me.pnlResultListHeader.Controls.Add(Me.lblCount)
        Me.pnlResultListHeader.Controls.Add(Me.lblExamNo)
        Me.pnlResultListHeader.Location = New System.Drawing.Point(85, 75)
        Me.pnlResultListHeader.Name = "pnlResultListHeader"
        Me.pnlResultListHeader.Size = New System.Drawing.Size(1097, 30)
        Me.pnlResultListHeader.TabIndex = 1
        '
        'lblRate
        '
        Me.lblRate.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblRate.BackColor = System.Drawing.SystemColors.ControlDark
        Me.lblRate.Font = New System.Drawing.Font("メイリオ", 9.0!)
        Me.lblRate.ForeColor = System.Drawing.Color.White
        Me.lblRate.Location = New System.Drawing.Point(483, 2)
        Me.lblRate.Name = "lblRate"
        Me.lblRate.Size = New System.Drawing.Size(297, 26)
        Me.lblRate.TabIndex = 0
        Me.lblRate.Text = "正答率"
        Me.lblRate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblStartDate
        '
        Me.lblStartDate.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblStartDate.BackColor = System.Drawing.SystemColors.ControlDark
        Me.lblStartDate.Font = New System.Drawing.Font("メイリオ", 9.0!)
        Me.lblStartDate.ForeColor = System.Drawing.Color.White
        Me.lblStartDate.Location = New System.Drawing.Point(345, 2)
        Me.lblStartDate.Name = "lblStartDate"
        Me.lblStartDate.Size = New System.Drawing.Size(70, 26)
        Me.lblStartDate.TabIndex = 0
        Me.lblStartDate.Text = "実施日"
        Me.lblStartDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCount
        '
        Me.lblCount.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblCount.BackColor = System.Drawing.SystemColors.ControlDark
        Me.lblCount.Font = New System.Drawing.Font("メイリオ", 9.0!)
        Me.lblCount.ForeColor = System.Drawing.Color.White
        Me.lblCount.Location = New System.Drawing.Point(220, 2)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(50, 26)
        Me.lblCount.TabIndex = 0
        Me.lblCount.Text = "回"
        Me.lblCount.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblExamNo
        '
        Me.lblExamNo.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblExamNo.BackColor = System.Drawing.SystemColors.ControlDark
        Me.lblExamNo.Font = New System.Drawing.Font("メイリオ", 9.0!)
        Me.lblExamNo.ForeColor = System.Drawing.Color.White
        Me.lblExamNo.Location = New System.Drawing.Point(50, 2)
        Me.lblExamNo.Name = "lblExamNo"
        Me.lblExamNo.Size = New System.Drawing.Size(95, 26)
        Me.lblExamNo.TabIndex = 0
        Me.lblExamNo.Text = "試験回"
        Me.lblExamNo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlHeader
        '
        Me.pnlHeader.Controls.Add(Me.lblHeadLine)
        Me.pnlHeader.Controls.Add(Me.picTitle)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlHeader.MaximumSize = New System.Drawing.Size(0, 75)
        Me.pnlHeader.MinimumSize = New System.Drawing.Size(0, 75)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(1264, 75)
        Me.pnlHeader.TabIndex = 0
        '
        'lblHeadLine
        '
        Me.lblHeadLine.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblHeadLine.Location = New System.Drawing.Point(0, 74)
        Me.lblHeadLine.MaximumSize = New System.Drawing.Size(0, 1)
        Me.lblHeadLine.MinimumSize = New System.Drawing.Size(0, 1)
        Me.lblHeadLine.Name = "lblHeadLine"
        Me.lblHeadLine.Size = New System.Drawing.Size(1264, 1)
        Me.lblHeadLine.TabIndex = 51
        '
        'picTitle
        '
        Me.picTitle.Location = New System.Drawing.Point(0, 0)
        Me.picTitle.MaximumSize = New System.Drawing.Size(170, 71)
        Me.picTitle.MinimumSize = New System.Drawing.Size(170, 71)
        Me.picTitle.Name = "picTitle"
        Me.picTitle.Size = New System.Drawing.Size(170, 71)
        Me.picTitle.TabIndex = 2
        Me.picTitle.TabStop = False
        '
        'pnlFooter
        '
        Me.pnlFooter.BackColor = System.Drawing.SystemColors.Control
        Me.pnlFooter.Controls.Add(Me.pbpExit)
        Me.pnlFooter.Controls.Add(Me.pbpStartMenu)
        Me.pnlFooter.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlFooter.Location = New System.Drawing.Point(0, 651)
        Me.pnlFooter.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlFooter.MaximumSize = New System.Drawing.Size(0, 38)
        Me.pnlFooter.MinimumSize = New System.Drawing.Size(0, 38)
        Me.pnlFooter.Name = "pnlFooter"
        Me.pnlFooter.Size = New System.Drawing.Size(1264, 38)
        Me.pnlFooter.TabIndex = 0
        '
        'pbpExit
        '
        Me.pbpExit.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.pbpExit.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pbpExit.Location = New System.Drawing.Point(1123, 7)
        Me.pbpExit.Name = "pbpExit"
        Me.pbpExit.Size = New System.Drawing.Size(110, 24)
        Me.pbpExit.TabIndex = 6
        '
        'pbpStartMenu
        '
        Me.pbpStartMenu.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.pbpStartMenu.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pbpStartMenu.Location = New System.Drawing.Point(1007, 7)
        Me.pbpStartMenu.Name = "pbpStartMenu"
        Me.pbpStartMenu.Size = New System.Drawing.Size(110, 24)
        Me.pbpStartMenu.TabIndex = 0
        '
        'pnlResultList
        '
        Me.pnlResultList.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.pnlResultList.AutoScroll = True
        Me.pnlResultList.Location = New System.Drawing.Point(85, 105)
        Me.pnlResultList.Margin = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.pnlResultList.Name = "pnlResultList"
        Me.pnlResultList.Size = New System.Drawing.Size(1097, 549)
        Me.pnlResultList.TabIndex = 0
        '
        'appPanel1
        '
        Me.appPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.appPanel1.AutoScroll = True
        Me.appPanel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(144, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.appPanel1.Location = New System.Drawing.Point(85, 105)
        Me.appPanel1.Margin = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.appPanel1.Name = "appPanel1"
        Me.appPanel1.Size = New System.Drawing.Size(1098, 549)
        Me.appPanel1.TabIndex = 0
        '
        'velrovikHistory
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoScroll = True
        Me.AutoScrollMinSize = New System.Drawing.Size(1256, 650)
        Me.ClientSize = New System.Drawing.Size(1264, 689)
        Me.Controls.Add(Me.pnlFooter)
        Me.Controls.Add(Me.pnlResultListHeader)
        Me.Controls.Add(Me.pnlResultList)
        Me.Controls.Add(Me.pnlHeader)
        Me.Controls.Add(Me.appPanel1)
        Me.Name = "velrovikHistory"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "velrovikResult"
        Me.pnlResultListHeader.ResumeLayout(False)
        Me.pnlHeader.ResumeLayout(False)
        CType(Me.picTitle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFooter.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlResultList As AppPanel
    Friend WithEvents appPanel1 As AppPanel
    Friend WithEvents pnlHeader As Panel
    Friend WithEvents pnlFooter As Panel
    Friend WithEvents pbpStartMenu As ucPictureButtonPanel
    Friend WithEvents pbpExit As ucPictureButtonPanel
    Friend WithEvents pnlResultListHeader As Panel
    Friend WithEvents lblExamNo As Label
    Friend WithEvents lblCount As Label
    Friend WithEvents lblStartDate As Label
    Friend WithEvents lblRate As Label
    Friend WithEvents picTitle As PictureBox
    Friend WithEvents lblHeadLine As Label
End Class
