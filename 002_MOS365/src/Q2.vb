' Q2Base prepares Word before each project of this chapter. It hides the navigation pane, switches
' to print layout, sets balloon and revision marks, shows simple-markup final view and hides field
' codes. It also deletes the list-gallery file and swallows exceptions from the inherited open and
' close steps. Q2_01, Q2_03, Q2_04 and Q2_05 override Mark to inspect the active document and add
' pass/fail results to a clsResult, returning its IsRight. In each of them, an exception logs QE03
' and adds False.
Imports Microsoft.Office.Interop
Imports MOS365.MOSWord
Imports log4net

Public Class Q2Base
    Inherits clsWordQuest
    Private _velrovikStartMenu As velrovikStartMenu = velrovikStartMenu

#Region "メンバ変数／プロパティ"
    Private _enabledCount As Integer = 0
#End Region


#Region "開く、閉じるの前後処理"
    ''' <summary>
    ''' 開くの前処理
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub BeforeOpen(Optional isRestore As Boolean = False)
        ' Exceptions from the inherited open step are discarded, so the exercise continues even if
        ' that step fails.
        Try
            MyBase.BeforeOpen(isRestore)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Every step goes through ActiveWindow or ActiveDocument-level views, so a document must
    ''' already be open when this runs.
    ''' </summary>
    Public Overrides Sub BeforeProject(isTask As Boolean)

        '作業ウィンドウを消します
        _Word.App.TaskPanes(Word.WdTaskPanes.wdTaskPaneNav).Visible = False

        ''表示モードを印刷レイアウトへ
        '二章から
        _Word.App.ActiveWindow.View.Type = Word.WdViewType.wdPrintView
        '校閲バルーンをコメントと書式だけにします
        '二章から
        _Word.App.CommandBars.ExecuteMso("ReviewShowOnlyCommentsAndFormattingInBaloons")

        ''印刷レイアウトのように編集モードにて吹き出しの位置を右余白に
        '二章から
        _Word.App.ActiveWindow.View.RevisionsBalloonSide = Word.WdRevisionsBalloonMargin.wdRightMargin
        '一覧ファイルを削除する
        Dim listGalFile As String = clsWordQuest.GetListGalFileName
        If System.IO.File.Exists(listGalFile) Then
            System.IO.File.Delete(listGalFile)
        End If
        With _Word.App.Options
            '変更履歴を設定します
            .InsertedTextMark = Word.WdInsertedTextMark.wdInsertedTextMarkUnderline
            .InsertedTextColor = Word.WdColorIndex.wdByAuthor
            .DeletedTextMark = Word.WdDeletedTextMark.wdDeletedTextMarkStrikeThrough
            .DeletedTextColor = Word.WdColorIndex.wdByAuthor ' ※wdBlackにすると文字色が黒以外でも取り消し線が黒になさる不具合あり
            .RevisedPropertiesMark = Word.WdRevisedPropertiesMark.wdRevisedPropertiesMarkNone
            .RevisedPropertiesColor = Word.WdColorIndex.wdByAuthor
        End With

        ' 変更履歴の表示内容を設定
        With _Word.App.ActiveWindow.View.RevisionsFilter
            '変更履歴を表示
            .Markup = Word.WdRevisionsMarkup.wdRevisionsMarkupSimple
            '変更履歴後を表示
            .View = Word.WdRevisionsView.wdRevisionsViewFinal
        End With
        'フィールドコードの表示を止めておきます
        If _Word.App.ActiveWindow.View.ShowFieldCodes = True Then
            ' Toggling only when the value is True turns field codes off and leaves an
            ' already-clean view untouched.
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
        ' Office is closed first and outside the Try, so a failure there propagates, while a
        ' failure in the inherited step is swallowed.
        _App.CloseOffice(False)
        Try
            MyBase.AfterClose()
        Catch ex As Exception

        End Try
    End Sub
#End Region
#Region "サブルーチン"
    Private Function GetBackupTime() As String
        Dim result As String = ""
        ' velrovikExam's time string is used unless it is Nothing, in which case _Form's is used.
        If velrovikExam.timeStr Is Nothing Then
            result = _Form.timeStr
        Else
            result = velrovikExam.timeStr
        End If
        Return result
    End Function
#End Region

End Class

Public Class Q2_01
    Inherits Q2Base
#Region "定数"

    Dim logger As ILog = LogManager.GetLogger("LQ201")

#End Region

#Region "入力チェック処理"
    Protected Overrides Function Mark() As Boolean
        Dim _result As New clsResult
        logger.Info("QE01")

        Try


            ' When the selection is inside the comments pane, Escape is sent up to three times,
            ' half a second apart, until the selection holds no comments. The markup view is then
            ' toggled off and on and the file saved before the comments are read.
            If _Word.App.ActiveDocument.ActiveWindow.ActivePane.Selection.StoryType = Word.WdStoryType.wdCommentsStory Then
                Dim loopCount As Integer = 0
                Do Until _Word.App.ActiveDocument.ActiveWindow.ActivePane.Selection.Comments.Count = 0
                    _App.Enabled = True

                    SendEsc()

                    System.Threading.Thread.Sleep(500)
                    loopCount += 1
                    ' _App.Enabled is True only around each SendEsc call and is reset to False on
                    ' every path, including the exit after the third try.
                    If loopCount = 3 Then
                        _App.Enabled = False
                        Exit Do
                    End If
                    _App.Enabled = False

                Loop
                _Word.App.ScreenUpdating = False
                _Word.App.ActiveWindow.View.ShowRevisionsAndComments = False
                _Word.App.ActiveWindow.View.ShowRevisionsAndComments = True

                _Word.App.ScreenUpdating = True
                _App.SaveFile()
            End If

            Dim doc As Word.Document = _Word.App.ActiveDocument
            ' Expects exactly two comments: comment 1 must be open and comment 2 marked done, each
            ' with its exact text. With any other count, each comment adds one False, and a
            ' document with no comments adds nothing here.
            For Each cmmt As Word.Comment In doc.Comments
                If doc.Comments.Count = 2 Then
                    If cmmt.Index = 2 Then
                        _result.AddResult(cmmt.Done)
                        _result.AddResult(doc.Comments.Item(2).Range.Text = "天気の良い日に掃除することをお勧めしてはどうでしょう。")
                    Else
                        _result.AddResult(Not cmmt.Done)
                        _result.AddResult(doc.Comments.Item(1).Range.Text = "換気扇と網戸の掃除方法については後程記載します。")
                    End If
                Else
                    _result.AddResult(False)
                End If
            Next
            doc.UndoClear()

        Catch ex As Exception
            logger.Warn("QE03")
            _result.AddResult(False)

        End Try

        logger.Info("QE02")
        Return _result.IsRight
    End Function
#End Region


End Class
Public Class Q2_02
    Inherits Q2Base
#Region "定数"

    Dim logger As ILog = LogManager.GetLogger("LQ202")

#End Region


End Class
Public Class Q2_03
    Inherits Q2Base
#Region "定数"

    Dim logger As ILog = LogManager.GetLogger("LQ203")

#End Region

#Region "入力チェック処理"
    Protected Overrides Function Mark() As Boolean
        Dim _result As New clsResult
        logger.Info("QE01")

        Try

            Dim doc As Word.Document = _Word.App.ActiveDocument

            Dim paras As Word.Paragraphs = _Word.App.ActiveDocument.Paragraphs

            Dim _result2 = False
            ' With a section count other than two, False is added four times: here, in the Else
            ' branch, for loc staying 0, and through _result2.
            _result.AddResult(doc.Sections.Count = 2)

            Dim loc As Integer = 0
            If doc.Sections.Count = 2 Then
                ' Section 2 is identified by starting with the text 掃除の裏ワザ. It must then be A5
                ' landscape, and section 1 must be A4 portrait.
                If doc.Sections(2).Range.Text.StartsWith("掃除の裏ワザ") Then loc = 2
            Else
                _result.AddResult(False)
            End If
            If loc = 2 Then
                _result2 = True

                _result.AddResult(doc.Sections(loc).PageSetup.Orientation = Word.WdOrientation.wdOrientLandscape)
                _result.AddResult(doc.Sections(loc).PageSetup.PaperSize = Word.WdPaperSize.wdPaperA5)

                _result.AddResult(doc.Sections(1).PageSetup.Orientation = Word.WdOrientation.wdOrientPortrait)
                _result.AddResult(doc.Sections(1).PageSetup.PaperSize = Word.WdPaperSize.wdPaperA4)
            Else
                _result.AddResult(False)
            End If

            _result.AddResult(_result2)
        Catch ex As Exception
            logger.Warn("QE03")
            _result.AddResult(False)

        End Try

        logger.Info("QE02")
        Return _result.IsRight
    End Function
#End Region


End Class
Public Class Q2_04
    Inherits Q2Base
#Region "定数"

    Dim logger As ILog = LogManager.GetLogger("LQ204")

#End Region

#Region "入力チェック処理"
    Protected Overrides Function Mark() As Boolean
        Dim _result As New clsResult
        logger.Info("QE01")

        Try
            Dim doc As Word.Document = _Word.App.ActiveDocument

            If doc.Tables.Count >= 1 Then
                Dim loc As Integer = 0
                For i As Integer = 1 To doc.Tables.Count
                    ' When several tables are 2 columns by 7 rows, the last one is checked.
                    If (doc.Tables(i).Columns.Count = 2 And doc.Tables(i).Rows.Count = 7) Then
                        loc = i
                    End If
                Next
                If loc > 0 Then
                    Dim tbl As Word.Table = doc.Tables(loc)
                    ' Requires 12 cells rather than the 14 of a full 7 by 2 grid. With any other
                    ' cell count, this branch adds no result at all.
                    If tbl.Range.Cells.Count = 12 Then
                        Dim datas = {"台所", "", _
                                     "やかんの湯垢", "少量の酢を入れた濃い塩水に一晩つけて置き、スチールウールでこすり落とします。", _
                                     "", _
                                     "茶渋", "みかんの皮に塩をまぶして茶渋をこすりとり、布に水を含ませた重曹をつけて磨きます。", _
                                     "", _
                                     "まな板", "レモンの切れ端でこすり、漂白します。", _
                                     "", _
                                     "洗面所", "", _
                                     "鏡", "クエン酸を水で溶かしたものをスプレーします。しばらく放置してから水拭きします。", _
                                     "", _
                                     "蛇口", "古いストッキングやナイロンタオルで磨きます。", _
                                     "", ""}
                        ' Each cell and each end-of-row mark ends in CR plus Chr(7), so 12 cells
                        ' and 7 row ends give 19 CRs and 20 split elements. That matches the 20
                        ' entries of datas, whose empty strings stand at the row ends. Longer text
                        ' would index past datas, throw, and be scored as False.
                        Dim _cells() As String = Split(tbl.Range.Text, Chr(13))
                        For i As Integer = 0 To _cells.Length - 1
                            _cells(i) = _cells(i).Replace(Chr(7), "")
                            _result.AddResult(Not (_cells(i) <> datas(i)))
                        Next
                    End If
                Else
                    _result.AddResult(False)
                End If
            Else
                _result.AddResult(False)
            End If

        Catch ex As Exception
            logger.Warn("QE03")
            _result.AddResult(False)

        End Try

        logger.Info("QE02")
        Return _result.IsRight
    End Function
#End Region
End Class
Public Class Q2_05
    Inherits Q2Base
#Region "定数"

    Dim logger As ILog = LogManager.GetLogger("LQ205")

#End Region

#Region "入力チェック処理"
    Protected Overrides Function Mark() As Boolean
        Dim _result As New clsResult
        logger.Info("QE01")

        Try
            Dim doc As Word.Document = _Word.App.ActiveDocument

            If doc.Tables.Count >= 1 Then
                Dim _tableFind As Boolean = False
                For i As Integer = 1 To doc.Tables.Count
                    ' Every table is checked for column widths. The 2-column, 6-row table is also
                    ' checked for its header cell texts, and _tableFind records whether such a
                    ' table exists.
                    If (doc.Tables(i).Columns.Count = 2 And doc.Tables(i).Rows.Count = 6) Then
                        _tableFind = True
                        Dim tbl As Word.Table = doc.Tables(i)
                        Dim dat1 As String = tbl.Cell(1, 1).Range.Text
                        Dim dat2 As String = tbl.Cell(1, 2).Range.Text
                        ' Cell Range.Text includes the end-of-cell CR and Chr(7), so the expected
                        ' header strings append them.
                        _result.AddResult(dat1 = "取得日" & Chr(13) & Chr(7))
                        _result.AddResult(dat2 = "資格名" & Chr(13) & Chr(7))
                        'セルの幅が調整されているか

                        _result.AddResult(tbl.Columns(1).Width = 141.75F)
                        _result.AddResult(tbl.Columns(2).Width = 340.15F OrElse tbl.Columns(2).Width = 340.2F)
                    Else
                        ' Tables of any other shape must have the same two widths, and a table
                        ' with fewer than two columns throws on Columns(2), failing the whole
                        ' check.
                        Dim tbl As Word.Table = doc.Tables(i)
                        'セルの幅が調整されているか

                        _result.AddResult(tbl.Columns(1).Width = 141.75F)
                        _result.AddResult(tbl.Columns(2).Width = 340.15F OrElse tbl.Columns(2).Width = 340.2F)
                    End If
                Next
                _result.AddResult(_tableFind)
            Else
                _result.AddResult(False)
            End If

        Catch ex As Exception
            logger.Warn("QE03")
            _result.AddResult(False)

        End Try

        logger.Info("QE02")
        Return _result.IsRight
    End Function
#End Region
End Class
