' Marks an exercise that indents a passage with track changes on and then turns tracking off. Mark
' switches the revisions filter to simple markup and the final view. It then checks the indents
' and TrackRevisions, and in Finally it puts back the saved filter and screen updating.
Imports Microsoft.Office.Interop.Word

Public Class Q3_35
    Inherits Q3Base

    Dim logger As log4net.ILog = log4net.LogManager.GetLogger("LQ335")

    Protected Overrides Function Mark() As Boolean
        Dim result As clsResult = New clsResult()
        logger.Info("QE01")
        Dim oldMarkup As WdRevisionsMarkup
        Dim oldView As WdRevisionsView
        ' filterSaved is set only once both filter values were read, so Finally never writes back
        ' values it did not capture.
        Dim filterSaved As Boolean = False
        Try
            oldMarkup = _Word.App.ActiveWindow.View.RevisionsFilter.Markup
            oldView = _Word.App.ActiveWindow.View.RevisionsFilter.View
            filterSaved = True
            _Word.App.ScreenUpdating = False
            _Word.App.ActiveWindow.View.RevisionsFilter.Markup = WdRevisionsMarkup.wdRevisionsMarkupSimple
            _Word.App.ActiveWindow.View.RevisionsFilter.View = WdRevisionsView.wdRevisionsViewFinal
            Dim doc As Document = _Word.App.ActiveDocument
            Dim paras As Paragraphs = doc.Paragraphs
            Dim paraCount As Integer = paras.Count
            Dim started As Boolean = False
            Dim ended As Boolean = False
            Dim revCount As Integer = doc.Revisions.Count
            If revCount > 0 Then
                For rev As Integer = 1 To revCount
                    ' Indent checks run only under a paragraph-property revision, and started and
                    ' ended are never reset. So only the first such revision's scan adds checks,
                    ' and with revisions of other types only the TrackRevisions check follows.
                    If doc.Revisions(rev).Type = WdRevisionType.wdRevisionParagraphProperty Then
                        For idx As Integer = 1 To paraCount
                            Dim text As String = paras(idx).Range.Text
                            ' The passage runs from the first paragraph starting with "子どもたちの"
                            ' through the first one ending with "お待ちしています。", both included. Each
                            ' needs 22 point left and right indents.
                            If text.StartsWith("子どもたちの") Then
                                started = True
                            End If
                            If started And Not ended Then
                                result.AddResult(paras(idx).RightIndent = 22)
                                result.AddResult(paras(idx).LeftIndent = 22)
                            End If
                            If text.EndsWith("お待ちしています。" & vbCr) Then
                                ended = True
                            End If
                        Next
                    End If
                Next
            Else
                result.AddResult(False)
            End If
            result.AddResult(Not doc.TrackRevisions)
        Catch ex As Exception
            logger.Warn("QE03")
            result.AddResult(False)
        Finally
            If filterSaved Then
                ' A failure while restoring the filter also fails the mark, while any error
                ' restoring screen updating below is swallowed.
                Try
                    _Word.App.ActiveWindow.View.RevisionsFilter.Markup = oldMarkup
                    _Word.App.ActiveWindow.View.RevisionsFilter.View = oldView
                Catch ex As Exception
                    logger.Warn("QE03")
                    result.AddResult(False)
                End Try
            End If
            Try
                _Word.App.ScreenUpdating = True
            Catch ex2 As Exception
            End Try
        End Try
        logger.Info("QE02")
        Return result.IsRight
    End Function
End Class
