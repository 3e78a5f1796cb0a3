' Marks a Word task by checking each comment in the active document: it must be unresolved, hold
' an exact text and be anchored to an exact passage. If the selection sits in the comments pane,
' the code first tries to leave it, redraws the markup view and saves before reading the comments.
Imports log4net
Imports Microsoft.Office.Interop

Public Class Q1_26
    Inherits Q1Base

    Private logger As ILog = LogManager.GetLogger("LQ126")

    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult()

        logger.Info("QE01")
        Try
            If _Word.App.ActiveDocument.ActiveWindow.ActivePane.Selection.StoryType = Word.WdStoryType.wdCommentsStory Then
                Dim count = 0
                ' Sends Escape at most three times, 500 ms apart, enabling the app only around
                ' each press.
                Do While _Word.App.ActiveDocument.ActiveWindow.ActivePane.Selection.Comments.Count <> 0
                    _App.Enabled = True
                    SendEsc()
                    Threading.Thread.Sleep(500)
                    count += 1
                    If count = 3 Then
                        _App.Enabled = False
                        Exit Do
                    End If
                    _App.Enabled = False
                Loop
                _Word.App.ScreenUpdating = False
                ' Toggling markup off and on, with screen updating paused, redraws the view.
                _Word.App.ActiveWindow.View.ShowRevisionsAndComments = False
                _Word.App.ActiveWindow.View.ShowRevisionsAndComments = True
                _Word.App.ScreenUpdating = True
                _App.SaveFile()
            End If

            With _Word.App.ActiveDocument
                ' Each comment adds three results, so one wrong comment fails the mark.
                For Each comment As Word.Comment In .Comments
                    result.AddResult(Not comment.Done)
                    result.AddResult(comment.Range.Text = "時間を記載してください。")
                    result.AddResult(comment.Scope.Text = "＜9月無料体験レッスン＞")
                Next
                .UndoClear()
            End With
        Catch ex As Exception
            logger.Warn("QE03")
            ' Any exception while reading adds a failing result.
            result.AddResult(False)
        End Try
        logger.Info("QE02")

        Return result.IsRight
    End Function
End Class
