''' <summary>
''' Fills a row with one standard's icon, title and right-answer rate, shrinking its fonts by the
''' screen DPI scale and fitting the row's height to the title.
''' </summary>
Public Class ucPrintResultStandard

    Public Sub SetData(ByRef standard As clsStandard)

        ' At 144 DPI zoom is 1.5, so a 12 pt font becomes 8 pt.
        Dim zoom As Double = clsCommon.GetDpi.x / 96
        lblTitle.Font = New Font("メイリオ", CSng(Math.Floor(lblTitle.Font.Size / zoom)), FontStyle.Bold, GraphicsUnit.Point, CType(128, Byte))
        lblRate.Font = New Font("メイリオ", CSng(Math.Floor(lblRate.Font.Size / zoom)), FontStyle.Bold, GraphicsUnit.Point, CType(128, Byte))
        picStandardNo.Image = clsCommon.GetImageFromFile(String.Format("img_standard{0}.png", standard.No))

        lblTitle.Text = standard.Title
        lblRate.Text = String.Format("{0}%", standard.GetRightRate)

        Me.Height = lblTitle.Height + 10
    End Sub
End Class
