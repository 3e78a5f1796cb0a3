' Grades text formatting in the active Word document by scanning its paragraphs in order. Each
' paragraph before the first one that starts with a fixed date string must have a text-shadow
' colour of 0. That first matching paragraph must match the expected colour, shadow, bold,
' outline, italic, underline and size values, and then scanning stops.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Word = Microsoft.Office.Interop.Word
Imports log4net

Public Class Q1_30
    Inherits Q1Base
    Dim logger As ILog = LogManager.GetLogger("LQ130")

    Public Sub New()
    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        logger.Info("QE01")
        Try
            Dim exam = _Word.App.ActiveDocument.Paragraphs
            Dim examnum As Integer = exam.Count
            ' Word paragraphs are 1-based, so the loop runs from 1 through Count.
            For i = 1 To examnum
                Dim sTarget As String = "2023年12月23日（土）"
                If exam(i).Range.Text.StartsWith(sTarget) Then

                    result.AddResult(exam(i).Range.Font.TextColor.RGB = &HDD00FFFF)
                    result.AddResult(exam(i).Range.Font.Shadow = 0)
                    result.AddResult(exam(i).Range.Font.TextShadow.Style = MsoShadowStyle.msoShadowStyleOuterShadow)
                    result.AddResult(exam(i).Range.Font.TextShadow.ForeColor.RGB = &H808080)
                    ' VB and Word report True as -1, so this requires Bold to be on.
                    result.AddResult(exam(i).Range.Font.Bold = -1)
                    result.AddResult(exam(i).Range.Font.Line.ForeColor.RGB = &HFFFFFF) '白(255, 255, 255)
                    result.AddResult(exam(i).Range.Italic = 0)
                    result.AddResult(exam(i).Range.Font.Underline = Word.WdUnderline.wdUnderlineSingle)
                    result.AddResult(exam(i).Range.Font.Size = 9999999.0F)
                    Exit For
                Else
                    result.AddResult(exam(i).Range.Font.TextShadow.ForeColor.RGB = &H0) '黒(0, 0, 0)
                End If
            Next
        Catch ex As Exception
            logger.Warn("QE03")
            result.AddResult(False)
        End Try
        logger.Info("QE02")
        Return result.IsRight
    End Function
End Class
