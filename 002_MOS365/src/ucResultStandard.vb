''' <summary>
''' Fills one category's result panel: SetData sets the category image, title and a correct-count
''' line, then draws that category's correct rate as a bar graph. The constructor only colours the
''' side lines, so SetData must be called to show any data.
''' </summary>
Public Class ucResultStandard
    Public Sub New()

        ' Windows フォーム デザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        lblLeftLine.BackColor = Color.FromArgb(-7294222)
        lblRightLine.BackColor = Color.FromArgb(-7294222)
    End Sub

    Public Sub SetData(ByRef standard As clsStandard)
        '解像度を取得
        Dim dpi As Double = GetDpi.x / 96
        ' Font sizes are divided by the DPI scale and floored, e.g. at 144 dpi (scale 1.5) a 15pt
        ' font becomes 10pt.
        lblTitle.Font = New Font("メイリオ", Math.Floor(lblTitle.Font.Size / dpi), FontStyle.Regular, GraphicsUnit.Point, 128)
        lblResult.Font = New Font("メイリオ", Math.Floor(lblResult.Font.Size / dpi), FontStyle.Regular, GraphicsUnit.Point, 128)
        ' The rate is read once here and is used only by the WriteGraph call at the end.
        Dim rate As Integer = standard.GetRightRate
        ''大項目の画像
        picStandardNo.Image = GetImageFromFile(String.Format("img_standard{0}.png", standard.No))
        ''カテゴリ
        lblTitle.Text = standard.Title
        ''結果
        lblResult.Text = String.Format("{0}問中{1}問正答", StrConv(String.Format("{0,2}", standard.CaseCount), VbStrConv.Wide), StrConv(String.Format("{0,2}", standard.RightCount), VbStrConv.Wide))
        ''大項目の正答率 - グラフ
        Dim g As New clsBarGraph(picRate)
        g.BackgroundColor = Color.FromArgb(255, 222, 171)
        g.GridColor = Color.FromArgb(248, 156, 11)
        g.BarTexture = GetImageFromFile("bg_graph_large.png")

        ' Array index equals the digit, so entry 0 is img_num0.png.
        Dim zen_nums() As Image = {GetImageFromFile("img_num0.png"),
                                   GetImageFromFile("img_num1.png"),
                                   GetImageFromFile("img_num2.png"),
                                   GetImageFromFile("img_num3.png"),
                                   GetImageFromFile("img_num4.png"),
                                   GetImageFromFile("img_num5.png"),
                                   GetImageFromFile("img_num6.png"),
                                   GetImageFromFile("img_num7.png"),
                                   GetImageFromFile("img_num8.png"),
                                   GetImageFromFile("img_num9.png")}
        Dim zen_per As Image = GetImageFromFile("img_nump.png")

        g.SetNumberImageList(zen_nums, zen_per)
        ' The number images must be set before drawing.
        g.WriteGraph(rate)

    End Sub


End Class
