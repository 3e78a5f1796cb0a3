<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ucResultQuestCategoryHeader
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.pnlResult = New System.Windows.Forms.Panel()
        Me.pnlStandard = New System.Windows.Forms.Panel()
        Me.pnlReview = New System.Windows.Forms.Panel()
        Me.pcpReview = New MOS365.ucPictureCheckboxPanel()
        Me.pnlAnswer = New System.Windows.Forms.Panel()
        Me.pbpAnswer = New MOS365.ucPictureButtonPanel()
        Me.lblLeftLine = New System.Windows.Forms.Label()
        Me.lblRightLine = New System.Windows.Forms.Label()
        Me.pnlReview.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitle.Font = New System.Drawing.Font("メイリオ", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.ForeColor = System.Drawing.Color.White
        Me.lblTitle.Location = New System.Drawing.Point(51, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.lblTitle.Size = New System.Drawing.Size(739, 27)
        Me.lblTitle.TabIndex = 23
        Me.lblTitle.Text = "カテゴリー"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlResult
        '
        Me.pnlResult.BackColor = System.Drawing.Color.Transparent
        Me.pnlResult.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlResult.Location = New System.Drawing.Point(790, 0)
        Me.pnlResult.MaximumSize = New System.Drawing.Size(70, 0)
        Me.pnlResult.MinimumSize = New System.Drawing.Size(70, 0)
        Me.pnlResult.Name = "pnlResult"
        Me.pnlResult.Size = New System.Drawing.Size(70, 27)
        Me.pnlResult.TabIndex = 75
        '
        'pnlStandard
        '
        Me.pnlStandard.BackColor = System.Drawing.Color.Transparent
        Me.pnlStandard.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlStandard.Location = New System.Drawing.Point(930, 0)
        Me.pnlStandard.MaximumSize = New System.Drawing.Size(60, 0)
        Me.pnlStandard.MinimumSize = New System.Drawing.Size(60, 0)
        Me.pnlStandard.Name = "pnlStandard"
        Me.pnlStandard.Size = New System.Drawing.Size(60, 27)
        Me.pnlStandard.TabIndex = 76
        '
        'pnlReview
        '
        Me.pnlReview.AutoSize = True
        Me.pnlReview.BackColor = System.Drawing.Color.Transparent
        Me.pnlReview.Controls.Add(Me.pcpReview)
        Me.pnlReview.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlReview.Location = New System.Drawing.Point(1, 0)
        Me.pnlReview.MaximumSize = New System.Drawing.Size(50, 0)
        Me.pnlReview.MinimumSize = New System.Drawing.Size(50, 0)
        Me.pnlReview.Name = "pnlReview"
        Me.pnlReview.Size = New System.Drawing.Size(50, 27)
        Me.pnlReview.TabIndex = 77
        '
        'pcpReview
        '
        Me.pcpReview.Checked = False
        Me.pcpReview.Location = New System.Drawing.Point(34, 4)
        Me.pcpReview.Name = "pcpReview"
        Me.pcpReview.Size = New System.Drawing.Size(16, 16)
        Me.pcpReview.TabIndex = 27
        '
        'pnlAnswer
        '
        Me.pnlAnswer.AutoScroll = True
        Me.pnlAnswer.BackColor = System.Drawing.Color.Transparent
        Me.pnlAnswer.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlAnswer.Location = New System.Drawing.Point(860, 0)
        Me.pnlAnswer.MaximumSize = New System.Drawing.Size(70, 0)
        Me.pnlAnswer.MinimumSize = New System.Drawing.Size(70, 0)
        Me.pnlAnswer.Name = "pnlAnswer"
        Me.pnlAnswer.Size = New System.Drawing.Size(70, 27)
        Me.pnlAnswer.TabIndex = 78
        '
        'pbpAnswer
        '
        Me.pbpAnswer.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pbpAnswer.Location = New System.Drawing.Point(350, 4)
        Me.pbpAnswer.Name = "pbpAnswer"
        Me.pbpAnswer.Size = New System.Drawing.Size(100, 19)
        Me.pbpAnswer.TabIndex = 76
        '
        'lblLeftLine
        '
        Me.lblLeftLine.BackColor = System.Drawing.Color.Black
        Me.lblLeftLine.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblLeftLine.Location = New System.Drawing.Point(0, 0)
        Me.lblLeftLine.MaximumSize = New System.Drawing.Size(1, 0)
        Me.lblLeftLine.MinimumSize = New System.Drawing.Size(1, 0)
        Me.lblLeftLine.Name = "lblLeftLine"
        Me.lblLeftLine.Size = New System.Drawing.Size(1, 27)
        Me.lblLeftLine.TabIndex = 8
        '
        'lblRightLine
        '
        Me.lblRightLine.BackColor = System.Drawing.Color.Black
        Me.lblRightLine.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblRightLine.Location = New System.Drawing.Point(990, 0)
        Me.lblRightLine.MaximumSize = New System.Drawing.Size(1, 0)
        Me.lblRightLine.MinimumSize = New System.Drawing.Size(1, 0)
        Me.lblRightLine.Name = "lblRightLine"
        Me.lblRightLine.Size = New System.Drawing.Size(1, 27)
        Me.lblRightLine.TabIndex = 8
        '
        'ucResultQuestCategoryHeader
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.pbpAnswer)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.pnlReview)
        Me.Controls.Add(Me.pnlResult)
        Me.Controls.Add(Me.lblLeftLine)
        Me.Controls.Add(Me.pnlAnswer)
        Me.Controls.Add(Me.pnlStandard)
        Me.Controls.Add(Me.lblRightLine)
        Me.Name = "ucResultQuestCategoryHeader"
        Me.Size = New System.Drawing.Size(991, 27)
        Me.pnlReview.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblTitle As Label
    Friend WithEvents pnlResult As Panel
    Friend WithEvents pnlStandard As Panel
    Friend WithEvents pnlReview As Panel
    Friend WithEvents pnlAnswer As Panel
    Friend WithEvents lblLeftLine As Label
    Friend WithEvents lblRightLine As Label
    Friend WithEvents pbpAnswer As ucPictureButtonPanel
    Friend WithEvents pcpReview As ucPictureCheckboxPanel
End Class
