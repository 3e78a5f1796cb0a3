<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgMessage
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgMessage))
        Me.pnlBody = New System.Windows.Forms.Panel()
        Me.ElementHost1 = New System.Windows.Forms.Integration.ElementHost()
        Me.picIcon = New System.Windows.Forms.PictureBox()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.pnlFooter = New System.Windows.Forms.Panel()
        Me.pnlBody.SuspendLayout()
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlBody
        '
        Me.pnlBody.BackColor = System.Drawing.SystemColors.Window
        Me.pnlBody.Controls.Add(Me.ElementHost1)
        Me.pnlBody.Controls.Add(Me.picIcon)
        Me.pnlBody.Controls.Add(Me.lblMessage)
        Me.pnlBody.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBody.Font = New System.Drawing.Font("メイリオ", 9.0!)
        Me.pnlBody.Location = New System.Drawing.Point(0, 0)
        Me.pnlBody.Name = "pnlBody"
        Me.pnlBody.Size = New System.Drawing.Size(386, 119)
        Me.pnlBody.TabIndex = 1
        '
        'ElementHost1
        '
        Me.ElementHost1.BackColorTransparent = True
        Me.ElementHost1.Font = New System.Drawing.Font("メイリオ", 10.0!)
        Me.ElementHost1.Location = New System.Drawing.Point(71, 1)
        Me.ElementHost1.Name = "ElementHost1"
        Me.ElementHost1.Size = New System.Drawing.Size(290, 118)
        Me.ElementHost1.TabIndex = 2
        Me.ElementHost1.TabStop = False
        Me.ElementHost1.Text = "ElementHost1"
        Me.ElementHost1.Child = Nothing
        '
        'picIcon
        '
        Me.picIcon.BackColor = System.Drawing.SystemColors.Window
        Me.picIcon.Location = New System.Drawing.Point(25, 39)
        Me.picIcon.Name = "picIcon"
        Me.picIcon.Size = New System.Drawing.Size(39, 39)
        Me.picIcon.TabIndex = 1
        Me.picIcon.TabStop = False
        '
        'lblMessage
        '
        Me.lblMessage.BackColor = System.Drawing.SystemColors.Window
        Me.lblMessage.Font = New System.Drawing.Font("メイリオ", 10.0!)
        Me.lblMessage.Location = New System.Drawing.Point(73, 3)
        Me.lblMessage.MaximumSize = New System.Drawing.Size(285, 0)
        Me.lblMessage.MinimumSize = New System.Drawing.Size(250, 0)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(250, 116)
        Me.lblMessage.TabIndex = 0
        Me.lblMessage.Text = "メッセージ" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ああああああ"
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlFooter
        '
        Me.pnlFooter.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlFooter.Location = New System.Drawing.Point(0, 119)
        Me.pnlFooter.MaximumSize = New System.Drawing.Size(0, 50)
        Me.pnlFooter.MinimumSize = New System.Drawing.Size(0, 50)
        Me.pnlFooter.Name = "pnlFooter"
        Me.pnlFooter.Size = New System.Drawing.Size(386, 50)
        Me.pnlFooter.TabIndex = 0
        '
        'dlgMessage
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(386, 169)
        Me.Controls.Add(Me.pnlBody)
        Me.Controls.Add(Me.pnlFooter)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgMessage"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "dlgMessage"
        Me.pnlBody.ResumeLayout(False)
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlBody As Panel
    Friend WithEvents picIcon As PictureBox
    Friend WithEvents pnlFooter As Panel
    Friend WithEvents ElementHost1 As Integration.ElementHost
    Friend WithEvents lblMessage As Label
End Class
