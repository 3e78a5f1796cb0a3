<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgRestore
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgRestore))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.picIcon = New System.Windows.Forms.PictureBox()
        Me.pnlFooter = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.RestoreYes = New System.Windows.Forms.Button()
        Me.RestoreNo = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Window
        Me.Panel1.Controls.Add(Me.picIcon)
        Me.Panel1.Controls.Add(Me.pnlFooter)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(1, -4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(385, 120)
        Me.Panel1.TabIndex = 0
        '
        'picIcon
        '
        Me.picIcon.Location = New System.Drawing.Point(21, 36)
        Me.picIcon.Name = "picIcon"
        Me.picIcon.Size = New System.Drawing.Size(40, 40)
        Me.picIcon.TabIndex = 3
        Me.picIcon.TabStop = False
        '
        'pnlFooter
        '
        Me.pnlFooter.Location = New System.Drawing.Point(0, 128)
        Me.pnlFooter.Name = "pnlFooter"
        Me.pnlFooter.Size = New System.Drawing.Size(360, 45)
        Me.pnlFooter.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("メイリオ", 10.0!)
        Me.Label1.Location = New System.Drawing.Point(76, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(290, 105)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "終了前の状態から試験を再開するには、" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "復元処理が必要です。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "試験を再開する" & _
    "場合は《復元して起動》、" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "試験を再開しない場合は《復元せずに起動》" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "をクリックして" & _
    "ください。"
        '
        'RestoreYes
        '
        Me.RestoreYes.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.RestoreYes.Font = New System.Drawing.Font("メイリオ", 10.0!)
        Me.RestoreYes.Location = New System.Drawing.Point(68, 129)
        Me.RestoreYes.Margin = New System.Windows.Forms.Padding(10)
        Me.RestoreYes.Name = "RestoreYes"
        Me.RestoreYes.Size = New System.Drawing.Size(105, 30)
        Me.RestoreYes.TabIndex = 1
        Me.RestoreYes.Text = "復元して起動"
        Me.RestoreYes.UseVisualStyleBackColor = True
        '
        'RestoreNo
        '
        Me.RestoreNo.DialogResult = System.Windows.Forms.DialogResult.No
        Me.RestoreNo.Font = New System.Drawing.Font("メイリオ", 10.0!)
        Me.RestoreNo.Location = New System.Drawing.Point(193, 129)
        Me.RestoreNo.Margin = New System.Windows.Forms.Padding(10)
        Me.RestoreNo.Name = "RestoreNo"
        Me.RestoreNo.Size = New System.Drawing.Size(123, 30)
        Me.RestoreNo.TabIndex = 2
        Me.RestoreNo.Text = "復元せずに起動"
        Me.RestoreNo.UseVisualStyleBackColor = True
        '
        'dlgRestore
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(386, 169)
        Me.Controls.Add(Me.RestoreNo)
        Me.Controls.Add(Me.RestoreYes)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgRestore"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "dlgRestore"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel1 As Panel
    Friend WithEvents RestoreYes As Button
    Friend WithEvents RestoreNo As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents pnlFooter As Panel
    Friend WithEvents picIcon As PictureBox
End Class
