<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class velrovikExamProgressBar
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
        Me.pnlForm = New MOS365.AppPanel()
        Me.MarkPanel = New MOS365.AppPanel()
        Me.picRateScale = New System.Windows.Forms.PictureBox()
        Me.picRate = New System.Windows.Forms.PictureBox()
        Me.MarkWaitLabel = New System.Windows.Forms.Label()
        Me.MarkLabel = New System.Windows.Forms.Label()
        Me.pnlForm.SuspendLayout()
        Me.MarkPanel.SuspendLayout()
        CType(Me.picRateScale, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picRate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlForm
        '
        Me.pnlForm.BackColor = System.Drawing.Color.Black
        Me.pnlForm.Controls.Add(Me.MarkPanel)
        Me.pnlForm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlForm.Location = New System.Drawing.Point(0, 0)
        Me.pnlForm.Name = "pnlForm"
        Me.pnlForm.Size = New System.Drawing.Size(1004, 640)
        Me.pnlForm.TabIndex = 1
        '
        'MarkPanel
        '
        Me.MarkPanel.BackColor = System.Drawing.Color.White
        Me.MarkPanel.Controls.Add(Me.picRateScale)
        Me.MarkPanel.Controls.Add(Me.picRate)
        Me.MarkPanel.Controls.Add(Me.MarkWaitLabel)
        Me.MarkPanel.Controls.Add(Me.MarkLabel)
        Me.MarkPanel.Location = New System.Drawing.Point(294, 190)
        Me.MarkPanel.Name = "MarkPanel"
        Me.MarkPanel.Size = New System.Drawing.Size(412, 230)
        Me.MarkPanel.TabIndex = 2
        '
        'picRateScale
        '
        Me.picRateScale.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.picRateScale.Location = New System.Drawing.Point(47, 92)
        Me.picRateScale.Name = "picRateScale"
        Me.picRateScale.Size = New System.Drawing.Size(323, 16)
        Me.picRateScale.TabIndex = 48
        Me.picRateScale.TabStop = False
        '
        'picRate
        '
        Me.picRate.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.picRate.Location = New System.Drawing.Point(50, 108)
        Me.picRate.Name = "picRate"
        Me.picRate.Size = New System.Drawing.Size(312, 30)
        Me.picRate.TabIndex = 49
        Me.picRate.TabStop = False
        '
        'MarkWaitLabel
        '
        Me.MarkWaitLabel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.MarkWaitLabel.AutoSize = True
        Me.MarkWaitLabel.BackColor = System.Drawing.Color.White
        Me.MarkWaitLabel.Font = New System.Drawing.Font("メイリオ", 12.0!)
        Me.MarkWaitLabel.ForeColor = System.Drawing.SystemColors.InfoText
        Me.MarkWaitLabel.Location = New System.Drawing.Point(114, 165)
        Me.MarkWaitLabel.Name = "MarkWaitLabel"
        Me.MarkWaitLabel.Size = New System.Drawing.Size(186, 24)
        Me.MarkWaitLabel.TabIndex = 2
        Me.MarkWaitLabel.Text = "しばらくお待ちください"
        Me.MarkWaitLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MarkLabel
        '
        Me.MarkLabel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.MarkLabel.AutoSize = True
        Me.MarkLabel.BackColor = System.Drawing.Color.White
        Me.MarkLabel.Font = New System.Drawing.Font("メイリオ", 18.0!, System.Drawing.FontStyle.Bold)
        Me.MarkLabel.ForeColor = System.Drawing.SystemColors.InfoText
        Me.MarkLabel.Location = New System.Drawing.Point(151, 38)
        Me.MarkLabel.Name = "MarkLabel"
        Me.MarkLabel.Size = New System.Drawing.Size(103, 36)
        Me.MarkLabel.TabIndex = 1
        Me.MarkLabel.Text = "採 点 中"
        Me.MarkLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'velrovikExamProgressBar
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1004, 640)
        Me.Controls.Add(Me.pnlForm)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "velrovikExamProgressBar"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.TopMost = True
        Me.pnlForm.ResumeLayout(False)
        Me.MarkPanel.ResumeLayout(False)
        Me.MarkPanel.PerformLayout()
        CType(Me.picRateScale, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picRate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents MarkLabel As Label
    Friend WithEvents pnlForm As AppPanel
    Friend WithEvents MarkPanel As AppPanel
    Friend WithEvents MarkWaitLabel As Label
    Friend WithEvents picRateScale As PictureBox
    Friend WithEvents picRate As PictureBox
End Class
