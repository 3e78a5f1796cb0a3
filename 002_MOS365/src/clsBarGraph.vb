''' <summary>
''' Draws a percentage bar into a PictureBox as a new bitmap each time, with a one-pixel border, a
''' bar filled with a solid color or a texture, an optional 70% marker and the rate spelled out with
''' digit images. SetNumberImageList stores the digit and percent images and computes _NumberSize,
''' the block that WriteGraph centres the number on, so it has to run before WriteGraph when numbers
''' are wanted. Each WriteGraph call replaces the canvas image and disposes the bitmap kept in
''' _GraphImage from the call before.
''' </summary>
Public Class clsBarGraph
    Protected _Canvas As PictureBox
    Public BarTexture As Image = Nothing
    Public BarColor As Color = Color.Black
    Public GridColor As Color = Color.Black
    Public BackgroundColor As Color = Color.White
    Public _NumberImageList() As Image = Nothing
    Public _PercentImage As Image = Nothing
    Private _NumberSize As Size
    Private _GraphImage As Bitmap = Nothing

    Public Sub New(ByVal canvas As PictureBox)
        _Canvas = canvas
    End Sub

    ''' <summary>
    ''' Needs percentImage and every entry of the list to be non-Nothing. The block is as tall as
    ''' the tallest image and as wide as two of the widest digits plus the percent image: digits up
    ''' to 10 px wide and a 12 px percent image give 32.
    ''' </summary>
    Public Sub SetNumberImageList(ByVal numberImageList() As Image, ByVal percentImage As Image)

        _NumberImageList = numberImageList
        _PercentImage = percentImage
        Dim maxSize As Size = New Size(0, _PercentImage.Height)
        For i As Integer = 0 To _NumberImageList.Length - 1
            If maxSize.Width < _NumberImageList(i).Width Then maxSize.Width = _NumberImageList(i).Width
            If maxSize.Height < _NumberImageList(i).Height Then maxSize.Height = _NumberImageList(i).Height
        Next

        _NumberSize = New Size
        _NumberSize.Width = (maxSize.Width * 2) + _PercentImage.Width
        _NumberSize.Height = maxSize.Height
    End Sub

    ''' <summary>
    ''' Draws a fresh bitmap sized to the canvas and assigns it to the canvas image, so any
    ''' earlier graph is replaced and the bitmap drawn before is disposed. The new bitmap stays in
    ''' use by the canvas, so only the brush, pen and graphics are disposed at the end.
    ''' </summary>
    Public Sub WriteGraph(ByVal rate As Integer)

        Dim bm As Bitmap = New Bitmap(_Canvas.Size.Width, _Canvas.Size.Height)
        _Canvas.Image = bm
        ' The old bitmap is disposed only after the canvas points at the new one, so the canvas
        ' never holds a disposed image.
        If Not IsNothing(_GraphImage) Then _GraphImage.Dispose()
        _GraphImage = bm
        Dim g As Graphics = Graphics.FromImage(_Canvas.Image)
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        g.Clear(BackgroundColor)
        Dim barBrush As Brush
        Dim gridPen As New Pen(GridColor, 1)
        If IsNothing(BarTexture) Then
            barBrush = New SolidBrush(BarColor)
        Else
            barBrush = New TextureBrush(BarTexture)
        End If

        ' The bar spans the inner width, leaving out the two border pixels: a 202 px canvas at
        ' rate 50 gives 100.
        Dim barLen As Integer = CInt(((_Canvas.Image.Width - 2) * rate) / 100)
        g.DrawRectangle(gridPen, 0, 0, _Canvas.Image.Width - 1, _Canvas.Image.Height - 1)
        ' A rate of zero or less leaves only the empty border.
        If rate > 0 Then
            g.FillRectangle(barBrush, 1, 1, barLen, _Canvas.Image.Height - 2)
            g.DrawLine(gridPen, New Point(barLen + 1, 0), New Point(barLen + 1, _Canvas.Image.Height - 1))
        End If

        ' The 70% pass-line marker is drawn only when the direct caller is a method of
        ' MOS365.velrovikResult. Calling WriteGraph through a helper, or from a renamed form, drops
        ' the marker.
        If (New StackFrame(1, False).GetMethod().DeclaringType.FullName() = "MOS365.velrovikResult") Then
            Dim reviewPos As Integer = CInt(((_Canvas.Image.Width - 2) * 70) / 100)
            Dim lineWidth As Integer = CInt(gridPen.Width)
            Dim lineColor As Color = gridPen.Color

            gridPen.Width = 2
            gridPen.Color = Color.FromArgb(30, 82, 172)
            g.DrawLine(gridPen, New Point(reviewPos, 0), New Point(reviewPos, _Canvas.Image.Height - 1))
            gridPen.Width = lineWidth
            gridPen.Color = lineColor
        End If

        If Not IsNothing(_NumberImageList) = True Or Not IsNothing(_PercentImage) = True Then
            Dim startPt As Point = New Point
            ' startPt is the bottom-right corner of the number block centred on the canvas; a
            ' 200x40 canvas and a 32x20 block give (116, 30).
            startPt.X = (_Canvas.Width + _NumberSize.Width) / 2
            startPt.Y = (_Canvas.Height + _NumberSize.Height) / 2

            ' Images are placed right to left: the percent image first, then ones, tens and
            ' hundreds, each one left of the last.
            For i As Integer = 0 To 3
                Dim tmpImage As Image = Nothing
                If i = 0 Then
                    ' 先頭は% のイメージ
                    tmpImage = _PercentImage
                Else
                    ' Digit i counts up from the ones place; rate 57 with i = 2 gives Floor(57 /
                    ' 10) Mod 10 = 5.
                    Dim num As Integer = CInt(Math.Floor(rate / (Math.Pow(10, (i - 1))))) Mod 10

                    ' Rate 5 prints "5%", and rate 100 prints "100%".
                    If (i = 3) And (num <= 0) = True Then
                        ' 100の桁で0は表示しない
                        Continue For
                    ElseIf ((i = 2) And (num <= 0)) And (rate < 100) = True Then
                        ' 10の桁の0は100以上の場合のみ表示する
                        Continue For
                    End If

                    ' A digit at or beyond the list's length leaves tmpImage Nothing, so that
                    ' place is skipped.
                    If _NumberImageList.Length > num Then
                        tmpImage = _NumberImageList(num)
                    End If
                End If

                If IsNothing(tmpImage) = False Then

                    ' Moving X before drawing makes each image end where the previous one began,
                    ' and subtracting the height lines up all bottoms on startPt.Y.
                    startPt.X = startPt.X - tmpImage.Width
                    g.DrawImage(tmpImage, startPt.X, startPt.Y - tmpImage.Height, tmpImage.Width, tmpImage.Height)
                End If
            Next
        End If

        barBrush.Dispose()
        gridPen.Dispose()
        g.Dispose()
    End Sub

End Class
