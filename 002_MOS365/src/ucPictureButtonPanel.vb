''' <summary>
''' 画像ボタン。通常・マウスオーバー・押下・無効の画像を背景に切り替えて表示する。
''' 子コントロールを持たないので、Click や MouseEnter などの sender はこのパネル自身になる。
''' </summary>
Public Class ucPictureButtonPanel

    ''' <summary>
    ''' The four images are stored only by setImages, so until a SetImageFiles overload runs they
    ''' are all Nothing and the panel shows no background image.
    ''' </summary>
    Private _imgOff As Image = Nothing
    Private _imgOn As Image = Nothing
    Private _imgDown As Image = Nothing
    Private _imgDisabled As Image = Nothing

    ''' <summary>
    ''' changeImage checks these flags in priority order: disabled first, then pressed, then
    ''' hovered, then normal. A disabled panel therefore shows _imgDisabled even if _isDown is still
    ''' True.
    ''' </summary>
    Private _isOver As Boolean = False
    Private _isDown As Boolean = False

    ''' <summary>
    ''' 1枚の画像をすべての状態で使う
    ''' </summary>
    Public Sub SetImageFiles(ByVal offImageFileName As String, ByVal fit As Boolean)
        Dim img As Image = clsCommon.GetImageFromFile(offImageFileName)
        ' The same Image object fills all four slots, so hover, press and disable never change the
        ' picture.
        setImages(img, img, img, img, fit)
    End Sub

    ''' <summary>
    ''' 押下中は on の画像、無効時は off の画像を使う
    ''' </summary>
    Public Sub SetImageFiles(ByVal offImageFileName As String, ByVal onImageFileName As String, ByVal fit As Boolean)
        Dim imgOff As Image = clsCommon.GetImageFromFile(offImageFileName)
        Dim imgOn As Image = clsCommon.GetImageFromFile(onImageFileName)
        setImages(imgOff, imgOn, imgOn, imgOff, fit)
    End Sub

    Public Sub SetImageFiles(ByVal offImageFileName As String, ByVal onImageFileName As String, ByVal downImageFileName As String, ByVal disabledImageFileName As String, Optional ByVal fit As Boolean = False)
        setImages(clsCommon.GetImageFromFile(offImageFileName), clsCommon.GetImageFromFile(onImageFileName),
                  clsCommon.GetImageFromFile(downImageFileName), clsCommon.GetImageFromFile(disabledImageFileName), fit)
    End Sub

    ''' <summary>
    ''' fit = True は画像をパネルの大きさに合わせて伸縮し、False は画像を元の大きさのまま左上に置く。
    ''' </summary>
    Private Sub setImages(ByVal imgOff As Image, ByVal imgOn As Image, ByVal imgDown As Image, ByVal imgDisabled As Image, ByVal fit As Boolean)
        _imgOff = imgOff
        _imgOn = imgOn
        _imgDown = imgDown
        _imgDisabled = imgDisabled
        ' The layout is set before changeImage, so the new background is drawn with the chosen
        ' layout from the start.
        Me.BackgroundImageLayout = If(fit, ImageLayout.Stretch, ImageLayout.None)
        changeImage()
    End Sub

    ''' <summary>
    ''' 状態に合わせて背景画像を切り替える
    ''' </summary>
    Private Sub changeImage()
        If Not Me.Enabled Then
            Me.BackgroundImage = _imgDisabled
        ElseIf _isDown Then
            Me.BackgroundImage = _imgDown
        ElseIf _isOver Then
            Me.BackgroundImage = _imgOn
        Else
            Me.BackgroundImage = _imgOff
        End If
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        _isOver = True
        changeImage()
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        _isOver = False
        ' _isDown is also cleared here. Dragging off the panel while holding the button therefore
        ' ends the pressed look. Coming back with the button still held shows the hover image,
        ' because only OnMouseDown sets _isDown again.
        _isDown = False
        changeImage()
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        ' Only the left button shows the pressed image. A right or middle press sets _isDown to
        ' False.
        _isDown = (e.Button = MouseButtons.Left)
        changeImage()
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        _isDown = False
        changeImage()
        MyBase.OnMouseUp(e)
    End Sub

    Protected Overrides Sub OnEnabledChanged(ByVal e As EventArgs)
        ' Enabled may be changed from code, and the flags are kept. Re-enabling the panel shows
        ' whatever hover or press state was last recorded.
        changeImage()
        MyBase.OnEnabledChanged(e)
    End Sub

End Class
