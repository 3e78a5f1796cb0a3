''' <summary>
''' Draws a dialog frame: a stretched background image and four one-pixel panels in one color along
''' the top, left, right and bottom edges.
''' </summary>
Public Class ucResultQuestDialog
    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        Me.BackgroundImage = clsCommon.GetImageFromFile("bg_result_quest.png")
        Me.BackgroundImageLayout = ImageLayout.Stretch

        '上の境界線を追加する
        Dim linePanel As New Panel
        ' The border sizes are read once, after InitializeComponent, so they match the control's
        ' size at this point.
        linePanel.Size = New Size(Me.Width, 1)
        linePanel.BackColor = Color.FromArgb(30, 77, 153)
        linePanel.Location = New Point(0, 0)
        Me.Controls.Add(linePanel)

        '左の境界線を追加する
        Dim linePanelLeft As New Panel
        linePanelLeft.Size = New Size(1, Me.Height)
        linePanelLeft.BackColor = Color.FromArgb(30, 77, 153)
        linePanelLeft.Location = New Point(0, 0)
        Me.Controls.Add(linePanelLeft)

        '右の境界線を追加する
        Dim linePanelRight As New Panel
        linePanelRight.Size = New Size(1, Me.Height)
        linePanelRight.BackColor = Color.FromArgb(30, 77, 153)
        ' Width - 1 puts the right line in the last pixel column; a width of 400 gives x = 399.
        ' The bottom line uses Height - 1 the same way.
        linePanelRight.Location = New Point(Me.Width - 1, 0)
        Me.Controls.Add(linePanelRight)

        '下の境界線を追加する
        Dim linePanelBottom As New Panel
        linePanelBottom.Size = New Size(Me.Width, 1)
        linePanelBottom.BackColor = Color.FromArgb(30, 77, 153)
        linePanelBottom.Location = New Point(0, Me.Height - 1)
        Me.Controls.Add(linePanelBottom)
    End Sub

End Class
