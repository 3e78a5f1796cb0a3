' Grades text edits in the active document. No tracked revisions may remain. The two paragraphs
' starting with the given prefixes must each equal their expected full text and hold no revisions,
' and both must be found.
Imports Microsoft.Office.Interop

Public Class Q1_14
    Inherits Q1Base

    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ114")
    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        logger.Info("QE01")
        Try
            Dim doc As Word.Document = _Word.App.ActiveDocument
            Dim c1 = doc.Revisions.Count
            Dim paras As Word.Paragraphs = doc.Paragraphs
            Dim pc As Integer = paras.Count
            Dim CntTarget = 0
            ' Any remaining revision fails the question without scanning paragraphs.
            If c1 = 0 Then
                For i As Integer = 1 To pc
                    Dim paraText = paras(i).Range.Text
                    If paraText.StartsWith("お届け期間：") Then
                        ' The expected text ends with vbCr because a paragraph's Range.Text
                        ' includes its paragraph mark.
                        result.AddResult(paraText = "お届け期間：2023年10月～2024年3月" & vbCr)
                        result.AddResult(paras(i).Range.Revisions.Count = 0)
                        CntTarget += 1
                    ElseIf paraText.StartsWith("森のみどり会の") Then
                        result.AddResult(paraText = "森のみどり会の通信販売のご利用が初めての方に限り初回10月分が無料に！" & vbCr)
                        result.AddResult(paras(i).Range.Revisions.Count = 0)
                        CntTarget += 1
                    End If
                    ' The scan stops once two targets are counted; two paragraphs with the same
                    ' prefix also reach two.
                    If CntTarget = 2 Then Exit For
                Next
                result.AddResult(CntTarget = 2)
            Else
                result.AddResult(False)
            End If
        Catch ex As Exception
            logger.Warn("QE03")
            result.AddResult(False)
        End Try
        logger.Info("QE02")

        Return result.IsRight()

    End Function

End Class
