Imports Microsoft.Office.Interop

Public Class Q1_19
    Inherits Q1Base
    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ119")

    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        logger.Info("QE01")
        Try
            ' Any exception here or during the text search, such as no active document, goes to
            ' the Catch block and is recorded as a failed check.
            Dim doc As Word.Document = _Word.App.ActiveDocument
            Dim old As String = "新発売"
            Dim new1 As String = "新刊"
            ' No "新発売" may remain and "新刊" must appear. A match at position 0 does not count.
            result.AddResult(
                doc.Range().Text.IndexOf(old) = -1 And
                doc.Range().Text.IndexOf(new1) > 0
                )
        Catch ex As Exception
            logger.Warn("QE03")
            result.AddResult(False)
        End Try
        logger.Info("QE02")

        ' The pass or fail comes only from the single result added in either the Try or the Catch
        ' block.
        Return result.IsRight()

    End Function

End Class
