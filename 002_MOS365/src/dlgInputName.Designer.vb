<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgInputName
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgInputName))
        Me.tbxName = New System.Windows.Forms.TextBox()
        Me.btnYes = New System.Windows.Forms.Button()
        Me.btnNo = New System.Windows.Forms.Button()
        Me.pnlFooter = New System.Windows.Forms.Panel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.pnlBody = New System.Windows.Forms.Panel()
        Me.lblName2 = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.pnlFooter.SuspendLayout()
        Me.pnlBody.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbxName
        '
        Me.tbxName.Font = New System.Drawing.Font("メイリオ", 10.0!)
        Me.tbxName.Location = New System.Drawing.Point(45, 70)
        Me.tbxName.MaxLength = 40
        Me.tbxName.Name = "tbxName"
        Me.tbxName.Size = New System.Drawing.Size(278, 27)
        Me.tbxName.TabIndex = 0
        '
        'btnYes
        '
        Me.btnYes.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.btnYes.Font = New System.Drawing.Font("メイリオ", 10.0!)
        Me.btnYes.Location = New System.Drawing.Point(21, 10)
        Me.btnYes.Margin = New System.Windows.Forms.Padding(10)
        Me.btnYes.Name = "btnYes"
        Me.btnYes.Size = New System.Drawing.Size(85, 30)
        Me.btnYes.TabIndex = 1
        Me.btnYes.Text = "印刷"
        Me.btnYes.UseVisualStyleBackColor = True
        '
        'btnNo
        '
        Me.btnNo.DialogResult = System.Windows.Forms.DialogResult.Retry
        Me.btnNo.Font = New System.Drawing.Font("メイリオ", 10.0!)
        Me.btnNo.Location = New System.Drawing.Point(244, 10)
        Me.btnNo.Name = "btnNo"
        Me.btnNo.Size = New System.Drawing.Size(120, 30)
        Me.btnNo.TabIndex = 3
        Me.btnNo.Text = "保存(CSVﾌｧｲﾙ)"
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
        Me.Button1.Location = New System.Drawing.Point(115, 10)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(120, 30)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "保存(PDFﾌｧｲﾙ)"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'pnlBody
        '
        Me.pnlBody.BackColor = System.Drawing.SystemColors.Window
        Me.pnlBody.Controls.Add(Me.lblName2)
        Me.pnlBody.Controls.Add(Me.lblName)
        Me.pnlBody.Controls.Add(Me.tbxName)
        Me.pnlBody.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBody.Location = New System.Drawing.Point(0, 0)
        Me.pnlBody.Name = "pnlBody"
        Me.pnlBody.Size = New System.Drawing.Size(386, 119)
        Me.pnlBody.TabIndex = 0
        '
        'lblName2
        '
        Me.lblName2.AutoSize = True
        Me.lblName2.Font = New System.Drawing.Font("メイリオ", 10.0!)
        Me.lblName2.Location = New System.Drawing.Point(41, 44)
        Me.lblName2.Name = "lblName2"
        Me.lblName2.Size = New System.Drawing.Size(304, 21)
        Me.lblName2.TabIndex = 4
        Me.lblName2.Text = "レポートに表示する名前を入力してください。"
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Font = New System.Drawing.Font("メイリオ", 10.0!)
        Me.lblName.Location = New System.Drawing.Point(43, 21)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(262, 21)
        Me.lblName.TabIndex = 3
        Me.lblName.Text = "試験結果レポートを印刷・保存します。"
        '
        'dlgInputName
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(386, 169)
        Me.Controls.Add(Me.pnlBody)
        Me.Controls.Add(Me.pnlFooter)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgInputName"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "dlgInputName"
        Me.pnlFooter.ResumeLayout(False)
        Me.pnlBody.ResumeLayout(False)
        Me.pnlBody.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tbxName As TextBox
    Friend WithEvents btnYes As Button
    Friend WithEvents btnNo As Button
    Friend WithEvents pnlFooter As Panel
    Friend WithEvents pnlBody As Panel
    Friend WithEvents lblName As Label
    Friend WithEvents Button1 As Button
    Friend WithEvents lblName2 As Label
End Class
