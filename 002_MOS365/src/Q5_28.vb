''' <summary>
''' Checks that a specific opening-hours string has been set to 10.5 pt. It finds the last paragraph
''' containing the string, then checks the font size of each of that string's characters one by one.
''' A missing string records a single failure.
''' </summary>
Public Class Q5_28
    Inherits Q5Base

    Dim logger As log4net.ILog = log4net.LogManager.GetLogger("LQ528")

    Protected Overrides Function Mark() As Boolean
        Dim retObj As New clsResult

        logger.Info("QE01")
        Try
            Dim App As Microsoft.Office.Interop.Word.Application
            Dim doc As Microsoft.Office.Interop.Word.Document
            App = _Word.App
            doc = App.ActiveDocument
            Dim para As Microsoft.Office.Interop.Word.Paragraphs

            para = doc.Paragraphs
            Dim cntPara As Integer = para.Count
            Dim strTimes As String = "月～金　11：30～15：00（ラストオーダー14：30）"

            Dim tmpParagrapNo As Integer = 0
            Dim tmpCharacterNo As Integer = 0
            For parameter As Integer = 1 To cntPara
                Dim text As String = para(parameter).Range.Text
                Dim iStartPos As Integer = text.IndexOf(strTimes)
                If iStartPos <> -1 Then
                    ' IndexOf is zero-based but Range.Characters is one-based. For example, a
                    ' string found at index 3 begins at character 4.
                    tmpCharacterNo = text.IndexOf(strTimes) + 1     ' Indexを1スタート
                    ' Later matches overwrite earlier ones, so the last paragraph holding the
                    ' string is the one graded.
                    tmpParagrapNo = parameter
                End If
            Next
            If tmpParagrapNo > 0 Then
                ' One result is recorded per character, so a single character at another size
                ' fails the task.
                For i As Integer = 0 To strTimes.Length - 1
                    retObj.AddResult(para(tmpParagrapNo).Range.Characters(tmpCharacterNo + i).Font.Size = 10.5)    ' 設問1.「月～金　11：30～15：00（ラストオーダー14：30）」のフォントサイズが10.5ptになっている
                Next


            Else
                retObj.AddResult(False)
            End If
        Catch ex As Exception
            logger.Warn("QE03")
            retObj.AddResult(False)
        End Try

        logger.Info("QE02")
        Return retObj.IsRight
    End Function
End Class
