' Grades a tracked formatting change. The active window is switched to simple markup and final
' view while checking. Each revision must be a property change on "1月31日（水）" whose characters all
' have fill color RGB 12874308, and exactly one such revision must exist. Only then is revision
' tracking required to be off. The window's original markup and view are saved first and restored
' in Finally, and screen updating is turned back on even if that restore fails.
Imports Microsoft.Office.Interop.Word

Public Class Q2_35
    Inherits Q2Base
    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ235")


    ''' <summary>
    ''' 採点処理
    ''' </summary>
    ''' <returns></returns>
    Protected Overrides Function Mark() As Boolean
        Dim clsResult = New clsResult

        logger.Info("QE01")

        Dim originalMarkup As WdRevisionsMarkup
        Dim originalView As WdRevisionsView
        ' The Finally block restores markup and view only when this flag shows they were read. If
        ' reading the filter throws, no unread values are written back.
        Dim filterSaved As Boolean = False

        Try
            originalMarkup = _Word.App.ActiveWindow.View.RevisionsFilter.Markup
            originalView = _Word.App.ActiveWindow.View.RevisionsFilter.View
            filterSaved = True

            _Word.App.ScreenUpdating = False
            _Word.App.ActiveWindow.View.RevisionsFilter.Markup = WdRevisionsMarkup.wdRevisionsMarkupSimple     '「単純表示」に設定する
            _Word.App.ActiveWindow.View.RevisionsFilter.View = WdRevisionsView.wdRevisionsViewFinal        'すべての変更履歴を表示する

            Dim doc = _Word.App.ActiveDocument
            Dim revCnt = doc.Revisions.Count

            If revCnt > 0 Then
                Dim revCntTimeStamp As Integer = 0

                For i = 1 To revCnt Step 1
                    With doc.Revisions(i)
                        If .Type = WdRevisionType.wdRevisionProperty AndAlso .Range.Text = "1月31日（水）" Then
                            '当該日付の色が黒に設定されている
                            For Each c As Range In .Range.Characters
                                clsResult.AddResult(c.Font.Fill.ForeColor.RGB = 12874308)
                            Next
                            revCntTimeStamp += 1
                        Else
                            ' Each revision that is not the expected date change adds its own
                            ' failure, so extra insertions or deletions are counted against the
                            ' result.
                            clsResult.AddResult(False)
                        End If
                    End With
                Next

                ' The count catches a document where the date change appears as more than one
                ' matching revision.
                clsResult.AddResult(revCntTimeStamp = 1)
            Else
                clsResult.AddResult(False)
            End If

            ' The tracking check is added only when the results so far already give IsRight.
            If clsResult.IsRight Then
                '変更履歴の記録が無効に設定されている
                clsResult.AddResult(doc.TrackRevisions = False)
            End If

        Catch ex As Exception
            logger.Warn("QE03")
            clsResult.AddResult(False)
        Finally
            If filterSaved Then
                Try
                    _Word.App.ActiveWindow.View.RevisionsFilter.Markup = originalMarkup
                    _Word.App.ActiveWindow.View.RevisionsFilter.View = originalView
                Catch ex As Exception
                    logger.Warn("QE03")
                    clsResult.AddResult(False)
                End Try
            End If
            Try
                _Word.App.ScreenUpdating = True
            Catch ex As Exception

            End Try
        End Try

        logger.Info("QE02")
        Return clsResult.IsRight
    End Function

End Class
