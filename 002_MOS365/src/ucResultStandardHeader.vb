''' <summary>
''' Results header control whose constructor alone styles it: header and graph scale images, one
''' border colour and a white body.
''' </summary>
Public Class ucResultStandardHeader
    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        lblHeader.BackgroundImage = clsCommon.GetImageFromFile("bg_result_panel_header.png")

        ' Keep this ARGB value identical on all three border lines.
        lblFooterLine.BackColor = System.Drawing.Color.FromArgb(-7294222)

        lblLeftLine.BackColor = System.Drawing.Color.FromArgb(-7294222)
        lblRightLine.BackColor = System.Drawing.Color.FromArgb(-7294222)

        pnlBody.BackColor = System.Drawing.Color.White

        picGraphScale.Image = clsCommon.GetImageFromFile("img_graph_scale_lerge.png")

    End Sub


End Class
