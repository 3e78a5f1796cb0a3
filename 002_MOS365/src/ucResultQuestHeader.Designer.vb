<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucResultQuestHeader
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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
        Me.lblQuestName = New System.Windows.Forms.Label()
        Me.lblResult = New System.Windows.Forms.Label()
        Me.lblStandard = New System.Windows.Forms.Label()
        Me.lblMark = New System.Windows.Forms.Label()
        Me.lblScroll = New System.Windows.Forms.Label()
        Me.lblFinMark = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblQuestName
        '
        Me.lblQuestName.BackColor = System.Drawing.SystemColors.ControlDark
        Me.lblQuestName.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblQuestName.Font = New System.Drawing.Font("メイリオ", 10.5!)
        Me.lblQuestName.ForeColor = System.Drawing.Color.White
        Me.lblQuestName.Location = New System.Drawing.Point(0, 0)
        Me.lblQuestName.Name = "lblQuestName"
        Me.lblQuestName.Padding = New System.Windows.Forms.Padding(18, 0, 0, 0)
        Me.lblQuestName.Size = New System.Drawing.Size(380, 32)
        Me.lblQuestName.TabIndex = 1
        Me.lblQuestName.Text = "問題"
        Me.lblQuestName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblResult
        '
        Me.lblResult.BackColor = System.Drawing.SystemColors.ControlDark
        Me.lblResult.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblResult.Font = New System.Drawing.Font("メイリオ", 10.0!)
        Me.lblResult.ForeColor = System.Drawing.Color.White
        Me.lblResult.Location = New System.Drawing.Point(520, 0)
        Me.lblResult.MaximumSize = New System.Drawing.Size(66, 0)
        Me.lblResult.MinimumSize = New System.Drawing.Size(66, 0)
        Me.lblResult.Name = "lblResult"
        Me.lblResult.Size = New System.Drawing.Size(66, 32)
        Me.lblResult.TabIndex = 1
        Me.lblResult.Text = "採点結果"
        Me.lblResult.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblStandard
        '
        Me.lblStandard.BackColor = System.Drawing.SystemColors.ControlDark
        Me.lblStandard.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblStandard.Font = New System.Drawing.Font("メイリオ", 10.0!)
        Me.lblStandard.ForeColor = System.Drawing.Color.White
        Me.lblStandard.Location = New System.Drawing.Point(586, 0)
        Me.lblStandard.MaximumSize = New System.Drawing.Size(66, 0)
        Me.lblStandard.MinimumSize = New System.Drawing.Size(66, 0)
        Me.lblStandard.Name = "lblStandard"
        Me.lblStandard.Size = New System.Drawing.Size(66, 32)
        Me.lblStandard.TabIndex = 1
        Me.lblStandard.Text = "出題範囲"
        Me.lblStandard.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMark
        '
        Me.lblMark.BackColor = System.Drawing.SystemColors.ControlDark
        Me.lblMark.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblMark.Font = New System.Drawing.Font("メイリオ", 10.0!)
        Me.lblMark.ForeColor = System.Drawing.Color.White
        Me.lblMark.Location = New System.Drawing.Point(454, 0)
        Me.lblMark.MaximumSize = New System.Drawing.Size(66, 0)
        Me.lblMark.MinimumSize = New System.Drawing.Size(66, 0)
        Me.lblMark.Name = "lblMark"
        Me.lblMark.Size = New System.Drawing.Size(66, 32)
        Me.lblMark.TabIndex = 1
        Me.lblMark.Text = "見直し"
        Me.lblMark.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblScroll
        '
        Me.lblScroll.BackColor = System.Drawing.SystemColors.ControlDark
        Me.lblScroll.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblScroll.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblScroll.ForeColor = System.Drawing.Color.White
        Me.lblScroll.Location = New System.Drawing.Point(652, 0)
        Me.lblScroll.MaximumSize = New System.Drawing.Size(18, 0)
        Me.lblScroll.MinimumSize = New System.Drawing.Size(18, 0)
        Me.lblScroll.Name = "lblScroll"
        Me.lblScroll.Size = New System.Drawing.Size(18, 32)
        Me.lblScroll.TabIndex = 2
        '
        'lblFinMark
        '
        Me.lblFinMark.BackColor = System.Drawing.SystemColors.ControlDark
        Me.lblFinMark.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblFinMark.Font = New System.Drawing.Font("メイリオ", 10.0!)
        Me.lblFinMark.ForeColor = System.Drawing.Color.White
        Me.lblFinMark.Location = New System.Drawing.Point(388, 0)
        Me.lblFinMark.MaximumSize = New System.Drawing.Size(66, 0)
        Me.lblFinMark.MinimumSize = New System.Drawing.Size(66, 0)
        Me.lblFinMark.Name = "lblFinMark"
        Me.lblFinMark.Size = New System.Drawing.Size(66, 32)
        Me.lblFinMark.TabIndex = 1
        Me.lblFinMark.Text = "解答済み"
        Me.lblFinMark.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ucResultQuestHeader
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoSize = True
        Me.Controls.Add(Me.lblQuestName)
        Me.Controls.Add(Me.lblFinMark)
        Me.Controls.Add(Me.lblMark)
        Me.Controls.Add(Me.lblResult)
        Me.Controls.Add(Me.lblStandard)
        Me.Controls.Add(Me.lblScroll)
        Me.Name = "ucResultQuestHeader"
        Me.Size = New System.Drawing.Size(670, 32)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblQuestName As Label
    Friend WithEvents lblResult As Label
    Friend WithEvents lblStandard As Label
    Friend WithEvents lblMark As Label
    Friend WithEvents lblScroll As Label
    Friend WithEvents lblFinMark As Label
End Class
