''' <summary>
''' Checks that Word's AutoFormat-as-you-type bulleted-list option is on. Only then does it require
''' exactly six list paragraphs, each carrying the expected bullet character and opening with the
''' expected text in order. A count other than six records a failure.
''' </summary>
Public Class Q4_24
    Inherits Q4Base
    Private logger As log4net.ILog
    Sub New()
        logger = log4net.LogManager.GetLogger("LQ424")
    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim app As New clsResult
        logger.Info("QE01")

        Try
            Dim lps = _Word.App.ActiveDocument.ListParagraphs
            Dim cnt = lps.Count

            app.AddResult(_Word.App.Options.AutoFormatAsYouTypeApplyBulletedLists = True)

            If app.IsRight Then
                If cnt = 6 Then
                    ' The StartsWith checks use the fixed indexes 1 to 6 rather than i. As a
                    ' result, each of the six passes adds the same six text results alongside that
                    ' pass's bullet check, so 6 × 7 = 42 results in all.
                    For i = 1 To cnt
                        app.AddResult(lps(i).Range.ListFormat.ListString = ChrW(&HF075))
                        app.AddResult(lps.Item(1).Range.Text.StartsWith("施設や設備の運営コストを可視化し"))
                        app.AddResult(lps.Item(2).Range.Text.StartsWith("施設や設備の戦略的活用に向けた意思決定を支援する"))
                        app.AddResult(lps.Item(3).Range.Text.StartsWith("常に最適な環境のもとでITサービスを提供し、顧客満足度を高める。"))
                        app.AddResult(lps.Item(4).Range.Text.StartsWith("施設や設備にかかわるトラブルに速やかに対応する。"))
                        app.AddResult(lps.Item(5).Range.Text.StartsWith("セキュリティレベルや事業継続性が向上する。"))
                        app.AddResult(lps.Item(6).Range.Text.StartsWith("電力量や排熱量を"))
                    Next
                Else
                    app.AddResult(False)
                End If
            End If
        Catch ex As Exception
            logger.Warn("QE03")
            app.AddResult(False)
        End Try

        logger.Info("QE02")
        Return app.IsRight
    End Function
End Class
