' Marks a Word task on the document's first table of contents. Hidden field codes, page-number
' alignment, the fonts of three named level styles, the table's start position, heading range, tab
' leader and the sixth paragraph's text are each added to a clsResult, and Mark returns its
' IsRight. Any exception adds a single failure instead.
Option Strict On
Option Explicit On

Public Class Q2_16
  Inherits Q2Base

  Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ216")

  Protected Overrides Function Mark() As Boolean
    Dim ret As New clsResult
    logger.Info("QE01")
    Try

      ' This check runs before the table lookup, so it counts even when no table of contents
      ' exists.
      ret.AddResult(Not _Word.App.ActiveWindow.View.ShowFieldCodes)

      With _Word.App.ActiveDocument
        If .TablesOfContents.Count >= 1 Then
          Dim toc As Microsoft.Office.Interop.Word.TableOfContents = .TablesOfContents(1)

          ret.AddResult(toc.RightAlignPageNumbers)

          ' Styles that are missing from the document add no result. Word reports Font.Bold and
          ' Font.Italic as 0 when they are off, and Size is in points.
          For Each st As Microsoft.Office.Interop.Word.Style In _Word.App.ActiveDocument.Styles
            Select Case st.NameLocal
              Case "目次 1"
                ret.AddResult(st.Font.Color = Microsoft.Office.Interop.Word.WdColor.wdColorAutomatic)
                ret.AddResult(st.Font.Bold = 0)
                ret.AddResult(st.Font.Italic = 0)
                ret.AddResult(st.Font.Size = 10.5)

              Case "目次 2"
                ret.AddResult(st.Font.Color = Microsoft.Office.Interop.Word.WdColor.wdColorAutomatic)
                ret.AddResult(st.Font.Bold = 0)
                ret.AddResult(st.Font.Italic = 0)
                ret.AddResult(st.Font.Size = 10.5)

              Case "目次 3"
                ret.AddResult(st.Font.Color = Microsoft.Office.Interop.Word.WdColor.wdColorAutomatic)
                ret.AddResult(st.Font.Bold = 0)
                ret.AddResult(st.Font.Italic = 0)
                ret.AddResult(st.Font.Size = 10.5)
            End Select
          Next

          ' Start is a character offset, so the table must begin exactly 90 characters into the
          ' main text.
          ret.AddResult(toc.Range.Start = 90)
          ret.AddResult(toc.LowerHeadingLevel = 3)
          ret.AddResult(toc.UpperHeadingLevel = 1)
          ret.AddResult(toc.TabLeader = Microsoft.Office.Interop.Word.WdTabLeader.wdTabLeaderDots)

          '目次の段落は自動採番されない？
          ret.AddResult(.Paragraphs(6).Range.Text.StartsWith("目次"))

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
