' Marks a footnote task: the first two footnotes must hold the expected texts, and the document
' must have no endnotes.
Option Strict On
Option Explicit On

Public Class Q2_23
  Inherits Q2Base
  Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ223")

  Protected Overrides Function Mark() As Boolean
    Dim ret As New clsResult
    logger.Info("QE01")
    Try

      With _Word.App.ActiveDocument
        Dim prgs As Microsoft.Office.Interop.Word.Paragraphs = .Paragraphs

        If .Footnotes.Count >= 1 Then
          Dim myf1 As Microsoft.Office.Interop.Word.Footnote = .Footnotes(1)
          ' With only one footnote, Footnotes(2) raises and the Catch records a failure.
          Dim myf2 As Microsoft.Office.Interop.Word.Footnote = .Footnotes(2)
          ret.AddResult(myf1.Range.Text = "オーストラリアの北東にある都市")
          ret.AddResult(myf2.Range.Text = "ミクロネシア地域にある島国")
        Else
          ret.AddResult(False)
        End If

        ' This check runs regardless of the footnote branch; one or more endnotes add a failure.
        If .Endnotes.Count > 0 Then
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
