''' <summary>
''' Serves as one clickable tab. init sets the label text, a DPI-scaled height and the colours,
''' loads the off and on images, and draws a one-pixel border from four thin panels placed along the
''' edges. The marker and finish-marker controls start hidden, and the public methods toggle or hide
''' them. changeColor picks the border colour from the current background. Clicks and mouse enter
''' and leave on the control or its children are re-raised as the control's own events.
''' </summary>
Public Class ucPictureTabPanel

    Private _imgOff As Image = Nothing

    Private _imgOn As Image = Nothing

    Public Active As Boolean = False
    Public Overview As Boolean = False
    Public pnlButtom As New Panel
    Public pnlTop As New Panel
    Public pnlLeft As New Panel
    Public pnlRight As New Panel

    Public Sub init(ByRef label As String, ByRef offImageFileName As String, ByRef onImageFileName As String, ByRef active As Boolean, ByRef overview As Boolean)
        Saiten.Padding = New Padding(0, -1, 0, 0)
        Dim _dpi As clsCommon.Dpi = clsCommon.GetDpi()
        ' Height is 22 pixels at 96 DPI and grows in proportion, for example 33 at 144 DPI; only
        ' the x value of the DPI is used.
        Me.Height = _dpi.x / 96.0F * 22
        Me.Label.Text = label
        Me.mark.Visible = False
        Me.finmark.Visible = False
        Me.Active = active
        Me.Overview = overview
        setImage(offImageFileName, onImageFileName)
        ' An active tab keeps its current colours, while an inactive one gets the blue background
        ' and white text.
        If active Then
        Else
            Me.BackColor = Color.FromArgb(47, 85, 151)
            Me.ForeColor = Color.White
        End If
        ' ラインの作成
        ' 上側
        pnlTop.Size = New Size(Me.Width, (1))
        pnlTop.BackColor = Color.FromArgb(47, 85, 151)
        'コントロールの表示位置を指定する
        pnlTop.Location = New Point(0, 0)
        Me.Controls.Add(pnlTop)
        '左側
        pnlLeft.Size = New Size((1), Me.Height)
        pnlLeft.BackColor = Color.FromArgb(47, 85, 151)
        'コントロールの表示位置を指定する
        pnlLeft.Location = New Point(0, 0)
        Me.Controls.Add(pnlLeft)
        ' 右側
        pnlRight.Size = New System.Drawing.Size(1, Me.Height)
        pnlRight.BackColor = Color.FromArgb(47, 85, 151)
        'コントロールの表示位置を指定する
        pnlRight.Location = New Point(Me.Width - 1, 0)
        Me.Controls.Add(pnlRight)
        ' 下側
        pnlButtom.Size = New Size(Me.Width, 1)
        pnlButtom.BackColor = Color.FromArgb(47, 85, 151)
        'コントロールの表示位置を指定する
        pnlButtom.Location = New Point(0, Me.Height - 1)
        Me.Controls.Add(pnlButtom)

    End Sub

    Public Sub setImage(ByRef offImageFileName As String, ByRef onImageFileName As String)

        _imgOff = clsCommon.GetImageFromFile(offImageFileName)
        _imgOn = clsCommon.GetImageFromFile(onImageFileName)

    End Sub

    Public Sub changeMaker()
        If mark.Visible Then
            mark.Visible = False
        Else
            mark.Visible = True
        End If
    End Sub
    Public Sub offMaker()
        mark.Visible = False
    End Sub

    Public Sub changeFinMaker()
        If finmark.Visible Then
            finmark.Visible = False
        Else
            finmark.Visible = True
        End If
    End Sub

    Public Sub offFinMarker()
        finmark.Visible = False
    End Sub

    Public Sub changeColor()
        ' The border turns dark grey on the light grey background and goes back to blue for any
        ' other background.
        If Me.BackColor = Color.FromArgb(204, 204, 204) Then
            pnlButtom.BackColor = Color.FromArgb(102, 102, 102)
            pnlTop.BackColor = Color.FromArgb(102, 102, 102)
            pnlRight.BackColor = Color.FromArgb(102, 102, 102)
            pnlLeft.BackColor = Color.FromArgb(102, 102, 102)
        Else
            pnlButtom.BackColor = Color.FromArgb(47, 85, 151)
            pnlTop.BackColor = Color.FromArgb(47, 85, 151)
            pnlRight.BackColor = Color.FromArgb(47, 85, 151)
            pnlLeft.BackColor = Color.FromArgb(47, 85, 151)
        End If
    End Sub

    Public Event ucPictureTabPanel_Click As EventHandler

    ''' <summary>
    ''' sender is whichever part was clicked, not necessarily this control, so handlers cannot count
    ''' on it being the tab itself.
    ''' </summary>
    Private Sub Panel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Click, Label.Click, mark.Click, finmark.Click, Saiten.Click
        RaiseEvent ucPictureTabPanel_Click(sender, e)
    End Sub

    Public Event ucPictureTabPanel_MouseEnter As EventHandler

    ''' <summary>
    ''' Saiten is left out here, so moving the pointer onto it raises no enter event, while each
    ''' move onto the other listed parts raises one.
    ''' </summary>
    Private Sub Panel_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.MouseEnter, Label.MouseEnter, mark.MouseEnter, finmark.MouseEnter
        RaiseEvent ucPictureTabPanel_MouseEnter(sender, e)
    End Sub

    Public Event ucPictureTabPanel_MouseLeave As EventHandler

    ''' <summary>
    ''' As with enter, leaving Saiten raises nothing.
    ''' </summary>
    Private Sub Panel_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.MouseLeave, Label.MouseLeave, mark.MouseLeave, finmark.MouseLeave
        RaiseEvent ucPictureTabPanel_MouseLeave(sender, e)
    End Sub

End Class
