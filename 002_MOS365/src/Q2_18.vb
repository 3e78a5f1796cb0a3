' Marks multilevel list indentation. Starting from the first paragraph that matches the heading
' text, that paragraph and the next five must each have a 21-point hanging indent plus the
' expected left indent and list level, all added to a clsResult.
Option Strict On
Option Explicit On

Public Class Q2_18
  Inherits Q2Base
  Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ218")

  Protected Overrides Function Mark() As Boolean
    Dim ret As New clsResult
    logger.Info("QE01")
    Try

      With _Word.App.ActiveDocument
        Dim prgs As Microsoft.Office.Interop.Word.Paragraphs = .Paragraphs
        Dim spos As Integer = 0

        For prgi As Integer = 1 To prgs.Count Step 1
          If CompStr(prgs(prgi).Range.Text, "不正侵入対策") = True Then
            ' The loop keeps the paragraph index rather than a position, so the following
            ' paragraphs can be reached as spos + n. If fewer than five paragraphs follow, the
            ' index lookup raises and the Catch records a failure.
            spos = prgi
            Exit For
          End If
        Next

        If spos > 0 Then
          ' The left indent grows 21 points per level from 26.25: level 1 is 26.25, level 2 is
          ' 47.25 and level 3 is 68.25. This gives the level sequence 1, 2, 2, 3, 2, 2 checked
          ' below.
          ret.AddResult(prgs(spos).FirstLineIndent = -21)
          ret.AddResult(prgs(spos).LeftIndent = 26.25)
          ret.AddResult(prgs(spos).Range.ListFormat.ListLevelNumber = 1)

          ret.AddResult(prgs(spos + 1).FirstLineIndent = -21)
          ret.AddResult(prgs(spos + 1).LeftIndent = 47.25)
          ret.AddResult(prgs(spos + 1).Range.ListFormat.ListLevelNumber = 2)

          ret.AddResult(prgs(spos + 2).FirstLineIndent = -21)
          ret.AddResult(prgs(spos + 2).LeftIndent = 47.25)
          ret.AddResult(prgs(spos + 2).Range.ListFormat.ListLevelNumber = 2)

          ret.AddResult(prgs(spos + 3).FirstLineIndent = -21)
          ret.AddResult(prgs(spos + 3).LeftIndent = 68.25)
          ret.AddResult(prgs(spos + 3).Range.ListFormat.ListLevelNumber = 3)

          ret.AddResult(prgs(spos + 4).FirstLineIndent = -21)
          ret.AddResult(prgs(spos + 4).LeftIndent = 47.25)
          ret.AddResult(prgs(spos + 4).Range.ListFormat.ListLevelNumber = 2)

          ret.AddResult(prgs(spos + 5).FirstLineIndent = -21)
          ret.AddResult(prgs(spos + 5).LeftIndent = 47.25)
          ret.AddResult(prgs(spos + 5).Range.ListFormat.ListLevelNumber = 2)
        Else
          ret.AddResult(False)
        End If

      End With
    Catch ex As Exception
      logger.Warn("QE03")
      ret.AddResult(False)
    End Try
    logger.Info("QE02")
    Return ret.IsRight
  End Function

End Class
