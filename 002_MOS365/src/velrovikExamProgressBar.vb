''' <summary>
''' Shows exam progress as a full-screen bar graph in picRate, with a centred mark panel. The
''' constructor loads the graph images and draws 0, and Load fills the primary screen's working area
''' and shrinks the label fonts by the DPI factor. Callers set the total with setExamQuentity, then
''' report progress through countExamNumber, which redraws the bar as a whole-number percentage of a
''' capped running count.
''' </summary>
Public Class velrovikExamProgressBar

    Private _ProgressBar As clsBarGraph
    Private _ExamCount As Integer
    Private _ExamQuentity As Integer
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        _ExamCount = 0
        _ExamQuentity = 0

        Me.picRateScale.Image = clsCommon.GetImageFromFile("img_graph_scale_lerge.png")

        ' The graph is given its colours, texture, the ten digit images (index 0–9) and a symbol
        ' image, then drawn at 0.
        _ProgressBar = New clsBarGraph(Me.picRate)
        With _ProgressBar
            .BackgroundColor = Color.FromArgb(255, 222, 171)
            .GridColor = Color.FromArgb(248, 156, 11)
            .BarTexture = clsCommon.GetImageFromFile("bg_graph_large.png")
            Dim numberImage As Image() = New Image() {
                clsCommon.GetImageFromFile("img_num0_large.png"),
                clsCommon.GetImageFromFile("img_num1_large.png"),
                clsCommon.GetImageFromFile("img_num2_large.png"),
                clsCommon.GetImageFromFile("img_num3_large.png"),
                clsCommon.GetImageFromFile("img_num4_large.png"),
                clsCommon.GetImageFromFile("img_num5_large.png"),
                clsCommon.GetImageFromFile("img_num6_large.png"),
                clsCommon.GetImageFromFile("img_num7_large.png"),
                clsCommon.GetImageFromFile("img_num8_large.png"),
                clsCommon.GetImageFromFile("img_num9_large.png")
            }
            Dim symbolImage = clsCommon.GetImageFromFile("img_nump_large.png")
            Call .SetNumberImageList(numberImage, symbolImage)
            Call .WriteGraph(0)
        End With
    End Sub
    Private Sub velrovikExamProgressBar_Load(sender As Object, e As EventArgs) Handles Me.Load
        '実行したPCの操作可能領域を基にフォームサイズを設定する
        Dim bounds As Rectangle = Screen.PrimaryScreen.WorkingArea
        Me.Size = New Size(bounds.Width, bounds.Height)
        Me.Location = New Point(bounds.Left, bounds.Top)
        Dim dpiInfo = clsCommon.GetDpi()
        ' At 144 DPI zoomrate is 1.5, so an 18 pt label font becomes Floor(18 / 1.5) = 12 pt,
        ' offsetting display scaling.
        Dim zoomrate As Double = dpiInfo.x / 96.0F
        Me.MarkWaitLabel.Font = New Font("メイリオ", Math.Floor(Me.MarkWaitLabel.Font.Size / zoomrate), FontStyle.Regular, GraphicsUnit.Point, 128)
        Me.MarkLabel.Font = New Font("メイリオ", Math.Floor(Me.MarkLabel.Font.Size / zoomrate), FontStyle.Bold, GraphicsUnit.Point, 128)
    End Sub

    Public Sub setExamQuentity(ByVal examQuentity As Integer)
        _ExamQuentity = examQuentity
    End Sub

    ''' <summary>
    ''' setExamQuentity must first set a positive total, since it is the divisor. Example: 13 of 40
    ''' gives 32.5, which CInt rounds to even, drawing 32.
    ''' </summary>
    Public Sub countExamNumber(ByVal countInt As Integer)
        _ExamCount += countInt

        If _ExamCount > _ExamQuentity Then
            _ExamCount = _ExamQuentity
        End If

        _ProgressBar.WriteGraph(CInt(_ExamCount * 100 / _ExamQuentity))
    End Sub

    Private Sub velrovikExamProgressBar_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Runs on every resize, including the full-screen sizing done on Load.
        MarkPanel.Location = New Point(CInt((Me.Width - MarkPanel.Size.Width) / 2), CInt((Me.Height - MarkPanel.Size.Height) / 2))
    End Sub
End Class
