' Marks an exercise that adds a comment. After leaving any open comment editing and saving, every
' comment must be unresolved, read "保護者説明会の実施を検討してください。" and be anchored on "■申し込み方法".
Imports Microsoft.Office.Interop.Word

Public Class Q3_29
    Inherits Q3Base

    Dim logger As log4net.ILog = log4net.LogManager.GetLogger("LQ329")

    Protected Overrides Function Mark() As Boolean
        Dim result As clsResult = New clsResult()
        logger.Info("QE01")
        Try
            ' While the selection is still in a comment, at most three Esc presses are sent 500 ms
            ' apart. The view is then toggled and the file saved before the comments are read.
            If _Word.App.ActiveDocument.ActiveWindow.ActivePane.Selection.StoryType = WdStoryType.wdCommentsStory Then
                Dim tries As Integer = 0
                Do While _Word.App.ActiveDocument.ActiveWindow.ActivePane.Selection.Comments.Count <> 0
                    _App.Enabled = True
                    SendEsc()
                    System.Threading.Thread.Sleep(500)
                    tries += 1
                    If tries = 3 Then
                        _App.Enabled = False
                        Exit Do
                    End If
                    _App.Enabled = False
                Loop
                _Word.App.ScreenUpdating = False
                _Word.App.ActiveWindow.View.ShowRevisionsAndComments = False
                _Word.App.ActiveWindow.View.ShowRevisionsAndComments = True
                _Word.App.ScreenUpdating = True
                _App.SaveFile()
            End If

            Dim doc As Document = _Word.App.ActiveDocument
            ' Each comment adds three checks, so a second comment with other text fails the mark.
            ' With no comments, no check is added here.
            For Each c As Comment In doc.Comments
                result.AddResult(Not c.Done)
                result.AddResult(c.Range.Text = "保護者説明会の実施を検討してください。")
                result.AddResult(c.Scope.Text = "■申し込み方法")
            Next
            doc.UndoClear()
        Catch ex As Exception
            logger.Warn("QE03")
            result.AddResult(False)
        End Try
        logger.Info("QE02")
        Return result.IsRight
    End Function
End Class
