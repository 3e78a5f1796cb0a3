' Base class for this question's Word tasks. It wraps the inherited open, close and after-close
' hooks so that an exception from the base step is caught and dropped. In BeforeProject it resets
' the Word window view and the revision display options to fixed values before each project.
' AfterClose calls CloseOffice first and only then runs the inherited step. Two private helpers
' delete an entry by name and choose a backup time string.
Imports System.IO
Imports Microsoft.Office.Interop

Public Class Q1Base
    Inherits clsWordQuest

    Dim _velrovikStartMenu As velrovikStartMenu = My.Forms.velrovikStartMenu

    Public Overrides Sub BeforeOpen(Optional isRestore As Boolean = False)

        ' Any exception from the inherited open step is caught and discarded, so the override
        ' returns normally even when the base step fails.
        Try
            ''指定されたプログラムを起動
            MyBase.BeforeOpen(isRestore)
        Catch ex As Exception

        End Try

    End Sub

    Public Overrides Sub BeforeProject(isTask As Boolean)

        ' Everything below works on the active window, so a Word document window must already be
        ' open when this runs.
        _Word.App.TaskPanes(Word.WdTaskPanes.wdTaskPaneNav).Visible = False 'ナビゲーションウィンドウを非表示状態にする
        _Word.App.ActiveWindow.View.Type = Word.WdViewType.wdPrintView  ''印刷レイアウト
        _Word.App.CommandBars.ExecuteMso("ReviewShowOnlyCommentsAndFormattingInBaloons")  ''校正→バルーン→書式とコメントのみ表示
        _Word.App.ActiveWindow.View.RevisionsBalloonSide = Word.WdRevisionsBalloonMargin.wdRightMargin  ''校正→バルーン→吹き出し→すべて右

        ''新しい図の一覧（XML）ファイルを削除
        Dim listPath As String = GetListGalFileName()
        ' The gallery list file is deleted only when it exists, so a missing file is not an error.
        If File.Exists(listPath) Then
            File.Delete(listPath)  ''ファイル削除
        End If

        ''初期値
        With _Word.App.Options
            ' These are application-wide Word options, and each call overwrites whatever values
            ' the previous project left.
            .InsertedTextMark = Word.WdInsertedTextMark.wdInsertedTextMarkUnderline                     ''下線
            .InsertedTextColor = Word.WdColorIndex.wdByAuthor
            .DeletedTextMark = Word.WdDeletedTextMark.wdDeletedTextMarkStrikeThrough                    ''取り消し線
            .DeletedTextColor = Word.WdColorIndex.wdByAuthor
            .RevisedPropertiesMark = Word.WdRevisedPropertiesMark.wdRevisedPropertiesMarkNone           ''変更なし
            .RevisedPropertiesColor = Word.WdColorIndex.wdByAuthor
        End With

        ''校正→変更履歴の表示
        With _Word.App.ActiveWindow.View.RevisionsFilter
            .Markup = Word.WdRevisionsMarkup.wdRevisionsMarkupSimple    ''単純
            .View = Word.WdRevisionsView.wdRevisionsViewFinal           ''最終版
        End With

        ''フィールドコードの表示は既定値
        If _Word.App.ActiveWindow.View.ShowFieldCodes = True Then      ''フィールドコードの表示／非表示
            _Word.App.ActiveWindow.View.ShowFieldCodes = Not _Word.App.ActiveWindow.View.ShowFieldCodes
        End If

    End Sub

    Public Overrides Sub BeforeClose()
        Try
            ''指定されたプログラムを起動
            MyBase.BeforeClose()
        Catch ex As Exception

        End Try

    End Sub

    Public Overrides Sub AfterClose()

        ' CloseOffice runs outside the Try, so only the inherited after-close step is guarded.
        _App.CloseOffice(False)

        Try
            ''指定されたプログラムを起動
            MyBase.AfterClose()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' A folder named sFileName inside folderPath is removed with all its contents; otherwise a
    ''' file of that name is removed; if neither exists, nothing happens.
    ''' </summary>
    Private Sub Directory_Delete(folderPath As String, sFileName As String)
        Dim sTargetPath As String = Path.Combine(folderPath, sFileName)

        If Directory.Exists(sTargetPath) = True Then
            Directory.Delete(sTargetPath, True)
        Else
            If File.Exists(sTargetPath) = True Then
                ''同名の同一フォルダ内にファイルが存在する場合、ファイルを削除
                File.Delete(sTargetPath)
            End If
        End If

    End Sub

    ''' <summary>
    ''' バックアップのタイム部分を文字列で返す
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetBackupTime() As String
        ' The exam form's time string wins; the inherited form's value is used only when the exam
        ' form's is Nothing.
        If My.Forms.velrovikExam.timeStr Is Nothing Then
            Return _Form.timeStr
        Else
            Return My.Forms.velrovikExam.timeStr
        End If
    End Function

End Class
