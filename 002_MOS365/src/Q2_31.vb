' Grades font effects on a heading. It finds the first paragraph whose text matches "Bridal Fair
' 2024" and requires each of its characters to have a line color RGB of 4686045 and reflection
' type 1, while the next paragraph must have neither value. Every check becomes one clsResult
' entry, and a missing heading or an exception records a failure.
Imports Microsoft.Office.Interop

Public Class Q2_31
    Inherits Q2Base
    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ231")
    ''' <summary>
    ''' 採点処理
    ''' </summary>
    ''' <returns></returns>
    Protected Overrides Function Mark() As Boolean
        Dim clsResult = New clsResult

        logger.Info("QE01")

        Try
            Dim pars = _Word.App.ActiveDocument.Paragraphs
            Dim paraCnt = pars.Count
            Dim headerIndex As Integer = 0

            For i = 1 To paraCnt Step 1
                If clsOfficeQuest.CompStr(pars(i).Range.Text, "Bridal Fair 2024" & vbCr) Then
                    headerIndex = i
                    Exit For
                End If
            Next

            If headerIndex > 0 Then
                ' Count - 1 leaves out the final character of the range, the paragraph mark that
                ' the search text also ends with, so only the visible heading text is checked.
                For i = 1 To pars(headerIndex).Range.Characters.Count - 1 Step 1
                    clsResult.AddResult(pars(headerIndex).Range.Characters(i).Font.Line.ForeColor.RGB = 4686045)
                    clsResult.AddResult(pars(headerIndex).Range.Characters(i).Font.Reflection.Type = 1)
                Next
                clsResult.AddResult(pars(headerIndex + 1).Range.Font.Line.ForeColor.RGB <> 4686045)
                clsResult.AddResult(pars(headerIndex + 1).Range.Font.Reflection.Type <> 1)
            Else
                clsResult.AddResult(False)
            End If

        Catch ex As Exception
            logger.Warn("QE03")
            clsResult.AddResult(False)
        End Try

        logger.Info("QE02")
        Return clsResult.IsRight
    End Function

End Class
