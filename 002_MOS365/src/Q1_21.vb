' Grades section layout. The document must have exactly two sections, and the second must begin
' with the expected heading followed by the expected opening words. The second-to-last paragraph
' of the first section must contain no page-break character, and the second section must start on
' an even page.
Imports Microsoft.Office.Interop

Public Class Q1_21
    Inherits Q1Base
    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ121")
    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        logger.Info("QE01")
        Try
            Dim doc As Word.Document = _Word.App.ActiveDocument
            Dim SecCount = doc.Sections.Count
            result.AddResult(doc.Sections.Count = 2)
            Dim TargetSec As Integer = 0
            If SecCount > 0 Then
                ' The heading and the start of the next paragraph are matched together, joined by
                ' their vbCr.
                If doc.Sections(2).Range.Text.StartsWith("1.コース" & vbCr & "もみじ料理教室では") Then
                    TargetSec = 2
                End If
            Else
                result.AddResult(False)
            End If
            If TargetSec > 1 Then
                ' ChrW(&HC) is the character Word shows in range text for a manual page or section
                ' break. The paragraph checked is Count - 1, the one before the last, and IndexOf
                ' must return -1.
                result.AddResult(doc.Sections(TargetSec - 1).Range.Paragraphs(doc.Sections(TargetSec - 1).Range.Paragraphs.Count - 1).Range.Text.IndexOf(ChrW(&HC)) <= -1)
                result.AddResult(doc.Sections(TargetSec).PageSetup.SectionStart = Word.WdSectionStart.wdSectionEvenPage)
            Else
                result.AddResult(False)
            End If

        Catch ex As Exception
            logger.Warn("QE03")
            result.AddResult(False)
        End Try
        logger.Info("QE02")

        Return result.IsRight()

    End Function

End Class
