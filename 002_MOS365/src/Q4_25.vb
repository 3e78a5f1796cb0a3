' Checks every paragraph that begins with the given prefix for automatic text colour, the 游明朝 font
' and no bold. There is no Exit For, so each matching paragraph adds its own three results, and a
' document with no match adds nothing.
Imports Microsoft.Office.Interop

Public Class Q4_25
    Inherits Q4Base
    Private logger As log4net.ILog
    Sub New()
        logger = log4net.LogManager.GetLogger("LQ425")
    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim app As New clsResult
        logger.Info("QE01")

        Try
            Dim paras = _Word.App.ActiveDocument.Paragraphs
            Dim pCount = paras.Count

            For pNo = 1 To pCount
                If paras(pNo).Range.Text.StartsWith("セキュリティワイヤとは、") Then
                    app.AddResult(paras(pNo).Range.Font.TextColor.RGB = Word.WdColor.wdColorAutomatic)
                    app.AddResult(paras(pNo).Range.Font.Name = "游明朝")
                    app.AddResult(paras(pNo).Range.Font.Bold = 0)
                End If
            Next

        Catch ex As Exception
            logger.Warn("QE03")
            app.AddResult(False)
        End Try

        logger.Info("QE02")
        Return app.IsRight
    End Function
End Class
