''' <summary>
''' Grades a bulleted list task. Word's AutoFormat-as-you-type bulleted list option must be on, and
''' the document must contain exactly four list paragraphs. Each of them must carry the expected
''' bullet and begin with the expected product text.
''' </summary>
Public Class Q5_32
    Inherits Q5Base

    Dim logger As log4net.ILog = log4net.LogManager.GetLogger("LQ532")

    Protected Overrides Function Mark() As Boolean
        Dim retObj As New clsResult

        logger.Info("QE01")
        Try
            Dim App As Microsoft.Office.Interop.Word.Application
            Dim doc As Microsoft.Office.Interop.Word.Document
            App = _Word.App
            doc = App.ActiveDocument
            Dim bunsou As Microsoft.Office.Interop.Word.ListParagraphs
            bunsou = doc.ListParagraphs()
            Dim blockCnt As Integer
            blockCnt = bunsou.Count()

            ' This reads an application option rather than document content, so it depends on
            ' Word's setting at grading time; when the option is off, the list checks are skipped.
            retObj.AddResult(App.Options.AutoFormatAsYouTypeApplyBulletedLists)

            If retObj.IsRight Then
                Dim block As Integer
                ' Any count other than four records a single failure; for example, a fifth list
                ' paragraph fails the task.
                If blockCnt = 4 Then
                    For block = 1 To blockCnt
                        ' ListString gives the rendered bullet of each list paragraph, which is
                        ' compared against a fixed character code.
                        retObj.AddResult(bunsou.Item(block).Range.ListFormat.ListString = ChrW(&HF06C))         ' 設問1.箇条書きの行頭文字
                        retObj.AddResult(bunsou.Item(1).Range.Text.StartsWith("内容量1.5L×12本"))              ' 設問2.段落が追加されている
                        retObj.AddResult(bunsou.Item(2).Range.Text.StartsWith("特別価格\2,800-"))              ' 設問3.段落が追加されている
                        retObj.AddResult(bunsou.Item(3).Range.Text.StartsWith("内容量200g×4個"))               ' 設問4.段落が追加されている
                        retObj.AddResult(bunsou.Item(4).Range.Text.StartsWith("特別価格\1,800-"))               ' 設問5.段落が追加されている
                    Next
                Else
                    retObj.AddResult(False)
                End If
            End If
        Catch ex As Exception
            logger.Warn("QE03")
            retObj.AddResult(False)
        End Try

        logger.Info("QE02")
        Return retObj.IsRight
    End Function
End Class
