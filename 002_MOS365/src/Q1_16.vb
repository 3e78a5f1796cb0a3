' Grades that the document's first footnote holds the expected period text and that its reference
' mark directly follows the expected ten-character phrase.
Imports Microsoft.Office.Interop

Public Class Q1_16
    Inherits Q1Base
    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ116")
    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        logger.Info("QE01")
        Try

            Dim doc As Word.Document = _Word.App.ActiveDocument
            Dim paras As Word.Paragraphs = doc.Paragraphs
            If doc.Footnotes.Count >= 1 Then
                Dim note As Word.Footnote = _Word.App.ActiveDocument.Footnotes.Item(1)
                result.AddResult(note.Range.Text = "2023年9月1日～2023年10月31日")
                ' The position check runs only while the footnote text check still holds.
                If result.IsRight Then
                    Dim startpos = note.Reference.Start
                    ' The ten characters before the reference mark's start are compared, which is
                    ' exactly the length of the expected phrase.
                    result.AddResult(CompStr(doc.Range(startpos - 10, startpos).Text, "オータムフェア期間中"))
                End If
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
