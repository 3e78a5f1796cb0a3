<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucResultQuestExamHeader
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
        Me.lblText = New System.Windows.Forms.Label()
        Me.pnlResult = New System.Windows.Forms.Panel()
        Me.pnlStandard = New System.Windows.Forms.Panel()
        Me.SuspendLayout()
        '
        'lblText
        '
        Me.lblText.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblText.Font = New System.Drawing.Font("メイリオ", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblText.ForeColor = System.Drawing.Color.Black
        Me.lblText.Location = New System.Drawing.Point(0, 0)
        Me.lblText.Name = "lblText"
        Me.lblText.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.lblText.Size = New System.Drawing.Size(740, 32)
        Me.lblText.TabIndex = 23
        Me.lblText.Text = "第0回模擬試験"
        Me.lblText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlResult
        '
        Me.pnlResult.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlResult.Font = New System.Drawing.Font("メイリオ", 9.0!)
        Me.pnlResult.Location = New System.Drawing.Point(852, 0)
        Me.pnlResult.MaximumSize = New System.Drawing.Size(70, 0)
        Me.pnlResult.MinimumSize = New System.Drawing.Size(70, 0)
        Me.pnlResult.Name = "pnlResult"
        Me.pnlResult.Size = New System.Drawing.Size(70, 32)
        Me.pnlResult.TabIndex = 75
        '
        'pnlStandard
        '
        Me.pnlStandard.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlStandard.Font = New System.Drawing.Font("メイリオ", 9.0!)
        Me.pnlStandard.Location = New System.Drawing.Point(922, 0)
        Me.pnlStandard.MaximumSize = New System.Drawing.Size(70, 0)
        Me.pnlStandard.MinimumSize = New System.Drawing.Size(60, 0)
        Me.pnlStandard.Name = "pnlStandard"
        Me.pnlStandard.Size = New System.Drawing.Size(69, 32)
        Me.pnlStandard.TabIndex = 76
        '
        'ucResultQuestExamHeader
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.lblText)
        Me.Controls.Add(Me.pnlResult)
        Me.Controls.Add(Me.pnlStandard)
        Me.Name = "ucResultQuestExamHeader"
        Me.Size = New System.Drawing.Size(991, 32)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblText As Label
    Friend WithEvents pnlResult As Panel
    Friend WithEvents pnlStandard As Panel
End Class
