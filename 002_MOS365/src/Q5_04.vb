' Grades a comment in the active document. If the selection is still in the comments pane, Escape
' is sent up to three times to leave it. The revisions-and-comments view is then toggled and the
' file is saved. After that, every comment must be unresolved, carry the expected text and be
' anchored to the expected sentence. The undo history is cleared at the end.
Option Explicit On

Imports log4net
Imports Microsoft.Office.Interop

Public Class Q5_04
    Inherits Q5Base

    Dim logger As log4net.ILog = log4net.LogManager.GetLogger("LQ504")

    Protected Overrides Function Mark() As Boolean

        Dim lst As New clsResult()

        logger.Info("QE01")
        Try
            If App.ActiveDocument.ActiveWindow.ActivePane.Selection.StoryType = Word.WdStoryType.wdCommentsStory Then
                Dim cnt As Integer = 0
                ' _App.Enabled is set True only around each Escape keystroke and back to False
                ' afterwards, including when the third attempt ends the loop.
                Do While App.ActiveDocument.ActiveWindow.ActivePane.Selection.Comments.Count <> 0
                    _App.Enabled = True
                    SendEsc()
                    System.Threading.Thread.Sleep(500)
                    cnt += 1
                    If cnt = 3 Then
                        _App.Enabled = False
                        Exit Do
                    End If
                    _App.Enabled = False
                Loop
                ' The view flag is switched off and then on with screen updating suspended, so it
                ' ends up on.
                _Word.App.ScreenUpdating = False
                _Word.App.ActiveWindow.View.ShowRevisionsAndComments = False
                _Word.App.ActiveWindow.View.ShowRevisionsAndComments = True
                _Word.App.ScreenUpdating = True
                _App.SaveFile()

            End If

            With App.ActiveDocument
                Dim AlertMsg As String = "新しく開催結果が公表されたら追加する。"
                ' With no comments in the document, this loop adds no result.
                For Each Alert As Word.Comment In .Comments
                    lst.AddResult(Not Alert.Done)
                    lst.AddResult(Alert.Range.Text = AlertMsg)
                    lst.AddResult(Alert.Scope.Text = "今までのB-1グランプリの開催結果は、次のとおりである。")
                Next
                ' UndoClear runs after the checks, so grading leaves no undo entries behind.
                .UndoClear()

            End With

        Catch ex As Exception
            logger.Warn("QE03")
            lst.AddResult(False)
        End Try
        logger.Info("QE02")

        Return lst.IsRight

    End Function

End Class
