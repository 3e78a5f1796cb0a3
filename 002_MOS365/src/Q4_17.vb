' Grades tracked changes with the revisions view switched to simple markup of the final text. It
' expects a deletion revision of one word, an insertion revision of another, and a paragraph
' reading the full sentence, for three matches in all. It then requires change tracking to be off.
' The existing revisions filter is read first and restored in Finally, and screen updating is
' switched back on afterwards.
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

Public Class Q4_17
    Inherits MOS365.Q4Base

    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ417")

    Protected Overrides Function Mark() As Boolean

        Dim rc As New clsResult
        logger.Info("QE01")

        Dim firstMark As WdRevisionsMarkup
        Dim firstView As WdRevisionsView
        ' filterSaved stays False if reading the filter fails. In that case firstMark and
        ' firstView were never read and are not written back.
        Dim filterSaved As Boolean = False
        Try
            firstMark = _Word.App.ActiveWindow.View.RevisionsFilter.Markup
            firstView = _Word.App.ActiveWindow.View.RevisionsFilter.View
            filterSaved = True

            _Word.App.ScreenUpdating = False
            ' The sentence check below is made while this simple-markup, final view is in effect.
            _Word.App.ActiveWindow.View.RevisionsFilter.Markup = WdRevisionsMarkup.wdRevisionsMarkupSimple
            _Word.App.ActiveWindow.View.RevisionsFilter.View = WdRevisionsView.wdRevisionsViewFinal

            Dim doc As Document = _Word.App.ActiveDocument
            Dim paras As Paragraphs = doc.Paragraphs
            Dim cntParas As Integer = paras.Count
            Dim cntRevs As Integer = doc.Revisions.Count

            Dim foundCnt As Integer = 0

            If cntRevs > 0 Then
                For i As Integer = 1 To cntRevs
                    ' Revision text must equal the word exactly. Each match adds one check and
                    ' adds one to foundCnt, so a duplicate revision pushes the count past 3.
                    If doc.Revisions(i).Range.Text = "アドバイス" Then
                        rc.AddResult(doc.Revisions(i).Type = WdRevisionType.wdRevisionDelete)
                        foundCnt += 1
                    End If
                    If doc.Revisions(i).Range.Text = "相談" Then
                        rc.AddResult(doc.Revisions(i).Type = WdRevisionType.wdRevisionInsert)
                        foundCnt += 1
                    End If
                Next

                For i As Integer = 1 To cntParas
                    Dim text As String = paras(i).Range.Text

                    If text.StartsWith("FOM健康センター　食生活サポートチーム") Then
                        rc.AddResult(text = "FOM健康センター　食生活サポートチームでは食生活についての相談を行っています。お気軽にご連絡ください。" & vbCr)
                        foundCnt += 1
                    End If

                Next
                ' Exactly three matches pass; for example, one deletion, one insertion and one
                ' sentence give 3. A second matching paragraph gives 4 and fails.
                rc.AddResult(foundCnt = 3)
            Else
                rc.AddResult(False)
            End If

            ' The tracking-off check is added only when every earlier check has passed.
            If rc.IsRight Then
                rc.AddResult(doc.TrackRevisions = False)
            End If

        Catch ex As Exception
            logger.Warn("QE03")
            rc.AddResult(False)
        Finally
            ' The settings are restored also after an exception, once they were read.
            If filterSaved Then
                Try
                    _Word.App.ActiveWindow.View.RevisionsFilter.Markup = firstMark
                    _Word.App.ActiveWindow.View.RevisionsFilter.View = firstView
                Catch ex As Exception
                    ' A failure while restoring the filter also fails the grade.
                    logger.Warn("QE03")
                    rc.AddResult(False)
                End Try
            End If
            Try
                ' Screen updating is set back on even if it was never turned off. Any error here
                ' is swallowed so that it cannot change the verdict.
                _Word.App.ScreenUpdating = True
            Catch ex2 As Exception
            End Try
        End Try

        logger.Info("QE02")
        Return rc.IsRight
    End Function

End Class
