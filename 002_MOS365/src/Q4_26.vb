' Checks that a comment with the reply text answers the comment holding the target sentence,
' either directly or through one comment between them. It also checks that no other comment
' replies directly to that target. Like the SmartArt check, it first tries to leave the comments
' story with Escape, toggles the markup view and saves before reading the comments.
Imports Microsoft.Office.Interop

Public Class Q4_26
    Inherits Q4Base
    Private logger As log4net.ILog
    Sub New()
        logger = log4net.LogManager.GetLogger("LQ426")
    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim app As New clsResult
        logger.Info("QE01")

        Try
            If _Word.App.ActiveDocument.ActiveWindow.ActivePane.Selection.StoryType = Word.WdStoryType.wdCommentsStory Then
                Dim i As Integer = 0
                Do Until _Word.App.ActiveDocument.ActiveWindow.ActivePane.Selection.Comments.Count = 0
                    _App.Enabled = True
                    SendEsc()
                    Threading.Thread.Sleep(500)
                    i += 1

                    _App.Enabled = False
                    If i = 3 Then Exit Do
                Loop

                _Word.App.ScreenUpdating = False
                _Word.App.ActiveWindow.View.ShowRevisionsAndComments = False
                _Word.App.ActiveWindow.View.ShowRevisionsAndComments = True
                _Word.App.ScreenUpdating = True
                _App.SaveFile()
            End If

            Dim doc = _Word.App.ActiveDocument

            Dim isExist As Boolean = False
            ' Worked case: comment A holds the target text and has no Ancestor, and comment B
            ' holds the reply text with Ancestor A. A passes through both branches untouched, then
            ' B finds A's text and sets isExist. Adding comment C with other text and Ancestor A
            ' resets isExist to False and ends the loop. A reply comment whose parent and
            ' grandparent both lack the target text also fails at once.
            For i = 1 To doc.Comments.Count
                If doc.Comments(i).Range.Text = "了解しました。" Then
                    If Not IsNothing(doc.Comments(i).Ancestor) Then
                        If doc.Comments(i).Ancestor.Range.Text = "多要素認証も紹介する予定です。" Then
                            isExist = True
                            Continue For
                        Else
                            If Not IsNothing(doc.Comments(i).Ancestor.Ancestor) Then
                                If doc.Comments(i).Ancestor.Ancestor.Range.Text = "多要素認証も紹介する予定です。" Then
                                    isExist = True
                                    Continue For
                                Else
                                    isExist = False
                                    Exit For
                                End If
                            Else
                                isExist = False
                                Exit For
                            End If
                        End If
                    Else
                        isExist = False
                        Exit For
                    End If
                Else
                    ' A comment without the reply text fails only when its direct parent holds the
                    ' target text. Any other comment leaves isExist as it was.
                    If Not IsNothing(doc.Comments(i).Ancestor) Then
                        If doc.Comments(i).Ancestor.Range.Text = "多要素認証も紹介する予定です。" Then
                            isExist = False
                            Exit For
                        End If
                    End If
                End If
            Next
            app.AddResult(isExist)

            ' Clears the document's undo stack once the comments have been read.
            doc.UndoClear()

        Catch ex As Exception
            logger.Warn("QE03")
            app.AddResult(False)
        End Try

        logger.Info("QE02")
        Return app.IsRight
    End Function
End Class
