' On load, sets the dialog caption to the application constant name and gives the buttons, footer
' panel, labels and name box one Meiryo font whose size is 10 pt divided by the screen's DPI
' scale.
Imports log4net
Imports WD365S

Public Class dlgInputName
    Private Sub dlgInputName_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Text = clsMos.AppConstName

        'フォントサイズを調整する
        '拡大率を取得する

        Dim ratio As Double = clsCommon.GetDpi.x / 96

        '通常時のフォントサイズ(10pt)を拡大率で割る
        Dim fsize As Double
        ' At ratio 1.5, 10 / 1.5 = 6.666…, times 10 is 66.66, truncated to 66, giving 6.6 pt.
        fsize = ((System.Math.Truncate(10 / ratio * 10) / 10))
        '小数点第2位以下をカット
        'フォントサイズを再設定
        btnNo.Font = New Font("メイリオ", fsize, FontStyle.Regular, GraphicsUnit.Point, 128)
        btnYes.Font = New Font("メイリオ", fsize, FontStyle.Regular, GraphicsUnit.Point, 128)
        Button1.Font = New Font("メイリオ", fsize, FontStyle.Regular, GraphicsUnit.Point, 128)
        pnlFooter.Font = New Font("メイリオ", fsize, FontStyle.Regular, GraphicsUnit.Point, 128)
        lblName.Font = New Font("メイリオ", fsize, FontStyle.Regular, GraphicsUnit.Point, 128)
        lblName2.Font = New Font("メイリオ", fsize, FontStyle.Regular, GraphicsUnit.Point, 128)
        tbxName.Font = New Font("メイリオ", fsize, FontStyle.Regular, GraphicsUnit.Point, 128)
    End Sub
End Class
