''' <summary>
''' Finds the paragraph matching the given heading through CompStr. It then checks, character by
''' character, that the heading's Font.Line colour equals the fixed RGB value while the
''' same-numbered character of the next paragraph does not. With no such paragraph, a single False
''' is recorded.
''' </summary>
Public Class Q3_21
    Inherits Q3Base

    Private logger As log4net.ILog

    Public Sub New()
        logger = log4net.LogManager.GetLogger("LQ321")
    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim objResult As New clsResult
        logger.Info("QE01")
        Try
            Dim Paras As Microsoft.Office.Interop.Word.Paragraphs = _Word.App.ActiveDocument.Paragraphs
            Dim ParaCnt As Integer = Paras.Count
            Dim start_index As Integer = 0

            ' The loop does not exit on a match, so when several paragraphs match, the last one is
            ' used.
            For i As Integer = 1 To ParaCnt
                If clsOfficeQuest.CompStr(Paras(i).Range.Text, "知的財産権について") Then
                    start_index = i
                End If
            Next

            If start_index > 0 Then
                ' Characters.Count includes the paragraph mark, which is left out. For example, a
                ' heading of 9 characters plus its mark gives Count 10, and the loop runs from 1
                ' to 9. The next paragraph is read with the same i.
                Dim chars_cnt As Integer = Paras(start_index).Range.Characters.Count - 1
                For i As Integer = 1 To chars_cnt
                    objResult.AddResult(Paras(start_index).Range.Characters(i).Font.Line.ForeColor.RGB = 12874308)
                    objResult.AddResult(Not Paras(start_index + 1).Range.Characters(i).Font.Line.ForeColor.RGB = 12874308)
                Next
            Else
                objResult.AddResult(False)
            End If
        Catch ex As Exception
            logger.Warn("QE03")
            objResult.AddResult(False)
        End Try
        logger.Info("QE02")
        Return objResult.IsRight

    End Function

End Class
