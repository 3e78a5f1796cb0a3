' Grades a multi-column block in the active Word document. The paragraphs from the one containing
' the first tab-separated ingredient line to the one containing the second must sit in three
' columns, and the text just after them must be back to one column.
Imports Microsoft.Office.Interop.Word

Public Class Q5_22
    Inherits Q5Base

    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ522")

    Protected Overrides Function Mark() As Boolean
        Dim ret As New clsResult()
        logger.Info("QE01")

        Try
            Dim myDoc As Document = _Word.App.ActiveDocument

            Dim sPos As Integer = 0
            Dim ePos As Integer = 0
            With myDoc
                ' Scanning from the last paragraph backwards lets earlier matches overwrite later
                ' ones, so each position ends at the first occurrence; text that is not found
                ' leaves 0.
                For i As Integer = .Range().Paragraphs.Count To 1 Step -1
                    If .Range().Paragraphs(i).Range.Text.IndexOf("カレーベース" & vbTab & "50g") >= 0 Then
                        sPos = i
                    End If
                    If .Range().Paragraphs(i).Range.Text.IndexOf("塩" & vbTab & "少々") >= 0 Then
                        ePos = i
                    End If
                Next
            End With

            With myDoc
                Dim myRange As Range = .Range(.Range().Paragraphs(sPos).Range.Start, .Range().Paragraphs(ePos).Range.End)
                ret.AddResult(myRange.Sections.PageSetup.TextColumns.Count = 3)
                ' The one-character range starting one past the end of the ePos paragraph checks
                ' the layout right after the columned block.
                ret.AddResult(.Range(.Range().Paragraphs(ePos).Range.End + 1, .Range().Paragraphs(ePos).Range.End + 2).Sections.PageSetup.TextColumns.Count = 1)
            End With
        Catch ex As Exception
            logger.Warn("QE03")
            ret.AddResult(False)
        End Try

        logger.Info("QE02")
        Return ret.IsRight
    End Function
End Class
