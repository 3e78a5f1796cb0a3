''' <summary>
''' Grades a symbol-insertion task. In each paragraph that contains ®, the five characters just
''' before its first ® must spell TOEIC, and exactly six such paragraphs must exist. The scan stops
''' at the first paragraph whose ® sits too near the start or whose checks leave ret not right.
''' </summary>
Public Class Q3_13
  Inherits Q3Base
  Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ311")

  Protected Overrides Function Mark() As Boolean
    Dim ret As New clsResult
    logger.Info("QE01")
    Try
      With _Word.App.ActiveDocument
        Dim StrTarget = "®"
        Dim tdCnt As Integer = 0
        With .Paragraphs
          Dim paraCnt As Integer = .Count
          Dim idx As Integer
          Dim n As Integer = 0
          Dim TargetPos As Integer = 0
          Dim sub1 = {"C", "I", "E", "O", "T"}
          For idx = 1 To paraCnt
            TargetPos = .Item(idx).Range.Text.IndexOf(StrTarget)
            If TargetPos <> -1 AndAlso TargetPos >= 5 Then
              For n = 0 To sub1.Length - 1
                ' Characters is 1-based while IndexOf is 0-based, so Characters(TargetPos - n)
                ' walks backwards from the character before ®. In "TOEIC®600", ® is at index 5: n
                ' = 0 reads Characters(5) = C, and n = 4 reads Characters(1) = T.
                ret.AddResult(.Item(idx).Range.Characters(TargetPos - n).Text = sub1(n))
              Next
              tdCnt += 1
              If ret.IsRight Then
                Continue For
              Else
                Exit For
              End If
            ElseIf TargetPos <> -1 Then
              ret.AddResult(False)
              Exit For
            End If
          Next
          ret.AddResult(tdCnt = 6)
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
