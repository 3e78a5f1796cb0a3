<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucResultStandardHeader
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
        Me.lblHeader = New System.Windows.Forms.Label()
        Me.lblFooterLine = New System.Windows.Forms.Label()
        Me.pnlBody = New System.Windows.Forms.Panel()
        Me.lblRightLine = New System.Windows.Forms.Label()
        Me.lblLeftLine = New System.Windows.Forms.Label()
        Me.picGraphScale = New System.Windows.Forms.PictureBox()
        Me.pnlBody.SuspendLayout()
        CType(Me.picGraphScale, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblHeader
        '
        Me.lblHeader.BackColor = System.Drawing.SystemColors.ControlDark
        Me.lblHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblHeader.Font = New System.Drawing.Font("メイリオ", 10.5!)
        Me.lblHeader.ForeColor = System.Drawing.Color.White
        Me.lblHeader.Location = New System.Drawing.Point(0, 0)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Padding = New System.Windows.Forms.Padding(12, 0, 12, 0)
        Me.lblHeader.Size = New System.Drawing.Size(650, 26)
        Me.lblHeader.TabIndex = 7
        Me.lblHeader.Text = "出題範囲別正答率"
        Me.lblHeader.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFooterLine
        '
        Me.lblFooterLine.BackColor = System.Drawing.Color.Black
        Me.lblFooterLine.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblFooterLine.Location = New System.Drawing.Point(0, 26)
        Me.lblFooterLine.MaximumSize = New System.Drawing.Size(0, 1)
        Me.lblFooterLine.MinimumSize = New System.Drawing.Size(0, 1)
        Me.lblFooterLine.Name = "lblFooterLine"
        Me.lblFooterLine.Size = New System.Drawing.Size(650, 1)
        Me.lblFooterLine.TabIndex = 83
        '
        'pnlBody
        '
        Me.pnlBody.Controls.Add(Me.lblRightLine)
        Me.pnlBody.Controls.Add(Me.lblLeftLine)
        Me.pnlBody.Controls.Add(Me.picGraphScale)
        Me.pnlBody.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBody.Font = New System.Drawing.Font("メイリオ", 9.0!)
        Me.pnlBody.Location = New System.Drawing.Point(0, 27)
        Me.pnlBody.MaximumSize = New System.Drawing.Size(0, 15)
        Me.pnlBody.MinimumSize = New System.Drawing.Size(650, 15)
        Me.pnlBody.Name = "pnlBody"
        Me.pnlBody.Size = New System.Drawing.Size(650, 15)
        Me.pnlBody.TabIndex = 84
        '
        'lblRightLine
        '
        Me.lblRightLine.BackColor = System.Drawing.Color.Black
        Me.lblRightLine.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblRightLine.Location = New System.Drawing.Point(649, 0)
        Me.lblRightLine.MaximumSize = New System.Drawing.Size(1, 0)
        Me.lblRightLine.MinimumSize = New System.Drawing.Size(1, 15)
        Me.lblRightLine.Name = "lblRightLine"
        Me.lblRightLine.Size = New System.Drawing.Size(1, 15)
        Me.lblRightLine.TabIndex = 83
        '
        'lblLeftLine
        '
        Me.lblLeftLine.BackColor = System.Drawing.Color.Black
        Me.lblLeftLine.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblLeftLine.Location = New System.Drawing.Point(0, 0)
        Me.lblLeftLine.MaximumSize = New System.Drawing.Size(1, 0)
        Me.lblLeftLine.MinimumSize = New System.Drawing.Size(1, 15)
        Me.lblLeftLine.Name = "lblLeftLine"
        Me.lblLeftLine.Size = New System.Drawing.Size(1, 15)
        Me.lblLeftLine.TabIndex = 82
        '
        'picGraphScale
        '
        Me.picGraphScale.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.picGraphScale.Location = New System.Drawing.Point(247, 0)
        Me.picGraphScale.Name = "picGraphScale"
        Me.picGraphScale.Size = New System.Drawing.Size(323, 15)
        Me.picGraphScale.TabIndex = 0
        Me.picGraphScale.TabStop = False
        '
        'ucResultStandardHeader
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.lblHeader)
        Me.Controls.Add(Me.lblFooterLine)
        Me.Controls.Add(Me.pnlBody)
        Me.Name = "ucResultStandardHeader"
        Me.Size = New System.Drawing.Size(650, 42)
        Me.pnlBody.ResumeLayout(False)
        CType(Me.picGraphScale, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblHeader As Label
    Friend WithEvents lblFooterLine As Label
    Friend WithEvents pnlBody As Panel
    Friend WithEvents picGraphScale As PictureBox
    Friend WithEvents lblRightLine As Label
    Friend WithEvents lblLeftLine As Label
End Class
