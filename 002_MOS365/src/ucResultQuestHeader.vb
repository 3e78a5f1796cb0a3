''' <summary>
''' Header row control whose constructor paints itself and six labels with one shared header
''' background image, and whose VisibleScroll lets the owner show or hide only the scroll label.
''' </summary>
Public Class ucResultQuestHeader
    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.BackgroundImage = clsCommon.GetImageFromFile("bg_result_panel_header.png")
        ' Each label gets the same image as the control, so the label backgrounds match the header
        ' behind them.
        Me.lblQuestName.BackgroundImage = clsCommon.GetImageFromFile("bg_result_panel_header.png")
        Me.lblResult.BackgroundImage = clsCommon.GetImageFromFile("bg_result_panel_header.png")
        Me.lblStandard.BackgroundImage = clsCommon.GetImageFromFile("bg_result_panel_header.png")
        Me.lblScroll.BackgroundImage = clsCommon.GetImageFromFile("bg_result_panel_header.png")
        Me.lblFinMark.BackgroundImage = clsCommon.GetImageFromFile("bg_result_panel_header.png")
        Me.lblMark.BackgroundImage = clsCommon.GetImageFromFile("bg_result_panel_header.png")

    End Sub

    Public Sub VisibleScroll(ByVal visible As Boolean)
        lblScroll.Visible = visible
    End Sub


End Class
