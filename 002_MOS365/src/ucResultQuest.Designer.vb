<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucResultQuest
    Inherits System.Windows.Forms.UserControl

    'UserControl は、コンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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
        Me.pnlResult = New System.Windows.Forms.Panel()
        Me.picResult = New System.Windows.Forms.PictureBox()
        Me.pnlStandard = New System.Windows.Forms.Panel()
        Me.lblRightLine = New System.Windows.Forms.Label()
        Me.picStandardNo = New System.Windows.Forms.PictureBox()
        Me.pnlReview = New System.Windows.Forms.Panel()
        Me.lblBottomLine = New System.Windows.Forms.Label()
        Me.lblQuestBase = New System.Windows.Forms.Label()
        Me.lblTitleNo = New System.Windows.Forms.Label()
        Me.lblLeftLine = New System.Windows.Forms.Label()
        Me.pnlMark = New System.Windows.Forms.Panel()
        Me.mark = New System.Windows.Forms.PictureBox()
        Me.pnlFinMark = New System.Windows.Forms.Panel()
        Me.finmark = New System.Windows.Forms.PictureBox()
        Me.pcpReview = New MOS365.ucPictureCheckboxPanel()
        Me.pnlResult.SuspendLayout()
        CType(Me.picResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlStandard.SuspendLayout()
        CType(Me.picStandardNo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlReview.SuspendLayout()
        Me.pnlMark.SuspendLayout()
        CType(Me.mark, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFinMark.SuspendLayout()
        CType(Me.finmark, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlResult
        '
        Me.pnlResult.Controls.Add(Me.picResult)
        Me.pnlResult.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlResult.Location = New System.Drawing.Point(857, 0)
        Me.pnlResult.MaximumSize = New System.Drawing.Size(66, 0)
        Me.pnlResult.MinimumSize = New System.Drawing.Size(66, 0)
        Me.pnlResult.Name = "pnlResult"
        Me.pnlResult.Size = New System.Drawing.Size(66, 52)
        Me.pnlResult.TabIndex = 75
        '
        'picResult
        '
        Me.picResult.Location = New System.Drawing.Point(24, 5)
        Me.picResult.Name = "picResult"
        Me.picResult.Size = New System.Drawing.Size(14, 14)
        Me.picResult.TabIndex = 75
        Me.picResult.TabStop = False
        '
        'pnlStandard
        '
        Me.pnlStandard.Controls.Add(Me.lblRightLine)
        Me.pnlStandard.Controls.Add(Me.picStandardNo)
        Me.pnlStandard.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlStandard.Location = New System.Drawing.Point(923, 0)
        Me.pnlStandard.MaximumSize = New System.Drawing.Size(66, 0)
        Me.pnlStandard.MinimumSize = New System.Drawing.Size(66, 0)
        Me.pnlStandard.Name = "pnlStandard"
        Me.pnlStandard.Size = New System.Drawing.Size(66, 52)
        Me.pnlStandard.TabIndex = 76
        '
        'lblRightLine
        '
        Me.lblRightLine.BackColor = System.Drawing.Color.Black
        Me.lblRightLine.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblRightLine.Location = New System.Drawing.Point(65, 0)
        Me.lblRightLine.MaximumSize = New System.Drawing.Size(1, 0)
        Me.lblRightLine.MinimumSize = New System.Drawing.Size(1, 0)
        Me.lblRightLine.Name = "lblRightLine"
        Me.lblRightLine.Size = New System.Drawing.Size(1, 52)
        Me.lblRightLine.TabIndex = 46
        '
        'picStandardNo
        '
        Me.picStandardNo.Location = New System.Drawing.Point(23, 5)
        Me.picStandardNo.Name = "picStandardNo"
        Me.picStandardNo.Size = New System.Drawing.Size(13, 13)
        Me.picStandardNo.TabIndex = 45
        Me.picStandardNo.TabStop = False
        '
        'pnlReview
        '
        Me.pnlReview.Controls.Add(Me.pcpReview)
        Me.pnlReview.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlReview.Location = New System.Drawing.Point(1, 0)
        Me.pnlReview.MaximumSize = New System.Drawing.Size(75, 0)
        Me.pnlReview.MinimumSize = New System.Drawing.Size(75, 0)
        Me.pnlReview.Name = "pnlReview"
        Me.pnlReview.Size = New System.Drawing.Size(75, 52)
        Me.pnlReview.TabIndex = 77
        '
        'pcpReview
        '
        Me.pcpReview.Checked = False
        Me.pcpReview.Location = New System.Drawing.Point(59, 6)
        Me.pcpReview.Name = "pcpReview"
        Me.pcpReview.Size = New System.Drawing.Size(16, 16)
        Me.pcpReview.TabIndex = 26
        '
        'lblBottomLine
        '
        Me.lblBottomLine.BackColor = System.Drawing.Color.Black
        Me.lblBottomLine.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblBottomLine.Location = New System.Drawing.Point(1, 52)
        Me.lblBottomLine.MaximumSize = New System.Drawing.Size(0, 1)
        Me.lblBottomLine.MinimumSize = New System.Drawing.Size(0, 1)
        Me.lblBottomLine.Name = "lblBottomLine"
        Me.lblBottomLine.Size = New System.Drawing.Size(988, 1)
        Me.lblBottomLine.TabIndex = 79
        '
        'lblQuestBase
        '
        Me.lblQuestBase.AutoSize = True
        Me.lblQuestBase.Font = New System.Drawing.Font("メイリオ", 9.0!)
        Me.lblQuestBase.Location = New System.Drawing.Point(165, 0)
        Me.lblQuestBase.MaximumSize = New System.Drawing.Size(720, 0)
        Me.lblQuestBase.MinimumSize = New System.Drawing.Size(0, 23)
        Me.lblQuestBase.Name = "lblQuestBase"
        Me.lblQuestBase.Padding = New System.Windows.Forms.Padding(0, 5, 0, 5)
        Me.lblQuestBase.Size = New System.Drawing.Size(44, 28)
        Me.lblQuestBase.TabIndex = 82
        Me.lblQuestBase.Text = "問題文"
        Me.lblQuestBase.UseMnemonic = False
        '
        'lblTitleNo
        '
        Me.lblTitleNo.AutoSize = True
        Me.lblTitleNo.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTitleNo.ForeColor = System.Drawing.Color.Black
        Me.lblTitleNo.Location = New System.Drawing.Point(78, 0)
        Me.lblTitleNo.Name = "lblTitleNo"
        Me.lblTitleNo.Padding = New System.Windows.Forms.Padding(0, 5, 0, 5)
        Me.lblTitleNo.Size = New System.Drawing.Size(61, 28)
        Me.lblTitleNo.TabIndex = 83
        Me.lblTitleNo.Text = "タスク(0)"
        Me.lblTitleNo.UseMnemonic = False
        '
        'lblLeftLine
        '
        Me.lblLeftLine.BackColor = System.Drawing.Color.Black
        Me.lblLeftLine.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblLeftLine.Location = New System.Drawing.Point(0, 0)
        Me.lblLeftLine.MaximumSize = New System.Drawing.Size(1, 0)
        Me.lblLeftLine.MinimumSize = New System.Drawing.Size(1, 0)
        Me.lblLeftLine.Name = "lblLeftLine"
        Me.lblLeftLine.Size = New System.Drawing.Size(1, 53)
        Me.lblLeftLine.TabIndex = 27
        '
        'pnlMark
        '
        Me.pnlMark.Controls.Add(Me.mark)
        Me.pnlMark.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlMark.Location = New System.Drawing.Point(791, 0)
        Me.pnlMark.MaximumSize = New System.Drawing.Size(66, 0)
        Me.pnlMark.MinimumSize = New System.Drawing.Size(66, 0)
        Me.pnlMark.Name = "pnlMark"
        Me.pnlMark.Size = New System.Drawing.Size(66, 52)
        Me.pnlMark.TabIndex = 86
        '
        'mark
        '
        Me.mark.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mark.BackColor = System.Drawing.Color.Transparent
        Me.mark.Location = New System.Drawing.Point(25, 5)
        Me.mark.Name = "mark"
        Me.mark.Size = New System.Drawing.Size(15, 15)
        Me.mark.TabIndex = 3
        Me.mark.TabStop = False
        '
        'pnlFinMark
        '
        Me.pnlFinMark.Controls.Add(Me.finmark)
        Me.pnlFinMark.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlFinMark.Location = New System.Drawing.Point(725, 0)
        Me.pnlFinMark.MaximumSize = New System.Drawing.Size(66, 0)
        Me.pnlFinMark.MinimumSize = New System.Drawing.Size(66, 0)
        Me.pnlFinMark.Name = "pnlFinMark"
        Me.pnlFinMark.Size = New System.Drawing.Size(66, 52)
        Me.pnlFinMark.TabIndex = 87
        '
        'finmark
        '
        Me.finmark.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.finmark.BackColor = System.Drawing.Color.Transparent
        Me.finmark.Location = New System.Drawing.Point(25, 5)
        Me.finmark.Name = "finmark"
        Me.finmark.Size = New System.Drawing.Size(15, 15)
        Me.finmark.TabIndex = 4
        Me.finmark.TabStop = False
        '
        'ucResultQuest
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoSize = True
        Me.Controls.Add(Me.pnlFinMark)
        Me.Controls.Add(Me.pnlMark)
        Me.Controls.Add(Me.lblQuestBase)
        Me.Controls.Add(Me.lblTitleNo)
        Me.Controls.Add(Me.pnlReview)
        Me.Controls.Add(Me.pnlResult)
        Me.Controls.Add(Me.pnlStandard)
        Me.Controls.Add(Me.lblBottomLine)
        Me.Controls.Add(Me.lblLeftLine)
        Me.ForeColor = System.Drawing.Color.Black
        Me.Name = "ucResultQuest"
        Me.Size = New System.Drawing.Size(989, 53)
        Me.pnlResult.ResumeLayout(False)
        CType(Me.picResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlStandard.ResumeLayout(False)
        CType(Me.picStandardNo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlReview.ResumeLayout(False)
        Me.pnlMark.ResumeLayout(False)
        CType(Me.mark, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFinMark.ResumeLayout(False)
        CType(Me.finmark, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents pnlResult As System.Windows.Forms.Panel
    Friend WithEvents pnlStandard As System.Windows.Forms.Panel
    Friend WithEvents pnlReview As System.Windows.Forms.Panel
    Friend WithEvents lblBottomLine As System.Windows.Forms.Label
    Friend WithEvents lblQuestBase As System.Windows.Forms.Label
    Friend WithEvents picStandardNo As System.Windows.Forms.PictureBox
    Friend WithEvents picResult As System.Windows.Forms.PictureBox
    Friend WithEvents pcpReview As ucPictureCheckboxPanel
    Friend WithEvents lblTitleNo As System.Windows.Forms.Label
    Friend WithEvents lblRightLine As System.Windows.Forms.Label
    Friend WithEvents lblLeftLine As System.Windows.Forms.Label
    Friend WithEvents pnlMark As System.Windows.Forms.Panel
    Friend WithEvents mark As System.Windows.Forms.PictureBox
    Friend WithEvents pnlFinMark As System.Windows.Forms.Panel
    Friend WithEvents finmark As System.Windows.Forms.PictureBox

End Class
