' Base of Q4_01, Q4_02 and Q4_03; it prepares Word before a project and wraps the open and close
' hooks. BeforeProject sets the view, the balloons, the revision marks and the revisions filter,
' and deletes the file at GetListGalFileName's path. AfterClose closes Office before the base
' cleanup runs.
Imports Microsoft.Office.Interop.Word

Public Class Q4Base
    Inherits clsWordQuest

    Private _velrovikStartMenu As velrovikStartMenu = My.Forms.velrovikStartMenu

    Public Overrides Sub BeforeProject(ByVal isTask As Boolean)

        ' One Try covers every step, so the first failing call silently skips all the settings
        ' after it.
        Try

            _Word.App.TaskPanes(WdTaskPanes.wdTaskPaneNav).Visible = False 'これしないとスクリーンショットの際のフォーカスが効かないと思う。それ以外は無くても良いと思うが。
            _Word.App.ActiveWindow.View.Type = WdViewType.wdPrintView 'これが無いとweb体裁結合しない
            _Word.App.CommandBars.ExecuteMso("ReviewShowOnlyCommentsAndFormattingInBaloons")
            _Word.App.ActiveWindow.View.RevisionsBalloonSide = WdRevisionsBalloonMargin.wdRightMargin

            Dim path As String = GetListGalFileName()
            If System.IO.File.Exists(path) Then
                System.IO.File.Delete(path)
            End If

            ' Insertions show underlined and deletions struck through, both in author colors,
            ' while formatting changes get no mark.
            With _Word.App.Options
                .InsertedTextMark = WdInsertedTextMark.wdInsertedTextMarkUnderline
                .InsertedTextColor = WdColorIndex.wdByAuthor
                .DeletedTextMark = WdDeletedTextMark.wdDeletedTextMarkStrikeThrough
                .DeletedTextColor = WdColorIndex.wdByAuthor
                .RevisedPropertiesMark = WdRevisedPropertiesMark.wdRevisedPropertiesMarkNone
                .RevisedPropertiesColor = WdColorIndex.wdByAuthor
            End With
            With _Word.App.ActiveWindow.View.RevisionsFilter
                .Markup = WdRevisionsMarkup.wdRevisionsMarkupSimple
                .View = WdRevisionsView.wdRevisionsViewFinal
            End With
            If _Word.App.ActiveWindow.View.ShowFieldCodes Then _Word.App.ActiveWindow.View.ShowFieldCodes = Not _Word.App.ActiveWindow.View.ShowFieldCodes
        Catch ex As Exception

        End Try

    End Sub

    Public Overrides Sub BeforeOpen(Optional ByVal isRestore As Boolean = False)
        ' Errors from the base hook are swallowed here, and likewise in BeforeClose.
        Try
            MyBase.BeforeOpen(isRestore)
        Catch ex As Exception

        End Try

    End Sub

    Public Overrides Sub BeforeClose()
        Try
            MyBase.BeforeClose()
        Catch ex As Exception

        End Try
    End Sub

    Public Overrides Sub AfterClose()
        ' CloseOffice runs outside the Try, so its errors reach the caller, while errors from the
        ' base AfterClose are ignored.
        _App.CloseOffice(False)
        Try
            MyBase.AfterClose()
        Catch ex As Exception

        End Try

    End Sub

End Class
