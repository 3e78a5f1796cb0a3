''' <summary>
''' Small popup that changes the owner form's text size with a trackbar and plus/minus buttons,
''' scaled for screen DPI and placed near the owner's lower-left corner. Each change goes straight
''' to the owner through setTextSize. The popup closes itself when it loses focus and hands
''' activation back to the owner. FontSet_Fixed is set True when it opens and False on deactivate.
''' </summary>
Public Class velrovikSizeConfig
    Dim ownerFm As velrovikExam
    Public Sub New(ByRef owner As velrovikExam)
        MyBase.New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent() ' InitializeComponent() 呼び出しの後で初期化を追加します。

        ' The owner's current value must lie between the trackbar's Minimum and Maximum, or this
        ' assignment throws.
        trbSize.Value = owner.getTextSize()
        Me.Owner = owner
        Me.ownerFm = owner
        ' The scale factor is horizontal DPI / 96. At 144 DPI the height becomes 1.5 * 80 = 120.
        Me.Height = (clsCommon.GetDpi.x / 96 * 80)
        Me.Width = (clsCommon.GetDpi.x / 96 * Me.Width)
        trbSize.Width = (clsCommon.GetDpi.x / 96 * trbSize.Width)
        btnPlus.Height = (clsCommon.GetDpi.x / 96 * 23)
        btnPlus.Width = (clsCommon.GetDpi.x / 96 * 23)
        btnMinus.Height = (clsCommon.GetDpi.x / 96 * 23)
        btnMinus.Width = (clsCommon.GetDpi.x / 96 * 23)
        ' Centres the minus button, trackbar and plus button as one row in the client area.
        Dim leftMargin As Integer = (Me.ClientSize.Width - (btnMinus.Width + btnPlus.Width + trbSize.Width)) / 2
        btnMinus.Left = leftMargin
        trbSize.Left = leftMargin + btnMinus.Width
        btnPlus.Left = leftMargin + btnMinus.Width + trbSize.Width

        Dim x As Integer = owner.Left + 30
        ' Sits 30 px in from the owner's left and bottom edges.
        Dim y As Integer = owner.Top + owner.Height - 30 - Me.Height
        Me.Location = New Point(x, y)
        velrovikExam.FontSet_Fixed(True)
    End Sub

    Private Sub velrovikSizeConfig_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        ' Closing on Deactivate dismisses the popup as soon as the user clicks elsewhere.
        Me.Close()
        velrovikExam.FontSet_Fixed(False)
    End Sub

    Private Sub velrovikSizeConfig_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ownerFm.Activate()
    End Sub

    Private Sub btnPlus_Click(sender As Object, e As EventArgs) Handles btnPlus.Click
        ' The bound check keeps Value in range, since assigning outside Minimum..Maximum throws.
        If Me.trbSize.Maximum > Me.trbSize.Value Then
            trbSize.Value = trbSize.Value + 1
            setSize(trbSize.Value)
        End If
    End Sub

    Private Sub btnMinus_Click(sender As Object, e As EventArgs) Handles btnMinus.Click
        If Me.trbSize.Minimum < Me.trbSize.Value Then
            trbSize.Value = trbSize.Value - 1
            setSize(trbSize.Value)
        End If
    End Sub

    ''' <summary>
    ''' Scroll is raised by user movement, not by code setting Value, so the button handlers call
    ''' setSize themselves.
    ''' </summary>
    Private Sub trbSize_Scroll(sender As Object, e As EventArgs) Handles trbSize.Scroll
        setSize(trbSize.Value)
    End Sub

    Private Sub setSize(lv As Integer)
        ownerFm.setTextSize(lv)
    End Sub
End Class
