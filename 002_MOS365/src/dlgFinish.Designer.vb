<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgFinish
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgFinish))
        Me.btnYes = New System.Windows.Forms.Button()
        Me.btnNo = New System.Windows.Forms.Button()
        Me.pnlFooter = New System.Windows.Forms.Panel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.pnlBody = New System.Windows.Forms.Panel()
        Me.picIcon = New System.Windows.Forms.PictureBox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.pnlFooter.SuspendLayout()
        Me.pnlBody.SuspendLayout()
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnYes
        '
        Me.btnYes.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.btnYes.Font = New System.Drawing.Font("メイリオ", 10.0!)
        Me.btnYes.Location = New System.Drawing.Point(5, 15)
        Me.btnYes.Margin = New System.Windows.Forms.Padding(5)
        Me.btnYes.Name = "btnYes"
        Me.btnYes.Size = New System.Drawing.Size(116, 30)
        Me.btnYes.TabIndex = 1
        Me.btnYes.Text = "採点して終了"
        Me.btnYes.UseVisualStyleBackColor = True
        '
        'btnNo
        '
        Me.btnNo.DialogResult = System.Windows.Forms.DialogResult.Retry
        Me.btnNo.Font = New System.Drawing.Font("メイリオ", 10.0!)
        Me.btnNo.Location = New System.Drawing.Point(124, 15)
        Me.btnNo.Name = "btnNo"
        Me.btnNo.Size = New System.Drawing.Size(116, 30)
        Me.btnNo.TabIndex = 2
        Me.btnNo.Text = "採点せずに終了"
        Me.btnNo.UseVisualStyleBackColor = True
        '
        'pnlFooter
        '
        Me.pnlFooter.Controls.Add(Me.Button1)
        Me.pnlFooter.Controls.Add(Me.btnNo)
        Me.pnlFooter.Controls.Add(Me.btnYes)
        Me.pnlFooter.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlFooter.Location = New System.Drawing.Point(0, 119)
        Me.pnlFooter.MaximumSize = New System.Drawing.Size(0, 50)
        Me.pnlFooter.MinimumSize = New System.Drawing.Size(0, 50)
        Me.pnlFooter.Name = "pnlFooter"
        Me.pnlFooter.Size = New System.Drawing.Size(386, 50)
        Me.pnlFooter.TabIndex = 4
        '
        'Button1
        '
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.No
        Me.Button1.Font = New System.Drawing.Font("メイリオ", 10.0!)
        Me.Button1.Location = New System.Drawing.Point(246, 15)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(116, 30)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "キャンセル"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'pnlBody
        '
        Me.pnlBody.BackColor = System.Drawing.SystemColors.Window
        Me.pnlBody.Controls.Add(Me.picIcon)
        Me.pnlBody.Controls.Add(Me.lblName)
        Me.pnlBody.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBody.Font = New System.Drawing.Font("メイリオ", 10.0!)
        Me.pnlBody.Location = New System.Drawing.Point(0, 0)
        Me.pnlBody.Name = "pnlBody"
        Me.pnlBody.Size = New System.Drawing.Size(386, 119)
        Me.pnlBody.TabIndex = 0
        '
        'picIcon
        '
        Me.picIcon.Location = New System.Drawing.Point(23, 39)
        Me.picIcon.Name = "picIcon"
        Me.picIcon.Size = New System.Drawing.Size(40, 40)
        Me.picIcon.TabIndex = 4
        Me.picIcon.TabStop = False
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Font = New System.Drawing.Font("メイリオ", 10.0!)
        Me.lblName.Location = New System.Drawing.Point(80, 48)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(0, 25)
        Me.lblName.TabIndex = 3
        '
        'dlgFinish
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(386, 169)
        Me.Controls.Add(Me.pnlBody)
        Me.Controls.Add(Me.pnlFooter)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgFinish"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "dlgFinish"
        Me.pnlFooter.ResumeLayout(False)
        Me.pnlBody.ResumeLayout(False)
        Me.pnlBody.PerformLayout()
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnYes As Button
    Friend WithEvents btnNo As Button
    Friend WithEvents pnlFooter As Panel
    Friend WithEvents pnlBody As Panel
    Friend WithEvents lblName As Label
    Friend WithEvents Button1 As Button
    Friend WithEvents picIcon As PictureBox

End Class
