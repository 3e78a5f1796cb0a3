' Checks comment threading after handling a selection left in the comments story. This takes up to
' three SendEsc attempts, then a comment view toggle and a save. A comment with the reply text
' must have the note comment as its parent or grandparent, and no other comment may reply directly
' to that note. The undo history is then cleared.
Imports Microsoft.Office.Interop.Word

Public Class Q3_25
    Inherits Q3Base

    Private logger As log4net.ILog

    Public Sub New()
        logger = log4net.LogManager.GetLogger("LQ325")
    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim objResult As New clsResult
        logger.Info("QE01")
        Try
            'コメント削除
            If _Word.App.ActiveDocument.ActiveWindow.ActivePane.Selection.StoryType = Microsoft.Office.Interop.Word.WdStoryType.wdCommentsStory Then
                Dim delcmt As Integer = 0
                ' delcmt caps the attempts at three, even if the comment count never drops to
                ' zero.
                While _Word.App.ActiveDocument.ActiveWindow.ActivePane.Selection.Comments.Count <> 0
                    _App.Enabled = True
                    SendEsc() 'コメント前のスレッドにカーソル移動
                    Threading.Thread.Sleep(500)
                    delcmt += 1
                    If delcmt = 3 Then
                        _App.Enabled = False
                        Exit While
                    End If
                    _App.Enabled = False
                End While
                _Word.App.ScreenUpdating = False
                _Word.App.ActiveWindow.View.ShowRevisionsAndComments = False 'コメントを非表示
                _Word.App.ActiveWindow.View.ShowRevisionsAndComments = True 'コメントを表示
                _Word.App.ScreenUpdating = True
                _App.SaveFile()
            End If

            Dim doc As Microsoft.Office.Interop.Word.Document = _Word.App.ActiveDocument
            Dim bResult As Boolean = False
            ' bResult starts False and only a matching reply sets it True, so a document without
            ' that reply records False. For example, a note followed by its reply gives True.
            ' Adding a second direct reply to the note turns the result back to False and exits
            ' the loop.
            For i As Integer = 1 To doc.Comments.Count
                If doc.Comments(i).Range.Text = "確認します。" Then
                    'Comments(i).Ancestor --> 親コメント
                    If Not IsNothing(doc.Comments(i).Ancestor) Then
                        If doc.Comments(i).Ancestor.Range.Text = "法改正に注意してください。" Then
                            bResult = True
                        ElseIf Not IsNothing(doc.Comments(i).Ancestor.Ancestor) Then
                            If doc.Comments(i).Ancestor.Ancestor.Range.Text = "法改正に注意してください。" Then
                                bResult = True
                            Else
                                bResult = False
                                Exit For
                            End If
                        Else
                            bResult = False
                            Exit For
                        End If
                    Else
                        bResult = False
                        Exit For
                    End If
                Else
                    ' Any other comment whose direct parent is the note fails the check at once.
                    If Not IsNothing(doc.Comments(i).Ancestor) Then
                        If doc.Comments(i).Ancestor.Range.Text = "法改正に注意してください。" Then
                            bResult = False
                            Exit For
                        End If
                    End If
                End If
            Next
            objResult.AddResult(bResult)

            ' UndoClear empties the document's undo list once the result has been recorded.
            doc.UndoClear()
        Catch ex As Exception
            logger.Warn("QE03")
            objResult.AddResult(False)
        End Try
        logger.Info("QE02")
        Return objResult.IsRight

    End Function

End Class
