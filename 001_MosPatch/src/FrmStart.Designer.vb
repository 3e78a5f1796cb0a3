<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmStart
 Inherits System.Windows.Forms.Form

 'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
 <System.Diagnostics.DebuggerNonUserCode()>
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
 <System.Diagnostics.DebuggerStepThrough()>
 Private Sub InitializeComponent()
  Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmStart))
  Me.BtnClose = New System.Windows.Forms.Button()
  Me.lblMessage = New System.Windows.Forms.Label()
  Me.UpdateInfo = New System.Windows.Forms.TextBox()
  Me.BtnUpdate = New System.Windows.Forms.Button()
  Me.Panel1 = New System.Windows.Forms.Panel()
  Me.Panel2 = New System.Windows.Forms.Panel()
  Me.LblProductTitle = New System.Windows.Forms.Label()
  Me.Panel1.SuspendLayout()
  Me.Panel2.SuspendLayout()
  Me.SuspendLayout()
  '
  'BtnClose
  '
  Me.BtnClose.Font = New System.Drawing.Font("メイリオ", 10.0!)
  Me.BtnClose.Location = New System.Drawing.Point(385, 23)
  Me.BtnClose.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
  Me.BtnClose.Name = "BtnClose"
  Me.BtnClose.Padding = New System.Windows.Forms.Padding(0, 3, 0, 0)
  Me.BtnClose.Size = New System.Drawing.Size(98, 33)
  Me.BtnClose.TabIndex = 1
  Me.BtnClose.Text = "終了"
  Me.BtnClose.UseVisualStyleBackColor = True
  '
  'lblMessage
  '
  Me.lblMessage.Font = New System.Drawing.Font("メイリオ", 10.0!)
  Me.lblMessage.Location = New System.Drawing.Point(15, 54)
  Me.lblMessage.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
  Me.lblMessage.Name = "lblMessage"
  Me.lblMessage.Size = New System.Drawing.Size(493, 22)
  Me.lblMessage.TabIndex = 9
  Me.lblMessage.Text = "《更新》をクリックして、更新プログラムを適用してください。"
  '
  'UpdateInfo
  '
  Me.UpdateInfo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
  Me.UpdateInfo.BackColor = System.Drawing.SystemColors.Window
  Me.UpdateInfo.Location = New System.Drawing.Point(14, 101)
  Me.UpdateInfo.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
  Me.UpdateInfo.Multiline = True
  Me.UpdateInfo.Name = "UpdateInfo"
  Me.UpdateInfo.ReadOnly = True
  Me.UpdateInfo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
  Me.UpdateInfo.Size = New System.Drawing.Size(565, 99)
  Me.UpdateInfo.TabIndex = 10
  Me.UpdateInfo.TabStop = False
  '
  'BtnUpdate
  '
  Me.BtnUpdate.Font = New System.Drawing.Font("メイリオ", 10.0!)
  Me.BtnUpdate.Location = New System.Drawing.Point(109, 23)
  Me.BtnUpdate.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
  Me.BtnUpdate.Name = "BtnUpdate"
  Me.BtnUpdate.Padding = New System.Windows.Forms.Padding(0, 3, 0, 0)
  Me.BtnUpdate.Size = New System.Drawing.Size(98, 33)
  Me.BtnUpdate.TabIndex = 0
  Me.BtnUpdate.Text = "更新"
  Me.BtnUpdate.UseVisualStyleBackColor = True
  '
  'Panel1
  '
  Me.Panel1.Controls.Add(Me.BtnUpdate)
  Me.Panel1.Controls.Add(Me.BtnClose)
  Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
  Me.Panel1.Location = New System.Drawing.Point(0, 205)
  Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
  Me.Panel1.Name = "Panel1"
  Me.Panel1.Size = New System.Drawing.Size(593, 78)
  Me.Panel1.TabIndex = 12
  '
  'Panel2
  '
  Me.Panel2.Controls.Add(Me.LblProductTitle)
  Me.Panel2.Controls.Add(Me.lblMessage)
  Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
  Me.Panel2.Location = New System.Drawing.Point(0, 0)
  Me.Panel2.Name = "Panel2"
  Me.Panel2.Size = New System.Drawing.Size(593, 94)
  Me.Panel2.TabIndex = 13
  '
  'LblProductTitle
  '
  Me.LblProductTitle.AutoSize = True
  Me.LblProductTitle.Font = New System.Drawing.Font("メイリオ", 10.0!)
  Me.LblProductTitle.Location = New System.Drawing.Point(15, 20)
  Me.LblProductTitle.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
  Me.LblProductTitle.Name = "LblProductTitle"
  Me.LblProductTitle.Size = New System.Drawing.Size(260, 21)
  Me.LblProductTitle.TabIndex = 10
  Me.LblProductTitle.Text = "MOS Excel 365 対策テキスト＆問題集"
  '
  'FrmStart
  '
  Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
  Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
  Me.ClientSize = New System.Drawing.Size(593, 283)
  Me.Controls.Add(Me.Panel2)
  Me.Controls.Add(Me.Panel1)
  Me.Controls.Add(Me.UpdateInfo)
  Me.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
  Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
  Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
  Me.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
  Me.MaximizeBox = False
  Me.MinimizeBox = False
  Me.Name = "FrmStart"
  Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
  Me.Text = "MOS模擬試験更新プログラム"
  Me.TopMost = True
  Me.Panel1.ResumeLayout(False)
  Me.Panel2.ResumeLayout(False)
  Me.Panel2.PerformLayout()
  Me.ResumeLayout(False)
  Me.PerformLayout()

 End Sub

 Friend WithEvents BtnClose As Button
 Friend WithEvents lblMessage As Label
 Friend WithEvents UpdateInfo As TextBox
 Friend WithEvents BtnUpdate As Button
 Friend WithEvents Panel1 As Panel
 Friend WithEvents Panel2 As Panel
 Friend WithEvents LblProductTitle As Label
End Class
