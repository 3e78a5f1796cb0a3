' Grades a section-break task. The active document must have two sections, the first ending with a
' given sentence and the second starting on a new page. The second section's top and bottom
' margins must be 42.55 points, and the first section's must differ from that.
Imports Microsoft.Office.Interop

Public Class Q3_11
  Inherits Q3Base
  Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ309")

  Protected Overrides Function Mark() As Boolean
    Dim ret As New clsResult
    logger.Info("QE01")
    Try
      With _Word.App.ActiveDocument
        Dim idx As Integer = 0
        ret.AddResult(.Sections.Count = 2)
        If .Sections.Count > 0 Then
          ' Chr(12) is the section-break character that closes section 1's range; the vbCr variant
          ' allows an empty paragraph just before it.
          If .Sections.Item(1).Range.Text.EndsWith("具体的な目標を設定することが大切です。" & vbCr & Chr(12)) OrElse
             .Sections.Item(1).Range.Text.EndsWith("具体的な目標を設定することが大切です。" & Chr(12)) Then
            ' The second section may begin either with the heading text or with an empty
            ' paragraph; either case sets idx to 2.
            If .Sections.Item(2).Range.Text.StartsWith("2023年度開講予定コース") OrElse
               .Sections.Item(2).Range.Text.StartsWith(vbCr) Then
              idx = 2
            End If
          Else
            ret.AddResult(False)
          End If
        Else
          ret.AddResult(False)
        End If
        If idx > 1 Then
          ' Looks at section 1's second-to-last paragraph, where a form feed would mean an extra
          ' manual break alongside the section break.
          ret.AddResult(.Sections.Item(idx - 1).Range.Paragraphs.Item(.Sections.Item(idx - 1).Range.Paragraphs.Count - 1).Range.Text.IndexOf(vbFormFeed) <= -1)
          ret.AddResult(.Sections.Item(idx).PageSetup.SectionStart = Word.WdSectionStart.wdSectionNewPage)
        Else
          ret.AddResult(False)
        End If
        ' If idx stays 0, Item(0) throws and the catch adds a false result in place of these
        ' margin checks.
        ret.AddResult(.Sections.Item(idx).PageSetup.TopMargin = 42.55F)
        ret.AddResult(.Sections.Item(idx).PageSetup.BottomMargin = 42.55F)
        ret.AddResult(.Sections.Item(1).PageSetup.TopMargin <> 42.55F)
        ret.AddResult(.Sections.Item(1).PageSetup.BottomMargin <> 42.55F)
      End With
    Catch ex As Exception
      logger.Warn("QE03")
      ret.AddResult(False)
    End Try

    logger.Info("QE02")
    Return ret.IsRight
  End Function
End Class
