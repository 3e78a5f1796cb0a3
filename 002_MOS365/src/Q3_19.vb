' Checks the first endnote of the active document: its text must equal the given sentence and its
' numbering style must be Arabic. With no endnotes, or on any exception, a single False is
' recorded instead.
Imports Microsoft.Office.Interop

Public Class Q3_19
    Inherits Q3Base

    Private logger As log4net.ILog

    Public Sub New()
        logger = log4net.LogManager.GetLogger("LQ315")
    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim objResult As New clsResult
        logger.Info("QE01")
        Try
            Dim doc As Microsoft.Office.Interop.Word.Document = _Word.App.ActiveDocument
            Dim Paras As Microsoft.Office.Interop.Word.Paragraphs = doc.Paragraphs

            If doc.Endnotes.Count >= 1 Then
                Dim endnote As Microsoft.Office.Interop.Word.Endnote = _Word.App.ActiveDocument.Endnotes(1)
                ' This is exact string equality, so any extra character, including a trailing
                ' space, fails the check.
                objResult.AddResult(endnote.Range.Text = "在住期間は5年以上とする。")
                objResult.AddResult(endnote.Range.EndnoteOptions.NumberStyle = Word.WdNoteNumberStyle.wdNoteNumberStyleArabic)
            Else
                objResult.AddResult(False)
            End If
        Catch ex As Exception
            logger.Warn("QE03")
            objResult.AddResult(False)
        End Try
        logger.Info("QE02")
        Return objResult.IsRight

    End Function

End Class
