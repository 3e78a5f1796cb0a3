''' <summary>
''' 画像チェックボックス。Checked に合わせて off / on の画像を背景に表示する。
''' クリックで Checked を切り替えてから MouseUp を通知するので、フォームの MouseUp では新しい状態を読める。
''' </summary>
Public Class ucPictureCheckboxPanel

    Private _imgOff As Image = Nothing
    Private _imgOn As Image = Nothing
    ''' <summary>
    ''' Changed only through the Checked setter, which keeps the image and CheckedChanged in step
    ''' with it.
    ''' </summary>
    Private _checked As Boolean = False

    ''' <summary>
    ''' Checked が実際に変わった時だけ発生する（コードから設定した場合も含む）
    ''' </summary>
    Public Event CheckedChanged(ByVal sender As Object)

    Public Event MouseEnterEvent As EventHandler

    Public Event MouseLeaveEvent As EventHandler

    Public Property Checked As Boolean
        Get
            Return _checked
        End Get
        Set(ByVal value As Boolean)
            ' Setting the value it already has does nothing: the image is not refreshed and no
            ' event is raised.
            If _checked <> value Then
                _checked = value
                changeImage()
                RaiseEvent CheckedChanged(Me)
            End If
        End Set
    End Property

    ''' <summary>
    ''' fit = True は画像をパネルの大きさに合わせて伸縮し、False は画像を元の大きさのまま左上に置く。
    ''' </summary>
    Public Sub SetImageFiles(ByVal offImageFileName As String, ByVal onImageFileName As String, Optional ByVal fit As Boolean = False)
        _imgOff = clsCommon.GetImageFromFile(offImageFileName)
        _imgOn = clsCommon.GetImageFromFile(onImageFileName)
        Me.BackgroundImageLayout = If(fit, ImageLayout.Stretch, ImageLayout.None)
        changeImage()
    End Sub

    Private Sub changeImage()
        Me.BackgroundImage = If(_checked, _imgOn, _imgOff)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        ' フォームの MouseUp より先にチェックを切り替える（パネルの上で左ボタンを離した時だけ）
        If e.Button = MouseButtons.Left AndAlso Me.ClientRectangle.Contains(e.Location) Then
            ' Going through the property raises CheckedChanged before MyBase.OnMouseUp. So
            ' CheckedChanged handlers run before any MouseUp handler.
            Me.Checked = Not Me.Checked
        End If
        MyBase.OnMouseUp(e)
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        ' The base call comes first, so standard MouseEnter handlers run before MouseEnterEvent
        ' handlers. MouseLeave below uses the same order.
        MyBase.OnMouseEnter(e)
        RaiseEvent MouseEnterEvent(Me, e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        MyBase.OnMouseLeave(e)
        RaiseEvent MouseLeaveEvent(Me, e)
    End Sub

End Class
