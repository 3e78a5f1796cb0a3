' Grades a task requiring every comment to be removed from the active Word document. When the
' selection is in the comments pane, Mark sends Escape up to three times, half a second apart,
' while the selection still holds comments. It then toggles the revisions-and-comments display off
' and on and saves. The answer is right only when the document's comment count is zero.
Imports Word = Microsoft.Office.Interop.Word
Public Class Q1_33
    Inherits Q1Base

    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ133")

    Protected Overrides Function Mark() As Boolean
        Dim result = New clsResult
        logger.Info("QE01")
        Try
            If _Word.App.ActiveDocument.ActiveWindow.ActivePane.Selection.StoryType = Word.WdStoryType.wdCommentsStory Then
                Dim countComment As Integer = 0
                While _Word.App.ActiveDocument.ActiveWindow.ActivePane.Selection.Comments.Count <> 0
                    ' _App is enabled only around each SendEsc call and disabled again before the
                    ' loop exits.
                    _App.Enabled = True
                    SendEsc()
                    Threading.Thread.Sleep(500)
                    countComment += 1
                    If countComment = 3 Then
                        _App.Enabled = False
                        Exit While
                    End If
                    _App.Enabled = False
                End While
                _Word.App.ScreenUpdating = False
                _Word.App.ActiveWindow.View.ShowRevisionsAndComments = False
                _Word.App.ActiveWindow.View.ShowRevisionsAndComments = True
                _Word.App.ScreenUpdating = True
                _App.SaveFile()
            End If
            Dim doc As Word.Document = _Word.App.ActiveDocument
            result.AddResult(doc.Comments.Count = 0)
        Catch ex As Exception
            logger.Warn("QE03")
            result.AddResult(False)
        End Try
        logger.Info("QE02")
        Return result.IsRight
    End Function
End Class
