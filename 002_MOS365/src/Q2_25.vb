' Marks a comment reply task. After sending Esc to leave any comment being edited, it walks all
' comments. It passes only when the expected reply text is a reply to the expected parent text and
' no other comment replies to that parent.
Option Strict On
Option Explicit On

Public Class Q2_25
  Inherits Q2Base
  Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ225")

  Protected Overrides Function Mark() As Boolean
    Dim ret As New clsResult
    logger.Info("QE01")
    Try

      If _Word.App.ActiveDocument.ActiveWindow.ActivePane.Selection.StoryType = Microsoft.Office.Interop.Word.WdStoryType.wdCommentsStory Then
        Dim cnt As Integer = 0
        Do While _Word.App.ActiveDocument.ActiveWindow.ActivePane.Selection.Comments.Count <> 0
          _App.Enabled = True
          SendEsc()
          System.Threading.Thread.Sleep(500)
          cnt += 1
          _App.Enabled = False
          If cnt = 3 Then Exit Do
        Loop

        _Word.App.ScreenUpdating = False
        _Word.App.ActiveWindow.View.ShowRevisionsAndComments = False
        _Word.App.ActiveWindow.View.ShowRevisionsAndComments = True
        _Word.App.ScreenUpdating = True

        _App.SaveFile()
      End If

      With _Word.App.ActiveDocument
        ' For example, a parent followed by the reply sets True at the reply. A second reply under
        ' the same parent, or the reply text standing alone without an ancestor, sets False and
        ' stops the loop.
        Dim first As Boolean = False
        For ci As Integer = 1 To .Comments.Count Step 1
          If .Comments(ci).Range.Text = "掲載許可を取得しました。" Then
            If IsNothing(.Comments(ci).Ancestor) = False Then
              If .Comments(ci).Ancestor.Range.Text = "山田さんに掲載許可を取ってください。" Then
                first = True
              End If
            Else
              first = False
              Exit For
            End If
          Else
            If IsNothing(.Comments(ci).Ancestor) = False Then
              If .Comments(ci).Ancestor.Range.Text = "山田さんに掲載許可を取ってください。" Then
                first = False
                Exit For
              End If
            End If
          End If
        Next
        ret.AddResult(first)

        ' This runs after the result is recorded, and only when no exception occurred.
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
