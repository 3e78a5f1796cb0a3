<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucPictureTabPanel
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
        Me.Label = New System.Windows.Forms.Label()
        Me.mark = New System.Windows.Forms.PictureBox()
        Me.finmark = New System.Windows.Forms.PictureBox()
        Me.Saiten = New System.Windows.Forms.Label()
        CType(Me.mark, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.finmark, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label
        '
        Me.Label.AutoSize = True
        Me.Label.BackColor = System.Drawing.Color.Transparent
        Me.Label.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label.Location = New System.Drawing.Point(6, 2)
        Me.Label.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label.Name = "Label"
        Me.Label.Size = New System.Drawing.Size(61, 18)
        Me.Label.TabIndex = 1
        Me.Label.Text = "タスク(1)"
        Me.Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'mark
        '
        Me.mark.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mark.BackColor = System.Drawing.Color.Transparent
        Me.mark.Location = New System.Drawing.Point(82, 3)
        Me.mark.Margin = New System.Windows.Forms.Padding(2)
        Me.mark.Name = "mark"
        Me.mark.Size = New System.Drawing.Size(15, 15)
        Me.mark.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.mark.TabIndex = 2
        Me.mark.TabStop = False
        '
        'finmark
        '
        Me.finmark.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.finmark.BackColor = System.Drawing.Color.Transparent
        Me.finmark.Location = New System.Drawing.Point(66, 3)
        Me.finmark.Margin = New System.Windows.Forms.Padding(2)
        Me.finmark.Name = "finmark"
        Me.finmark.Size = New System.Drawing.Size(15, 15)
        Me.finmark.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.finmark.TabIndex = 3
        Me.finmark.TabStop = False
        '
        'Saiten
        '
        Me.Saiten.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.Saiten.AutoSize = True
        Me.Saiten.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Saiten.ForeColor = System.Drawing.Color.Red
        Me.Saiten.Location = New System.Drawing.Point(25, 2)
        Me.Saiten.Margin = New System.Windows.Forms.Padding(0)
        Me.Saiten.Name = "Saiten"
        Me.Saiten.Size = New System.Drawing.Size(18, 18)
        Me.Saiten.TabIndex = 4
        Me.Saiten.Text = "×"
        Me.Saiten.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Saiten.Visible = False
        '
        'ucPictureTabPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(47, Byte), Integer), CType(CType(85, Byte), Integer), CType(CType(151, Byte), Integer))
        Me.Controls.Add(Me.finmark)
        Me.Controls.Add(Me.Saiten)
        Me.Controls.Add(Me.Label)
        Me.Controls.Add(Me.mark)
        Me.DoubleBuffered = True
        Me.ForeColor = System.Drawing.Color.White
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "ucPictureTabPanel"
        Me.Size = New System.Drawing.Size(100, 21)
        CType(Me.mark, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.finmark, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label As Label
    Friend WithEvents mark As PictureBox
    Friend WithEvents finmark As PictureBox
    Friend WithEvents Saiten As Label
End Class
