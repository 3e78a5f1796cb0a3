<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgVersion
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgVersion))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnYes = New System.Windows.Forms.Button()
        Me.btnVer = New System.Windows.Forms.Button()
        Me.VersionLabel1 = New System.Windows.Forms.Label()
        Me.VersionLabel3 = New System.Windows.Forms.Label()
        Me.VersionLabel2 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.btnYes)
        Me.Panel1.Controls.Add(Me.btnVer)
        Me.Panel1.Location = New System.Drawing.Point(-8, 232)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(603, 56)
        Me.Panel1.TabIndex = 0
        '
        'btnYes
        '
        Me.btnYes.Font = New System.Drawing.Font("メイリオ", 10.0!)
        Me.btnYes.Location = New System.Drawing.Point(483, 10)
        Me.btnYes.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnYes.Name = "btnYes"
        Me.btnYes.Size = New System.Drawing.Size(86, 30)
        Me.btnYes.TabIndex = 1
        Me.btnYes.Text = "OK"
        Me.btnYes.UseVisualStyleBackColor = True
        '
        'btnVer
        '
        Me.btnVer.Font = New System.Drawing.Font("メイリオ", 10.0!)
        Me.btnVer.Location = New System.Drawing.Point(29, 10)
        Me.btnVer.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnVer.Name = "btnVer"
        Me.btnVer.Size = New System.Drawing.Size(164, 30)
        Me.btnVer.TabIndex = 0
        Me.btnVer.Text = "更新プログラムの確認"
        Me.btnVer.UseVisualStyleBackColor = True
        '
        'VersionLabel1
        '
        Me.VersionLabel1.Font = New System.Drawing.Font("メイリオ", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.VersionLabel1.Location = New System.Drawing.Point(17, 9)
        Me.VersionLabel1.Name = "VersionLabel1"
        Me.VersionLabel1.Size = New System.Drawing.Size(521, 61)
        Me.VersionLabel1.TabIndex = 2
        Me.VersionLabel1.Text = "MOS Word 365 対策テキスト＆問題集" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "模擬試験プログラム"
        '
        'VersionLabel3
        '
        Me.VersionLabel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.VersionLabel3.Font = New System.Drawing.Font("メイリオ", 10.0!)
        Me.VersionLabel3.Location = New System.Drawing.Point(17, 109)
        Me.VersionLabel3.Name = "VersionLabel3"
        Me.VersionLabel3.Size = New System.Drawing.Size(558, 121)
        Me.VersionLabel3.TabIndex = 4
        Me.VersionLabel3.Text = "＜模擬試験プログラムの更新について＞" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "本プログラムの動作改善を目的として、更新プログラムを提供する場合があります。" &
    Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "更新プログラムは、VELROVIK 出版のホームページからダウンロードしてご利用ください。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "《更" &
    "新プログラムの確認》ボタンをクリックすると、VELROVIK 出版のホームページを表示して、更新プログラムに関する最新情報を確認できます。"
        '
        'VersionLabel2
        '
        Me.VersionLabel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.VersionLabel2.Font = New System.Drawing.Font("メイリオ", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.VersionLabel2.Location = New System.Drawing.Point(21, 70)
        Me.VersionLabel2.Name = "VersionLabel2"
        Me.VersionLabel2.Size = New System.Drawing.Size(230, 25)
        Me.VersionLabel2.TabIndex = 8
        Me.VersionLabel2.Text = "バージョン : 01.001" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.VersionLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dlgVersion
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(593, 283)
        Me.Controls.Add(Me.VersionLabel2)
        Me.Controls.Add(Me.VersionLabel3)
        Me.Controls.Add(Me.VersionLabel1)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgVersion"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MOS Word 365"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Panel
    Friend WithEvents btnYes As Button
    Friend WithEvents btnVer As Button
    Friend WithEvents VersionLabel3 As Label
    Friend WithEvents VersionLabel2 As Label
    Friend WithEvents VersionLabel1 As Label
End Class
