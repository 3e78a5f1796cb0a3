<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class velrovikSizeConfig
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
        Me.trbSize = New System.Windows.Forms.TrackBar()
        Me.btnMinus = New System.Windows.Forms.Button()
        Me.btnPlus = New System.Windows.Forms.Button()
        Me.textSize = New System.Windows.Forms.Label()
        CType(Me.trbSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trbSize
        '
        Me.trbSize.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.trbSize.LargeChange = 1
        Me.trbSize.Location = New System.Drawing.Point(35, 53)
        Me.trbSize.Margin = New System.Windows.Forms.Padding(0)
        Me.trbSize.Maximum = 5
        Me.trbSize.Minimum = 1
        Me.trbSize.Name = "trbSize"
        Me.trbSize.Size = New System.Drawing.Size(196, 45)
        Me.trbSize.TabIndex = 0
        Me.trbSize.TickStyle = System.Windows.Forms.TickStyle.None
        Me.trbSize.Value = 1
        '
        'btnMinus
        '
        Me.btnMinus.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnMinus.FlatAppearance.BorderSize = 0
        Me.btnMinus.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMinus.Font = New System.Drawing.Font("メイリオ", 9.0!)
        Me.btnMinus.Location = New System.Drawing.Point(12, 50)
        Me.btnMinus.Margin = New System.Windows.Forms.Padding(0)
        Me.btnMinus.Name = "btnMinus"
        Me.btnMinus.Size = New System.Drawing.Size(23, 23)
        Me.btnMinus.TabIndex = 2
        Me.btnMinus.Text = "－"
        Me.btnMinus.UseVisualStyleBackColor = True
        '
        'btnPlus
        '
        Me.btnPlus.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnPlus.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.btnPlus.FlatAppearance.BorderSize = 0
        Me.btnPlus.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPlus.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnPlus.Location = New System.Drawing.Point(231, 49)
        Me.btnPlus.Margin = New System.Windows.Forms.Padding(0)
        Me.btnPlus.Name = "btnPlus"
        Me.btnPlus.Size = New System.Drawing.Size(23, 23)
        Me.btnPlus.TabIndex = 3
        Me.btnPlus.Text = "＋"
        Me.btnPlus.UseMnemonic = False
        Me.btnPlus.UseVisualStyleBackColor = False
        '
        'textSize
        '
        Me.textSize.AutoSize = True
        Me.textSize.Location = New System.Drawing.Point(-1, 9)
        Me.textSize.Name = "textSize"
        Me.textSize.Size = New System.Drawing.Size(116, 18)
        Me.textSize.TabIndex = 4
        Me.textSize.Text = "問題文の文字サイズ"
        '
        'velrovikSizeConfig
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(276, 115)
        Me.ControlBox = False
        Me.Controls.Add(Me.textSize)
        Me.Controls.Add(Me.btnPlus)
        Me.Controls.Add(Me.btnMinus)
        Me.Controls.Add(Me.trbSize)
        Me.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "velrovikSizeConfig"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        CType(Me.trbSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents trbSize As TrackBar
    Friend WithEvents btnMinus As Button
    Friend WithEvents btnPlus As Button
    Friend WithEvents textSize As Label
End Class
