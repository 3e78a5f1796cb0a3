' Grades list numbering. It finds the first paragraph starting with a given section heading, then
' requires the next four paragraphs to display the list numbers 8. through 11. in order. A missing
' heading fails.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Word

Imports log4net

Public Class Q1_04
    Inherits Q1Base
    Private logger As ILog = LogManager.GetLogger("LQ104")

    Public Sub New()

    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult()
        logger.Info("QE01")
        Try
            Dim parags As Paragraphs = _Word.App.ActiveDocument.Paragraphs
            Dim rCnt As Integer = parags.Count
            Dim mCnt As Integer = 0

            For idx As Integer = 1 To rCnt
                If parags(idx).Range.Text.StartsWith("～試食会について～") Then
                    mCnt = idx
                    Exit For
                End If
            Next

            ' ListString is the rendered number text, so numbering restarted at 1 fails. If fewer
            ' than four paragraphs follow the heading, the COM error is caught as a fail.
            If mCnt > 0 Then
                result.AddResult(parags(mCnt + 1).Range.ListFormat.ListString = "8.")
                result.AddResult(parags(mCnt + 2).Range.ListFormat.ListString = "9.")
                result.AddResult(parags(mCnt + 3).Range.ListFormat.ListString = "10.")
                result.AddResult(parags(mCnt + 4).Range.ListFormat.ListString = "11.")
            Else
                result.AddResult(False)
            End If

        Catch ex As Exception
            logger.Warn("QE03")
            result.AddResult(False)
        End Try

        logger.Info("QE02")
        Return result.IsRight
    End Function

End Class
