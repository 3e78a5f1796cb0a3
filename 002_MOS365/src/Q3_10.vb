''' <summary>
''' Grades a paragraph-editing task. Any remaining revision fails it at once; otherwise two
''' paragraphs are located by their opening text. The first must equal its full expected wording
''' with zero left and right indents, and the second only needs to be present.
''' </summary>
Public Class Q3_10
  Inherits Q3Base
  Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ306")

  Protected Overrides Function Mark() As Boolean
    Dim ret As New clsResult
    logger.Info("QE01")
    Try
      With _Word.App.ActiveDocument
        Dim changeCnt As Integer = .Revisions.Count()
        With .Paragraphs
          Dim paraCnt As Integer = .Count
          Dim idx As Integer
          Dim p As String
          Dim cnt As Integer = 0
          If changeCnt = 0 Then
            For idx = 1 To paraCnt
              p = .Item(idx).Range.Text
              If p.StartsWith("英語学習を持続させるためのポイントは") Then
                ' A paragraph's Range.Text includes its closing paragraph mark, so the expected
                ' text ends with vbCr.
                ret.AddResult(p = "英語学習を持続させるためのポイントは、次の3つです。これらのポイントを意識して英語学習に取り組みましょう。" & vbCr)
                ret.AddResult(.Item(idx).RightIndent = 0)
                ret.AddResult(.Item(idx).LeftIndent = 0)
                cnt += 1
              End If

              If p.StartsWith("「話せるようになりたいな」「映画を字幕なしで見たいな」というぼんやりした目標では達成感を得られないことがあります。") Then
                cnt += 1
              End If
            Next
            ' cnt = 2 expects one hit per prefix; a duplicated paragraph raises it to 3 and fails.
            ret.AddResult(cnt = 2)
          Else
            ret.AddResult(False)
          End If
        End With
      End With
    Catch ex As Exception
      logger.Warn("QE03")
      ret.AddResult(False)
    End Try

    logger.Info("QE02")
    Return ret.IsRight
  End Function
End Class
