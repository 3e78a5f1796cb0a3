' Grades a Word task on comment status. Each comment in the active document contributes its Done
' flag to a clsResult, whose IsRight value is returned, and any exception adds a false result
' instead. If the selection is still inside the comments story, Esc is sent first, then the
' comment view is toggled and the file saved.
Imports Microsoft.Office.Interop

Public Class Q3_09
  Inherits Q3Base
  Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ309")

  Protected Overrides Function Mark() As Boolean
    Dim ret As New clsResult
    logger.Info("QE01")
    Try
      If _Word.App.ActiveDocument.ActiveWindow.ActivePane.Selection.StoryType = 
        Word.WdStoryType.wdCommentsStory Then

        Dim count As Integer = 0

        ' Each pass enables _App only for the key press and the 500 ms wait, and disables it again
        ' before the next check.
        While _Word.App.ActiveDocument.ActiveWindow.ActivePane.Selection.Comments.Count() <> 0
          _App.Enabled = True
          SendEsc()
          System.Threading.Thread.Sleep(500)

          count += 1

          ' At most three Esc presses are sent. On the third, _App is disabled before the loop
          ' exits.
          If count = 3 Then
            _App.Enabled = False
            Exit While
          End If
          _App.Enabled = False
        End While

        ' The comment view is switched off and on while screen updating is suspended, and the file
        ' is saved only in this comments-story branch.
        _Word.App.ScreenUpdating = False
        _Word.App.ActiveWindow.View.ShowRevisionsAndComments = False
        _Word.App.ActiveWindow.View.ShowRevisionsAndComments = True
        _Word.App.ScreenUpdating = True
        _App.SaveFile()
      End If

      With _Word.App.ActiveDocument
        Dim comment As Word.Comment
        For Each comment In .Comments
          ret.AddResult(comment.Done)
        Next
        .UndoClear()
      End With
    Catch ex As Exception
      logger.Warn("QE03")
      ret.AddResult(False)
    End Try
    logger.Info("QE02")
    Return ret.IsRight
  End Function

End Class
