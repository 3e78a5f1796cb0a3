' Checks the page numbering of the first section. Field codes must be hidden, and the primary
' footer must show 1 or 2 in 游明朝 10.5 pt, centred, through exactly one PAGE field. A primary
' header with that same number and formatting returns False at once. A footer with any field count
' other than one also returns False at once.
Imports Microsoft.Office.Interop

Public Class Q4_28
    Inherits Q4Base
    Private logger As log4net.ILog
    Sub New()
        logger = log4net.LogManager.GetLogger("LQ428")
    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim app As New clsResult
        logger.Info("QE01")

        Try
            app.AddResult(_Word.App.ActiveWindow.View.ShowFieldCodes = False)

            Dim doc = _Word.App.ActiveDocument
            Dim f = doc.Sections(1).Footers(Word.WdHeaderFooterIndex.wdHeaderFooterPrimary)
            Dim h = doc.Sections(1).Headers(Word.WdHeaderFooterIndex.wdHeaderFooterPrimary)

            ' The expected footer text is the digit followed by two paragraph marks. Or evaluates
            ' both comparisons.
            app.AddResult(f.Range.Text = "1" & vbCr & vbCr Or f.Range.Text = "2" & vbCr & vbCr)
            app.AddResult(f.Range.Font.Name = "游明朝")
            app.AddResult(f.Range.Font.Size = 10.5)
            app.AddResult(f.Range.Paragraphs(1).Alignment = Word.WdParagraphAlignment.wdAlignParagraphCenter)
            ' OrElse and AndAlso stop at the first failed comparison. The early Return False
            ' bypasses the result object and the QE02 log line.
            If h.Range.Text = "1" & vbCr & vbCr OrElse h.Range.Text = "2" & vbCr & vbCr Then
                If h.Range.Font.Name = "游明朝" AndAlso h.Range.Font.Size = 10.5 AndAlso h.Range.Paragraphs(1).Alignment = Word.WdParagraphAlignment.wdAlignParagraphCenter Then Return False
            End If
            For Each ff As Microsoft.Office.Interop.Word.Field In f.Range.Fields
            Next
            ' Fields(1) is read only after this guard has ensured that exactly one field exists.
            If f.Range.Fields.Count <> 1 Then
                Return False
            End If

            app.AddResult(f.Range.Fields(1).Type = Word.WdFieldType.wdFieldPage)

        Catch ex As Exception
            logger.Warn("QE03")
            app.AddResult(False)
        End Try

        logger.Info("QE02")
        Return app.IsRight
    End Function
End Class
