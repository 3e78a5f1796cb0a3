' Grades comments in the active Word document, requiring exactly one comment whose text matches a
' given sentence. Before counting, if the selection is in the comments story, it sends Esc up to
' three times. It then refreshes the revisions-and-comments display and saves through
' _App.SaveFile before reading doc.Comments.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Word
Imports Microsoft.Office.Interop.Word.WdSaveOptions
Imports Microsoft.Office.Interop.Word.WdParagraphAlignment
Imports Microsoft.Office.Interop.Word.WdOrientation
Imports Microsoft.Office.Interop.Word.WdSeekView
Imports Microsoft.Office.Interop.Word.WdInformation
Imports Microsoft.Office.Interop.Word.WdCollapseDirection
Imports Microsoft.Office.Interop.Word.WdUnits
Imports Microsoft.Office.Interop.Word.WdStatistic
Imports Microsoft.Office.Interop.Word.WdBreakType
Imports Microsoft.Office.Interop.Word.WdFieldType
Imports Microsoft.VisualBasic.FileIO
Imports System.Threading

Partial Public Class Q4_07
    Inherits MOS365.Q4Base

    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ407")

    Protected Overrides Function Mark() As Boolean

        Dim rc As New clsResult
        logger.Info("QE01")

        Try

            If (_Word.App.ActiveDocument.ActiveWindow.ActivePane.Selection.StoryType = WdStoryType.wdCommentsStory) Then
                Dim cntTryDeleteComments As Integer = 0

                ' Sends Esc at most three times, 500 ms apart (up to 1.5 s), while the selection
                ' still holds a comment. Exiting on the third try leaves _App disabled.
                While _Word.App.ActiveDocument.ActiveWindow.ActivePane.Selection.Comments.Count <> 0

                    ' _App is enabled only around each SendEsc call and the 500 ms wait. It is
                    ' disabled again on every path out of the loop.
                    _App.Enabled = True
                    SendEsc()
                    Thread.Sleep(500)
                    cntTryDeleteComments += 1

                    If cntTryDeleteComments = 3 Then
                        _App.Enabled = False
                        Exit While
                    End If

                    _App.Enabled = False
                End While

                'ゴースト状態を回避する方法を実施
                _Word.App.ScreenUpdating = False
                ' The off-then-on toggle runs with screen updating suspended, and it leaves
                ' ShowRevisionsAndComments True whatever its earlier value was.
                _Word.App.ActiveWindow.View.ShowRevisionsAndComments = False
                _Word.App.ActiveWindow.View.ShowRevisionsAndComments = True
                _Word.App.ScreenUpdating = True

                _App.SaveFile()

            End If

            Dim doc As Document = _Word.App.ActiveDocument

            ' Zero comments and several comments both fail. A single comment must match the
            ' sentence exactly, with nothing trailing.
            If doc.Comments.Count = 1 Then
                rc.AddResult(doc.Comments(1).Range.Text = "1社あたり1名様の参加となっているか確認してください。")
            Else
                rc.AddResult(False)
            End If

        Catch ex As Exception
            logger.Warn("QE03")
            rc.AddResult(False)
        End Try

        logger.Info("QE02")
        Return rc.IsRight
    End Function


End Class
