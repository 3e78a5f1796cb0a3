<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucPrintResultQuest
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
        Me.lblResult1 = New System.Windows.Forms.Label()
        Me.lblQuestNumber = New System.Windows.Forms.Label()
        Me.picStandardNo = New System.Windows.Forms.PictureBox()
        CType(Me.picStandardNo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblQuestName
        '
        Me.lblQuestName.BackColor = System.Drawing.Color.White
        Me.lblQuestName.Font = New System.Drawing.Font("メイリオ", 10.0!)
        Me.lblQuestName.Location = New System.Drawing.Point(85, 6)
        Me.lblQuestName.MaximumSize = New System.Drawing.Size(400, 23)
        Me.lblQuestName.MinimumSize = New System.Drawing.Size(190, 16)
        Me.lblQuestName.Name = "lblQuestName"
        Me.lblQuestName.Padding = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.lblQuestName.Size = New System.Drawing.Size(210, 23)
        Me.lblQuestName.TabIndex = 23
        Me.lblQuestName.Text = "(1)"
        Me.lblQuestName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblResult1
        '
        Me.lblResult1.BackColor = System.Drawing.Color.White
        Me.lblResult1.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblResult1.Location = New System.Drawing.Point(287, 7)
        Me.lblResult1.Name = "lblResult1"
        Me.lblResult1.Padding = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.lblResult1.Size = New System.Drawing.Size(35, 18)
        Me.lblResult1.TabIndex = 24
        Me.lblResult1.Text = "○"
        Me.lblResult1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblResult1.Visible = False
        '
        'lblQuestNumber
        '
        Me.lblQuestNumber.AutoSize = True
        Me.lblQuestNumber.BackColor = System.Drawing.Color.Transparent
        Me.lblQuestNumber.Font = New System.Drawing.Font("メイリオ", 10.0!)
        Me.lblQuestNumber.Location = New System.Drawing.Point(29, 6)
        Me.lblQuestNumber.MaximumSize = New System.Drawing.Size(67, 18)
        Me.lblQuestNumber.MinimumSize = New System.Drawing.Size(50, 18)
        Me.lblQuestNumber.Name = "lblQuestNumber"
        Me.lblQuestNumber.Padding = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.lblQuestNumber.Size = New System.Drawing.Size(66, 18)
        Me.lblQuestNumber.TabIndex = 76
        Me.lblQuestNumber.Text = "タスク（1）"
        Me.lblQuestNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'picStandardNo
        '
        Me.picStandardNo.Location = New System.Drawing.Point(361, 10)
        Me.picStandardNo.Name = "picStandardNo"
        Me.picStandardNo.Size = New System.Drawing.Size(17, 18)
        Me.picStandardNo.TabIndex = 77
        Me.picStandardNo.TabStop = False
        '
        'ucPrintResultQuest
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.lblQuestName)
        Me.Controls.Add(Me.picStandardNo)
        Me.Controls.Add(Me.lblQuestNumber)
        Me.Controls.Add(Me.lblResult1)
        Me.Name = "ucPrintResultQuest"
        Me.Size = New System.Drawing.Size(438, 35)
        CType(Me.picStandardNo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblQuestName As Label
    Friend WithEvents lblResult1 As Label
    Friend WithEvents lblQuestNumber As Label
    Friend WithEvents picStandardNo As PictureBox
End Class
