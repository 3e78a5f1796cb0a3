<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucResultExam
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblCount = New System.Windows.Forms.Label()
        Me.lblStartDate = New System.Windows.Forms.Label()
        Me.picRate = New System.Windows.Forms.PictureBox()
        Me.lblUnder = New System.Windows.Forms.Label()
        Me.pbpDelete = New MOS365.ucPictureButtonPanel()
        Me.pbpResult = New MOS365.ucPictureButtonPanel()
        Me.lblLeft = New System.Windows.Forms.Label()
        Me.lblRight = New System.Windows.Forms.Label()
        Me.lblExamNo = New System.Windows.Forms.Label()
        CType(Me.picRate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblCount
        '
        Me.lblCount.Font = New System.Drawing.Font("メイリオ", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
        Me.lblCount.ForeColor = System.Drawing.Color.Black
        Me.lblCount.Location = New System.Drawing.Point(201, 6)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(63, 16)
        Me.lblCount.TabIndex = 42
        Me.lblCount.Text = "１０回目"
        Me.lblCount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblStartDate
        '
        Me.lblStartDate.Font = New System.Drawing.Font("メイリオ", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel)
        Me.lblStartDate.ForeColor = System.Drawing.Color.Black
        Me.lblStartDate.Location = New System.Drawing.Point(341, 6)
        Me.lblStartDate.Name = "lblStartDate"
        Me.lblStartDate.Size = New System.Drawing.Size(80, 16)
        Me.lblStartDate.TabIndex = 42
        Me.lblStartDate.Text = "2013.11.21"
        '
        'picRate
        '
        Me.picRate.Location = New System.Drawing.Point(478, 4)
        Me.picRate.Name = "picRate"
        Me.picRate.Size = New System.Drawing.Size(297, 17)
        Me.picRate.TabIndex = 50
        Me.picRate.TabStop = False
        '
        'lblUnder
        '
        Me.lblUnder.BackColor = System.Drawing.Color.Black
        Me.lblUnder.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblUnder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUnder.Location = New System.Drawing.Point(0, 25)
        Me.lblUnder.Margin = New System.Windows.Forms.Padding(0)
        Me.lblUnder.MaximumSize = New System.Drawing.Size(0, 1)
        Me.lblUnder.MinimumSize = New System.Drawing.Size(0, 1)
        Me.lblUnder.Name = "lblUnder"
        Me.lblUnder.Size = New System.Drawing.Size(1097, 1)
        Me.lblUnder.TabIndex = 72
        '
        'pbpDelete
        '
        Me.pbpDelete.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pbpDelete.Location = New System.Drawing.Point(901, 2)
        Me.pbpDelete.Name = "pbpDelete"
        Me.pbpDelete.Size = New System.Drawing.Size(60, 20)
        Me.pbpDelete.TabIndex = 47
        '
        'pbpResult
        '
        Me.pbpResult.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pbpResult.Location = New System.Drawing.Point(826, 2)
        Me.pbpResult.Name = "pbpResult"
        Me.pbpResult.Size = New System.Drawing.Size(60, 20)
        Me.pbpResult.TabIndex = 47
        '
        'lblLeft
        '
        Me.lblLeft.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblLeft.BackColor = System.Drawing.Color.Black
        Me.lblLeft.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLeft.Location = New System.Drawing.Point(0, 0)
        Me.lblLeft.Margin = New System.Windows.Forms.Padding(0)
        Me.lblLeft.MaximumSize = New System.Drawing.Size(1, 0)
        Me.lblLeft.MinimumSize = New System.Drawing.Size(1, 0)
        Me.lblLeft.Name = "lblLeft"
        Me.lblLeft.Size = New System.Drawing.Size(1, 26)
        Me.lblLeft.TabIndex = 73
        '
        'lblRight
        '
        Me.lblRight.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblRight.BackColor = System.Drawing.Color.Black
        Me.lblRight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRight.Location = New System.Drawing.Point(1096, 0)
        Me.lblRight.Margin = New System.Windows.Forms.Padding(0)
        Me.lblRight.MaximumSize = New System.Drawing.Size(1, 0)
        Me.lblRight.MinimumSize = New System.Drawing.Size(1, 0)
        Me.lblRight.Name = "lblRight"
        Me.lblRight.Size = New System.Drawing.Size(1, 26)
        Me.lblRight.TabIndex = 74
        '
        'lblExamNo
        '
        Me.lblExamNo.Font = New System.Drawing.Font("メイリオ", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(128, Byte))
        Me.lblExamNo.ForeColor = System.Drawing.Color.Black
        Me.lblExamNo.Location = New System.Drawing.Point(40, 6)
        Me.lblExamNo.Name = "lblExamNo"
        Me.lblExamNo.Size = New System.Drawing.Size(95, 12)
        Me.lblExamNo.TabIndex = 43
        '
        'ucResultExam
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.lblRight)
        Me.Controls.Add(Me.lblLeft)
        Me.Controls.Add(Me.lblUnder)
        Me.Controls.Add(Me.picRate)
        Me.Controls.Add(Me.pbpDelete)
        Me.Controls.Add(Me.pbpResult)
        Me.Controls.Add(Me.lblStartDate)
        Me.Controls.Add(Me.lblCount)
        Me.Controls.Add(Me.lblExamNo)
        Me.Name = "ucResultExam"
        Me.Size = New System.Drawing.Size(1097, 26)
        CType(Me.picRate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblCount As System.Windows.Forms.Label
    Friend WithEvents lblStartDate As System.Windows.Forms.Label
    Friend WithEvents pbpResult As ucPictureButtonPanel
    Friend WithEvents pbpDelete As ucPictureButtonPanel
    Friend WithEvents picRate As PictureBox
    Friend WithEvents lblUnder As Label
    Friend WithEvents lblLeft As Label
    Friend WithEvents lblRight As Label
    Friend WithEvents lblExamNo As Label
End Class
