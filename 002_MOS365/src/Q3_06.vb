' Grades removing formatting from the text "ヨガの代表的なポーズ". If the selection is in the comments
' story, Escape is sent up to three times, 500 ms apart, while comments are still selected. The
' comment display is then toggled and the file saved. The last paragraph containing the phrase is
' checked character by character for automatic color, no bold and no text shadow.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Word

Public Class Q3_06
    Inherits Q3Base
    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ306")
    ''' <summary>
    ''' 採点処理
    ''' </summary>
    ''' <returns></returns>
    Protected Overrides Function Mark() As Boolean
        Dim clsResult = New clsResult

        logger.Info("QE01")

        Try
            If _Word.App.ActiveDocument.ActiveWindow.ActivePane.Selection.StoryType = WdStoryType.wdCommentsStory Then
                Dim ii As Integer = 0
                Do While _Word.App.ActiveDocument.ActiveWindow.ActivePane.Selection.Comments.Count <> 0
                    ' _App.Enabled is turned on around SendEsc and turned off again before the
                    ' next check of the loop or its exit at the third attempt.
                    _App.Enabled = True
                    SendEsc()
                    System.Threading.Thread.Sleep(500)
                    ii += 1
                    If ii = 3 Then
                        _App.Enabled = False
                        Exit Do
                    End If

                    _App.Enabled = False
                Loop

                _Word.App.ScreenUpdating = False
                ' Screen updating is paused while the display is switched off and back on. The
                ' setting ends up True whatever it was before.
                _Word.App.ActiveWindow.View.ShowRevisionsAndComments = False
                _Word.App.ActiveWindow.View.ShowRevisionsAndComments = True
                _Word.App.ScreenUpdating = True
                _App.SaveFile()
            End If
            Dim pars = _Word.App.ActiveDocument.Paragraphs
            Dim paraCount As Integer = pars.Count
            Dim preStr As String = "ヨガの代表的なポーズ"
            Dim paraIndex As Integer = 0
            Dim charIndex As Integer = 0
            For i = 1 To paraCount Step 1
                Dim paraText As String = pars(i).Range.Text
                ' The loop has no Exit For, so a later matching paragraph replaces an earlier one
                ' and the last match is graded. For example, the text "1. ヨガの…" gives IndexOf 3
                ' and character index 4.
                If paraText.IndexOf(preStr) <> -1 Then
                    charIndex = paraText.IndexOf(preStr) + 1    'VBの文字位置は０スタート　コレクションは１スタートのため１加算
                    paraIndex = i
                End If
            Next

            If paraIndex > 0 Then
                For i = 0 To preStr.Length - 1 Step 1
                    clsResult.AddResult(pars(paraIndex).Range.Characters(charIndex + i).Font.TextColor.RGB = WdColor.wdColorAutomatic)
                    clsResult.AddResult(pars(paraIndex).Range.Characters(charIndex + i).Font.Bold = 0)
                    clsResult.AddResult(pars(paraIndex).Range.Characters(charIndex + i).Font.TextShadow.Visible = Microsoft.Office.Core.MsoTriState.msoFalse)

                Next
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
