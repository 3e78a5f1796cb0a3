' Word base class for these tasks that hooks the quest lifecycle. BeforeOpen and BeforeClose defer
' to clsWordQuest and swallow any exception. BeforeProject resets Word's view and revision-display
' state and deletes the list GAL file. AfterClose shuts Office down before running the base
' AfterClose.
Imports log4net
Imports LO = Microsoft.Office.Interop.Word
Imports C = Microsoft.Office.Core

Public Class Q5Base
    Inherits clsWordQuest

    Public Sub New()
    End Sub

    Public Overrides Sub BeforeOpen(Optional isRestore As Boolean = False)
        Try
            MyBase.BeforeOpen(isRestore)
        Catch ex As Exception
        End Try
    End Sub

    Public Overrides Sub BeforeProject(isTask As Boolean)
        'タスクウィンドウは閉じる
        _Word.App.TaskPanes(LO.WdTaskPanes.wdTaskPaneNav).Visible = False
        ' 印刷レイアウト
        _Word.App.ActiveWindow.View.Type = LO.WdViewType.wdPrintView
        ' [コメント記入画]非表示　ON
        CType(_Word.App.CommandBars, C.CommandBars).ExecuteMso("ReviewShowOnlyCommentsAndFormattingInBaloons")
        'コメントバルーンの表示は右
        _Word.App.ActiveWindow.View.RevisionsBalloonSide = LO.WdRevisionsBalloonMargin.wdRightMargin

        'クエストカルテGALファイルが存在すれば削除
        Dim listGalFile As String = clsWordQuest.GetListGalFileName()
        ' The existence check means Delete runs only when the file is present.
        If System.IO.File.Exists(listGalFile) Then
            System.IO.File.Delete(listGalFile)
        End If

        Dim opt = _Word.App.Options
        ' Revision marks are set so insertions are underlined, deletions are struck through, and
        ' both are colored by author.
        opt.InsertedTextMark = LO.WdInsertedTextMark.wdInsertedTextMarkUnderline
        opt.InsertedTextColor = LO.WdColorIndex.wdByAuthor
        opt.DeletedTextMark = LO.WdDeletedTextMark.wdDeletedTextMarkStrikeThrough
        opt.DeletedTextColor = LO.WdColorIndex.wdByAuthor
        opt.RevisedPropertiesMark = LO.WdRevisedPropertiesMark.wdRevisedPropertiesMarkNone
        opt.RevisedPropertiesColor = LO.WdColorIndex.wdByAuthor

        ' 変更履歴の表示形式を設定
        Dim revFilter = _Word.App.ActiveWindow.View.RevisionsFilter
        ' 変更履歴の表示設定
        revFilter.Markup = LO.WdRevisionsMarkup.wdRevisionsMarkupSimple    ' 枠外のマークアップ「シンプル表示」
        revFilter.View = LO.WdRevisionsView.wdRevisionsViewFinal ' 変更履歴/注釈の表示 修正済みを表示

        'フィールドコードは表示しない
        If _Word.App.ActiveWindow.View.ShowFieldCodes Then
            ' This runs only when the value is True, so negating it always sets it to False.
            _Word.App.ActiveWindow.View.ShowFieldCodes = Not _Word.App.ActiveWindow.View.ShowFieldCodes
        End If

    End Sub


    Public Overrides Sub BeforeClose()
        Try
            MyBase.BeforeClose()
        Catch ex As Exception
        End Try
    End Sub

    Public Overrides Sub AfterClose()
        ' CloseOffice sits outside the Try, so if it throws, the base AfterClose is skipped and
        ' the exception propagates.
        _App.CloseOffice(False)
        Try
            MyBase.AfterClose()
        Catch ex As Exception
        End Try
    End Sub
End Class
