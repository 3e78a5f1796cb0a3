<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucExamListQuest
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
        Me.lblExam = New System.Windows.Forms.LinkLabel()
        Me.pnlFinish = New System.Windows.Forms.Panel()
        Me.finmark = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblQuestBase = New System.Windows.Forms.Panel()
        Me.pnlMark = New System.Windows.Forms.Panel()
        Me.mark = New System.Windows.Forms.PictureBox()
        Me.pnlFinish.SuspendLayout()
        CType(Me.finmark, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMark.SuspendLayout()
        CType(Me.mark, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblExam
        '
        Me.lblExam.Font = New System.Drawing.Font("メイリオ", 11.0!)
        Me.lblExam.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblExam.Location = New System.Drawing.Point(38, 2)
        Me.lblExam.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblExam.Name = "lblExam"
        Me.lblExam.Size = New System.Drawing.Size(50, 20)
        Me.lblExam.TabIndex = 0
        Me.lblExam.TabStop = True
        Me.lblExam.Text = "タスク(０)"
        Me.lblExam.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlFinish
        '
        Me.pnlFinish.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlFinish.BackColor = System.Drawing.Color.Transparent
        Me.pnlFinish.Controls.Add(Me.finmark)
        Me.pnlFinish.Location = New System.Drawing.Point(255, 2)
        Me.pnlFinish.Margin = New System.Windows.Forms.Padding(2)
        Me.pnlFinish.Name = "pnlFinish"
        Me.pnlFinish.Size = New System.Drawing.Size(90, 20)
        Me.pnlFinish.TabIndex = 2
        '
        'finmark
        '
        Me.finmark.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.finmark.BackColor = System.Drawing.Color.Transparent
        Me.finmark.Location = New System.Drawing.Point(35, 2)
        Me.finmark.Margin = New System.Windows.Forms.Padding(2)
        Me.finmark.Name = "finmark"
        Me.finmark.Size = New System.Drawing.Size(15, 15)
        Me.finmark.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.finmark.TabIndex = 4
        Me.finmark.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Panel1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1, 24)
        Me.Panel1.TabIndex = 4
        '
        'Panel2
        '
        Me.Panel2.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Panel2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Panel2.Location = New System.Drawing.Point(434, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1, 24)
        Me.Panel2.TabIndex = 5
        '
        'lblQuestBase
        '
        Me.lblQuestBase.AutoSize = True
        Me.lblQuestBase.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblQuestBase.Location = New System.Drawing.Point(146, 0)
        Me.lblQuestBase.MaximumSize = New System.Drawing.Size(550, 0)
        Me.lblQuestBase.MinimumSize = New System.Drawing.Size(0, 23)
        Me.lblQuestBase.Name = "lblQuestBase"
        Me.lblQuestBase.Padding = New System.Windows.Forms.Padding(0, 5, 0, 5)
        Me.lblQuestBase.Size = New System.Drawing.Size(80, 23)
        Me.lblQuestBase.TabIndex = 6
        Me.lblQuestBase.Text = "問題文"
        '
        'pnlMark
        '
        Me.pnlMark.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlMark.BackColor = System.Drawing.Color.Transparent
        Me.pnlMark.Controls.Add(Me.mark)
        Me.pnlMark.Location = New System.Drawing.Point(345, 2)
        Me.pnlMark.Margin = New System.Windows.Forms.Padding(2)
        Me.pnlMark.Name = "pnlMark"
        Me.pnlMark.Size = New System.Drawing.Size(90, 20)
        Me.pnlMark.TabIndex = 3
        '
        'mark
        '
        Me.mark.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mark.BackColor = System.Drawing.Color.Transparent
        Me.mark.Location = New System.Drawing.Point(40, 2)
        Me.mark.Margin = New System.Windows.Forms.Padding(2)
        Me.mark.Name = "mark"
        Me.mark.Size = New System.Drawing.Size(15, 15)
        Me.mark.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.mark.TabIndex = 3
        Me.mark.TabStop = False
        '
        'ucExamListQuest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.pnlFinish)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlMark)
        Me.Controls.Add(Me.lblExam)
        Me.Controls.Add(Me.lblQuestBase)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "ucExamListQuest"
        Me.Size = New System.Drawing.Size(435, 24)
        Me.pnlFinish.ResumeLayout(False)
        CType(Me.finmark, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMark.ResumeLayout(False)
        CType(Me.mark, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblExam As System.Windows.Forms.LinkLabel
    Friend WithEvents pnlFinish As System.Windows.Forms.Panel
    Friend WithEvents finmark As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lblQuestBase As System.Windows.Forms.Panel
    Friend WithEvents pnlMark As System.Windows.Forms.Panel
    Friend WithEvents mark As System.Windows.Forms.PictureBox
End Class
