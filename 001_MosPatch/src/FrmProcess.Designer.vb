<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmProcess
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmProcess))
        Me.ProcessProgressBar = New System.Windows.Forms.ProgressBar()
        Me.LblProcess = New System.Windows.Forms.Label()
        Me.BtnClose = New System.Windows.Forms.Button()
        Me.LblInfomation = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ProcessProgressBar
        '
        Me.ProcessProgressBar.Location = New System.Drawing.Point(15, 60)
        Me.ProcessProgressBar.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.ProcessProgressBar.Name = "ProcessProgressBar"
        Me.ProcessProgressBar.Size = New System.Drawing.Size(523, 28)
        Me.ProcessProgressBar.TabIndex = 0
        '
        'LblProcess
        '
        Me.LblProcess.AutoSize = True
        Me.LblProcess.Font = New System.Drawing.Font("メイリオ", 10.0!)
        Me.LblProcess.Location = New System.Drawing.Point(505, 92)
        Me.LblProcess.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.LblProcess.Name = "LblProcess"
        Me.LblProcess.Size = New System.Drawing.Size(162, 21)
        Me.LblProcess.TabIndex = 1
        Me.LblProcess.Text = "XXXXXXをしています。"
        '
        'BtnClose
        '
        Me.BtnClose.Font = New System.Drawing.Font("メイリオ", 10.0!)
        Me.BtnClose.Location = New System.Drawing.Point(227, 120)
        Me.BtnClose.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Padding = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.BtnClose.Size = New System.Drawing.Size(98, 33)
        Me.BtnClose.TabIndex = 2
        Me.BtnClose.Text = "終了"
        Me.BtnClose.UseVisualStyleBackColor = True
        '
        'LblInfomation
        '
        Me.LblInfomation.AutoSize = True
        Me.LblInfomation.Font = New System.Drawing.Font("メイリオ", 10.0!)
        Me.LblInfomation.Location = New System.Drawing.Point(15, 20)
        Me.LblInfomation.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.LblInfomation.Name = "LblInfomation"
        Me.LblInfomation.Size = New System.Drawing.Size(80, 21)
        Me.LblInfomation.TabIndex = 3
        Me.LblInfomation.Text = "更新中です"
        '
        'FrmProcess
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(553, 179)
        Me.Controls.Add(Me.LblInfomation)
        Me.Controls.Add(Me.BtnClose)
        Me.Controls.Add(Me.LblProcess)
        Me.Controls.Add(Me.ProcessProgressBar)
        Me.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmProcess"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "処理中"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ProcessProgressBar As ProgressBar
    Friend WithEvents LblProcess As Label
    Friend WithEvents BtnClose As Button
    Friend WithEvents LblInfomation As Label
End Class
