' Draws a radar chart into a PictureBox, with one axis per value in the rate list. The constructor
' loads eight small and eight large thumbnail images. WriteChart replaces the canvas image with a
' fresh bitmap and places a thumbnail beyond each axis tip. It then draws Grid concentric polygons
' and the spokes, and joins the values into a polygon with a dot on each vertex. _GetX and _GetY
' place point i of n on a circle that starts at the top and goes clockwise on screen.
Option Explicit On

Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Public Class clsRadarChart
#Region "Declare"

    ''' <summary>チャートを書くピクチャーボックス</summary>
    Protected _Canvas As PictureBox

#End Region

#Region "Properties"

    ''' <summary>線の色</summary>
    Public LineColor As Color = Color.FromArgb(255, 102, 0)
    ''' <summary>グリッドの色</summary>
    Public GridColor As Color = Color.FromArgb(170, 170, 170)
    ''' <summary>背景色</summary>
    Public BackgroundColor As Color = Color.White
    ''' <summary>
    ''' Number of grid rings; with 5, the rings sit at 1/5 through 5/5 of Radius.
    ''' </summary>
    Public Grid As Integer = 5
    ''' <summary>チャートの半径</summary>
    Public Radius As Integer = 64
    ''' <summary>サムネイルの間隔</summary>
    Public ThumbnailSpan As Integer = 0
    Public IsLergeThumbnail As Boolean = False
    ''' <summary>頂点丸の半径</summary>
    Protected _PointRadius As Integer = 2

    Protected _ThumbnailImageList As Image()
    Protected _ThumbnailLergeImageList As Image()
#End Region

#Region "Methods"

    ''' <summary>コンストラクタ、レーダーチャート描画先を設定し、描画に必要なボタン画像を読み込む</summary>
    ''' <param name="canvas">レーダーチャート描画先となるピクチャーボックス</param>
    Public Sub New(canvas As PictureBox)
        _Canvas = canvas

        ' ReDim with 7 gives eight slots, loaded from files numbered 1 to 8.
        ReDim _ThumbnailImageList(7)
        ReDim _ThumbnailLergeImageList(7)
        For i As Integer = 0 To _ThumbnailImageList.Length - 1
            _ThumbnailImageList(i) = clsCommon.GetImageFromFile(String.Format("img_standard{0}.png", i + 1))
            _ThumbnailLergeImageList(i) = clsCommon.GetImageFromFile(String.Format("img_standard{0}_large.png", i + 1))
        Next

    End Sub

    ''' <summary>モデルに指定された比率リストを掛けてピクチャーボックスに描画する</summary>
    ''' <param name="rateList">正八角形を構成する各辺の比率</param>
    Public Sub WriteChart(ByVal rateList As Integer())

        ' The previous bitmap is disposed only after the new one is assigned, so the box never
        ' holds a disposed image.
        Dim oldImage As Image = _Canvas.Image
        _Canvas.Image = New Bitmap(_Canvas.Width, _Canvas.Height)
        If oldImage IsNot Nothing Then oldImage.Dispose()
        Dim g As Graphics = Graphics.FromImage(_Canvas.Image)

        ' グラフィックオブジェクトに対しての設定
        g.SmoothingMode = SmoothingMode.AntiAlias     ' アンチエイリアスを指定
        g.Clear(Me.BackgroundColor)                ' 背景をセット

        ' 文字表示に関する設定
        Dim fontHrzt = Control.DefaultFont
        Dim brushHrzt = Brushes.Black

        ' 罫線色のセット
        Dim pGrid As Pen = New Pen(Me.GridColor, 1)

        ' 線の色のセット
        Dim pLine As Pen = New Pen(Me.LineColor, 2)

        ' 点の色のセット
        Dim pPoint As Pen = New Pen(Me.LineColor, 2)

        Dim cx As Integer = _Canvas.Width / 2          ' 中心x座標
        Dim cy As Integer = _Canvas.Height / 2         ' 中心y座標

        Dim n As Integer = rateList.Length            ' 角数
        Dim thumbnailList As Image()
        If IsLergeThumbnail Then
            thumbnailList = _ThumbnailLergeImageList
        Else
            thumbnailList = _ThumbnailImageList
        End If
        ' Thumbnails sit on a larger circle. Example: Radius 64, span 0 and a 40-pixel-wide image
        ' give 64 + 0 + 24 = 88; the first image's width sets this radius for all axes.
        Dim thumbnailR As Integer = Me.Radius + Me.ThumbnailSpan + CInt(thumbnailList(0).Width * 0.6)
        For i As Integer = 0 To n - 1
            ' 基準円における座標
            Dim x As Double = _GetX(thumbnailR, i, n)
            Dim y As Double = _GetY(thumbnailR, i, n)

            ' 図の主軸頂点の座標を求め、その座標に事前に読み込んだ画像を描画
            If thumbnailList.Length > i Then
                ' Each image is centred on its point; axes past the eighth get no image.
                g.DrawImage(thumbnailList(i), CInt(Math.Ceiling(cx + x - thumbnailList(i).Width / 2)), CInt(Math.Ceiling(cy + y - thumbnailList(i).Height / 2)), thumbnailList(i).Width, thumbnailList(i).Height)
            End If
        Next

        ' 主軸、罫線を描画
        For i As Integer = 0 To n - 1
            ' 基準円における座標
            Dim x As Double = _GetX(Me.Radius, i, n)
            Dim y As Double = _GetY(Me.Radius, i, n)

            ' 隣座標に於ける座標
            Dim x1 As Double = _GetX(Me.Radius, i + 1, n)
            Dim y1 As Double = _GetY(Me.Radius, i + 1, n)

            ' 罫線を描画
            For j As Integer = 1 To Me.Grid
                ' Ring j scales both ends of the edge by j / Grid, so the last ring, j = Grid,
                ' lies on the outer edge.
                g.DrawLine(pGrid, New Point(cx + x * j / Me.Grid, cy + y * j / Me.Grid), New Point(cx + x1 * j / Me.Grid, cy + y1 * j / Me.Grid)) ' 主軸のひとつ
            Next

            g.DrawLine(pGrid, New Point(cx + x, cy + y), New Point(cx + x1, cy + y1)) ' 主軸のひとつ

            g.DrawLine(pGrid, New Point(cx + x, cy + y), New Point(cx, cy)) ' 中心から主軸頂点への線
        Next

        ' ラインを描画
        For i As Integer = 0 To n - 1
            ' 基準円における座標
            Dim x As Double = _GetX(Me.Radius, i, n)
            Dim y As Double = _GetY(Me.Radius, i, n)

            ' 隣座標に於ける座標
            Dim x1 As Double = _GetX(Me.Radius, i + 1, n)
            Dim y1 As Double = _GetY(Me.Radius, i + 1, n)

            ' 割合を取得
            Dim rate As Double = rateList(i) / 100
            ' Values are percentages of Radius, so 50 puts the vertex 32 pixels out when Radius is
            ' 64; Mod n joins the last vertex back to the first.
            Dim nextRate As Double = rateList((i + 1) Mod n) / 100

            ' ラインを描画
            g.DrawLine(pLine, New Point(cx + rate * x, cy + rate * y), New Point(cx + nextRate * x1, cy + nextRate * y1))

            ' 頂点を描画
            g.DrawEllipse(pPoint, CInt(cx + rate * x - _PointRadius), CInt(cy + rate * y - _PointRadius), _PointRadius * 2, _PointRadius * 2)
        Next

        pGrid.Dispose()
        pLine.Dispose()
        pPoint.Dispose()
        g.Dispose()
    End Sub

    Private Shared Function _GetX(ByVal radius As Double, ByVal index As Integer, ByVal quantity As Integer) As Double
        ' The angle starts at -90 degrees, so index 0 is straight up. Example: n 8 and index 2
        ' give angle 0, so x equals radius and y is 0, the right side.
        Return radius * Math.Cos(2 * Math.PI * index / quantity - Math.PI / 2)
    End Function
    Private Shared Function _GetY(ByVal radius As Double, ByVal index As Integer, ByVal quantity As Integer) As Double
        Return radius * Math.Sin(2 * Math.PI * index / quantity - Math.PI / 2)
    End Function

#End Region

End Class
