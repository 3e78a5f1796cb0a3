' Version dialog that shows the book name, the product version and a DPI-adjusted font set. One
' button opens the update page and the other closes the dialog, and each click first logs its
' event code through the LD08 logger.
Imports log4net
Public Class dlgVersion
    '---D08
    Const VERSIONMESSAGE As String = "バージョン : {0}"

    Private logger As ILog = LogManager.GetLogger("LD08")

    Private Sub btnYes_Click(sender As Object, e As EventArgs) Handles btnYes.Click
        logger.Info("D08E01")
        Me.Close()
    End Sub

    Private Sub btnVer_Click(sender As Object, e As EventArgs) Handles btnVer.Click
        logger.Info("D08E02")
        Process.Start(clsMos.UpdatePage)
    End Sub

    Private Sub dlgVersion_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Text = clsMos.AppConstName
        VersionLabel1.Text = clsMos.BookConstName & Environment.NewLine & "模擬試験プログラム"
        ' Spaces are put around each hyphen in the product version.
        VersionLabel2.Text = String.Format(VERSIONMESSAGE, clsCommon.GetProductVersion().Replace("-", " - "))

        '画面のdpiから文字の大きさを再設定する
        Dim dpiXRate As Double = clsCommon.GetDpi().x / 96
        ' Point sizes are divided by the DPI ratio to 96 and truncated to one decimal, so 12pt
        ' becomes 9.6 at 120 dpi and 8.0 at 144 dpi.
        VersionLabel1.Font = New System.Drawing.Font("メイリオ", Math.Truncate(12 / dpiXRate * 10) / 10, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        VersionLabel2.Font = New System.Drawing.Font("メイリオ", Math.Truncate(12 / dpiXRate * 10) / 10, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        VersionLabel3.Font = New System.Drawing.Font("メイリオ", Math.Truncate(10 / dpiXRate * 10) / 10, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        btnVer.Font = New System.Drawing.Font("メイリオ", Math.Truncate(10 / dpiXRate * 10) / 10, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        btnYes.Font = New System.Drawing.Font("メイリオ", Math.Truncate(10 / dpiXRate * 10) / 10, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))

    End Sub

End Class
