' Implements the exam window's exit, pause and reset buttons, its close events, and the click and
' hover behaviour of the first task tab, as part of the velrovikExam form. Exit, pause and reset
' all follow one pattern. Each pauses ExamTime, disables _OfcApp, shows a modal dialog with
' DPI-scaled fonts and acts on the answer. It then re-enables Office, brings its window forward
' and restarts the timer. Exiting with Yes finalizes answers, records results and switches to the
' result form. Exiting with No discards the attempt's working and backup files and returns to the
' start menu, or in review to the result form with marks restored. Reset rebuilds the current file
' and clears marks and results on the matching containers and tabs, using form state such as
' _NowQuest, _QuestContainerList, _QuestStartNum, ReviewMode and IsReview.
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports log4net
Imports Microsoft.Web.WebView2.Core

Partial Public Class velrovikExam
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs only when _CanClose() returns True. Yes keeps the attempt's results, No throws the
    ''' attempt away, and any other result resumes. The Yes and No branches both return, so only the
    ''' third case reaches the resume steps at the end.
    ''' </summary>
    Public Sub pbpExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbpExit.Click
        If IsReview Then
            logger.Info("F02E02")
        Else
            logger.Info("F02E01")
        End If

        ' The timer is paused and Office disabled before the dialog appears, so time spent
        ' confirming is not counted and the user cannot keep editing meanwhile.
        If _CanClose() Then
            ExamTime.Pause()
            _OfcApp.Enabled = False
            Dim dlg As New dlgFinish
            Dim msg = "試験を終了しますか？"
            If IsReview Then msg = "再挑戦を終了しますか？"
            ' Each font size is 10 points scaled against 96 DPI and truncated to one decimal
            ' place. At 144 DPI the factor is 1.5, and 10 / 1.5 = 6.666…; times 10 that is 66.66,
            ' which truncates to 66, giving 6.6 points. At 96 DPI the size stays 10.0. Each
            ' control gets its own Font instance.
            Dim dpi As Double = clsCommon.GetDpi().x / 96
            dlg.pnlFooter.Font = New Font("メイリオ", Math.Truncate((10 / dpi) * 10) / 10, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
            dlg.btnNo.Font = New Font("メイリオ", Math.Truncate((10 / dpi) * 10) / 10, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
            dlg.btnYes.Font = New Font("メイリオ", Math.Truncate((10 / dpi) * 10) / 10, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
            dlg.Button1.Font = New Font("メイリオ", Math.Truncate((10 / dpi) * 10) / 10, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
            dlg.pnlBody.Font = New Font("メイリオ", Math.Truncate((10 / dpi) * 10) / 10, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
            dlg.lblName.Font = New Font("メイリオ", Math.Truncate((10 / dpi) * 10) / 10, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
            dlg.ShowDialog(msg)
            If dlg.DialogResult = DialogResult.Yes Then
                logger.Info("F02E03")
                ' ExamExit_Start stays True for the whole exit sequence and is cleared only after
                ' the switch to the result form.
                _StartMenu.Exam.ExamExit_Start = True
                ReviewClick = False
                bReturn = True
                Me.Cursor = Cursors.WaitCursor
                Me.Enabled = False


                If Not (_NowQuest.ExamNo = 1 And _NowQuest.QuestNo = 27) Then
                    _saveUserFile()
                End If


                ''オフィスウィンドウを閉じてエクスポート待ち
                Try
                    ' AfterProject receives True in the Pertask, Mark and Miss review modes and
                    ' False in all others. Any exception from it or from BeforeClose is swallowed,
                    ' so the exit sequence continues regardless.
                    _NowCategoryQuest.OfficeResult.AfterProject(ReviewMode = ReviewModes.Pertask Or ReviewMode = ReviewModes.Mark Or ReviewMode = ReviewModes.Miss)
                    _NowCategoryQuest.OfficeResult.BeforeClose()
                Catch ex As Exception
                End Try

                ''ここで正解を確定
                For i = 0 To _QuestContainerList.Count - 1
                    ' Every container of the same exam and project as the current question has its
                    ' answer state fixed here. It counts as answered unless the timer has run out,
                    ' in which case it is marked not answered.
                    Dim container = _QuestContainerList.Item(i)
                    If (_NowQuest.ExamNo = container.ExamQuest.ExamNo And _NowQuest.ProjectNo = container.ExamQuest.ProjectNo) Then
                        If Not (ExamTime.IsTimeOver) Then
                            container.ExamQuest.IsNotAnswered = False
                        Else
                            container.ExamQuest.IsNotAnswered = True
                        End If
                    End If
                Next


                ' Office is closed before the gallery and sources files are deleted and is
                ' reopened afterwards, so the deletions happen while _OfcApp has Office closed.
                _OfcApp.CloseOffice(False)
                Dim LFullFilePath As String = clsWordQuest.GetListGalFileName()
                Dim StoreLFullFilePath As String = clsWordQuest.GetStoreListGalFileName()

                ' At most one file of each pair is removed. The primary path is deleted if it
                ' exists; otherwise the store path is. If both exist, the store copy remains.
                If System.IO.File.Exists(LFullFilePath) Then

                    System.IO.File.Delete(LFullFilePath)

                ElseIf System.IO.File.Exists(StoreLFullFilePath) Then

                    System.IO.File.Delete(StoreLFullFilePath)

                End If

                Dim SourcesxmlFullFilePath As String = clsWordQuest.GetSourcesxmlFileName()
                Dim StoreSourcesxmlFullFilePath As String = clsWordQuest.GetStoreSourcesxmlFileName()

                If System.IO.File.Exists(SourcesxmlFullFilePath) Then

                    System.IO.File.Delete(SourcesxmlFullFilePath)

                ElseIf System.IO.File.Exists(StoreSourcesxmlFullFilePath) Then

                    System.IO.File.Delete(StoreSourcesxmlFullFilePath)

                End If

                ' Office is reopened before the result folder is created and _ExamEnd runs.
                _OfcApp.OpenOffice(False)


                ' The result directory is created only outside review, matching the deletion of
                ' the desktop Result folder in the No branch, which also applies only outside
                ' review.
                If Not Me.IsReview Then
                    CreateDirectory_Result()
                End If


                ''Userファイルを削除
                _removeUserFile()

                'これまで個別に行っていた処理を統合
                _ExamEnd()

                ' _ExamEnd has already run when the user review file is written, and the study
                ' folder is emptied only after both steps.
                If Not Me.IsReview Then
                    ''ユーザ採点ファイル書き込み
                    _saveUserReviewFile()
                End If

                ''一時フォルダを削除
                _deleteAllFiles(_StartMenu.StudyFolder.Path)

                ''バックアップXMLを削除
                clsBackup.DeleteBackupXml()

                ''試験実施中でなくする
                _StartMenu.ChangeForm(Me, GetType(velrovikResult))
                Me.Cursor = Cursors.Default
                _ProgressBarForm.Close()
                _StartMenu.Exam.ExamExit_Start = False
                Return

            ElseIf dlg.DialogResult = DialogResult.No Then
                ' No discards the attempt. The same Office shutdown and file deletions run as for
                ' Yes, but nothing is saved or scored; the backup, settings backup, temp and
                ' history backup folders are removed instead.
                logger.Info("F02E04")
                ReviewClick = False
                bReturn = True
                ''オフィスウィンドウを閉じてエクスポートせず、再開

                Dim bMock = False
                ' The same three review modes as in the Yes branch select True for AfterProject.
                If ReviewMode = ReviewModes.Pertask Or ReviewMode = ReviewModes.Mark Or ReviewMode = ReviewModes.Miss Then
                    bMock = True
                End If

                Try
                    _NowCategoryQuest.OfficeResult.AfterProject(bMock)
                    _NowCategoryQuest.OfficeResult.BeforeClose()
                Catch ex As Exception
                End Try

                _OfcApp.CloseOffice(False)
                Dim LFullFilePath As String = clsWordQuest.GetListGalFileName()
                Dim StoreLFullFilePath As String = clsWordQuest.GetStoreListGalFileName()

                '' ファイルが存在するか確認
                If System.IO.File.Exists(LFullFilePath) Then

                    System.IO.File.Delete(LFullFilePath)

                ElseIf System.IO.File.Exists(StoreLFullFilePath) Then

                    System.IO.File.Delete(StoreLFullFilePath)

                End If

                Dim SourcesxmlFullFilePath As String = clsWordQuest.GetSourcesxmlFileName()
                Dim StoreSourcesxmlFullFilePath As String = clsWordQuest.GetStoreSourcesxmlFileName()

                'ファイルが存在するか確認
                If System.IO.File.Exists(SourcesxmlFullFilePath) Then

                    System.IO.File.Delete(SourcesxmlFullFilePath)

                ElseIf System.IO.File.Exists(StoreSourcesxmlFullFilePath) Then

                    System.IO.File.Delete(StoreSourcesxmlFullFilePath)

                End If

                _OfcApp.ZombiBuster()

                'バックアップXMLを削除
                clsBackup.DeleteBackupXml()

                'バックアップフォルダを削除
                DeleteDirectory_Backup()

                '設定バックアップフォルダを削除
                DeleteDirectory_settingBackup()

                '一時フォルダを削除
                DeleteDirectory_Temp()

                ' The history backup folder is emptied first and then removed with a non-recursive
                ' Directory.Delete, which throws if anything is left inside, so _deleteAllFiles
                ' must leave it empty.
                Dim dir = System.IO.Path.Combine(clsMosBase.GetHistoyFolderPath(), "backup")
                If System.IO.Directory.Exists(dir) Then
                    _deleteAllFiles(dir)
                    System.IO.Directory.Delete(dir)
                End If

                'Result フォルダ(デスクトップ上に作成)を削除
                Dim folderPathStudy As String = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, "Result")
                ' The desktop Result folder and its contents are deleted recursively, and only
                ' outside review.
                If Not Me.IsReview Then
                    If System.IO.Directory.Exists(folderPathStudy) Then
                        System.IO.Directory.Delete(folderPathStudy, True)
                    End If
                End If

                ''一時フォルダを削除
                _StartMenu.StudyFolder.Clear()

                _ProgressBarForm.Close()


                ''見直しから来た場合は見直しに戻る
                If Me.IsReview Then

                    ' The copy under reviewbackup is preferred; the main examhistory.xml is read
                    ' only when that copy is absent.
                    Dim examhistoryB As String = clsMosBase.GetHistoyFolderPath() & "\reviewbackup\examhistory.xml"
                    Dim examhistoryS As String = clsMosBase.GetHistoyFolderPath() & "\examhistory.xml"
                    Dim examhistoryF As String

                    If System.IO.File.Exists(examhistoryB) Then
                        examhistoryF = examhistoryB
                    Else
                        examhistoryF = examhistoryS
                    End If

                    Try

                        Dim Xd As Xml.XmlDocument = clsXml.LoadXml(examhistoryF, True)
                        Dim xn As Xml.XmlNode = clsXml.GetRootNode(Xd)
                        Dim reviewFlg As Boolean
                        Dim reviewResult As clsResult.ResultTypes
                        ' Each Insert index counts the separators already inserted, so the
                        ' separators land after the 4th, 6th, 8th, 10th and 12th original
                        ' characters. For example, the pattern YYYYMMDDhhmmss becomes YYYY/MM/DD
                        ' hh:mm:ss, which is then matched against the startDate attribute.
                        Dim testDateTime As String = timeStr.Insert(4, "/").Insert(7, "/").Insert(10, " ").Insert(13, ":").Insert(16, ":")
                        Dim xnListExamChecked As System.Xml.XmlNodeList

                        ' The exam node whose startDate equals that string is selected, then its
                        ' quest children. Only XmlException is caught below.
                        xnListExamChecked = xn.SelectSingleNode(String.Format("./exam[@startDate='{0}']", testDateTime)).SelectNodes("quest")

                        ' Quest nodes are read by position. The i-th quest element must correspond
                        ' to QuestList(i), and there must be at least as many quest nodes as
                        ' QuestList entries.
                        For i = 0 To _StartMenu.Exam.QuestList.Count - 1
                            If Not IsNothing(xnListExamChecked(i).SelectSingleNode("reviewResult")) Then
                                ' The reviewResult element text is converted implicitly to the
                                ' ResultTypes enum; a quest without that element gets None.
                                reviewResult = xnListExamChecked(i)("reviewResult").InnerText
                                _StartMenu.Exam.QuestList(i).ReviewResult = reviewResult
                            Else
                                _StartMenu.Exam.QuestList(i).ReviewResult = clsResult.ResultTypes.None
                            End If
                            ' Mark and FinMark are cleared first and then set from the mark and
                            ' finmark attributes, whose text is converted to Boolean. Both
                            ' attributes must be present on every quest node.
                            _StartMenu.Exam.QuestList(i).Mark = False
                            _StartMenu.Exam.QuestList(i).FinMark = False
                            reviewFlg = xnListExamChecked(i).Attributes("mark").Value
                            If reviewFlg Then
                                _StartMenu.Exam.QuestList(i).Mark = True
                            End If
                            reviewFlg = xnListExamChecked(i).Attributes("finmark").Value
                            If reviewFlg Then
                                _StartMenu.Exam.QuestList(i).FinMark = True
                            End If
                        Next

                    Catch xmlEx As Xml.XmlException
                        logger.Error(xmlEx.ToString())
                    End Try

                    'ランダムテストである場合にはmarkをクイズリストにセットする
                    If _StartMenu.Exam.IsRandom Then
                        ' Both merge loops only ever set flags to True. Marks loaded from the XML
                        ' survive, marks set during this session are added, and nothing is
                        ' cleared. With random order, entries are matched by QuestNo and ExamNo
                        ' over the whole list.
                        For i = 0 To _QuestContainerList.Count - 1
                            For s = 0 To _StartMenu.Exam.QuestList.Count - 1
                                If _QuestContainerList(i).ExamQuest.QuestNo = _StartMenu.Exam.QuestList(s).QuestNo AndAlso _QuestContainerList(i).ExamQuest.ExamNo = _StartMenu.Exam.QuestList(s).ExamNo Then
                                    If _QuestContainerList(i).ExamQuest.Mark Then
                                        _StartMenu.Exam.QuestList(s).Mark = True
                                    End If
                                    If _QuestContainerList(i).ExamQuest.FinMark Then
                                        _StartMenu.Exam.QuestList(s).FinMark = True
                                    End If
                                End If
                            Next
                        Next
                    Else
                        ' Without random order, QuestList is indexed directly by the 1-based
                        ' QuestNo; for example, QuestNo 5 maps to QuestList(4).
                        For i = 0 To _QuestContainerList.Count - 1
                            If _QuestContainerList(i).ExamQuest.Mark Then
                                _StartMenu.Exam.QuestList(_QuestContainerList(i).ExamQuest.QuestNo - 1).Mark = True
                            End If
                            If _QuestContainerList(i).ExamQuest.FinMark Then
                                _StartMenu.Exam.QuestList(_QuestContainerList(i).ExamQuest.QuestNo - 1).FinMark = True
                            End If
                        Next
                    End If

                    ' The timer is reset and ReviewTime is restored from _QuestTimeBackup before
                    ' leaving for the result form.
                    ExamTime.Reset()
                    _StartMenu.Exam.ReviewTime = _QuestTimeBackup

                    ' Visible is set to False before ChangeForm, so velrovikExam_FormClosing no
                    ' longer cancels a close of this form.
                    Me.Visible = False
                    velrovikStartMenu.ChangeForm(Me, velrovikResult.GetType())
                    Me.Cursor = Cursors.Default

                Else

                    Me.Visible = False
                    _StartMenu.ChangeForm(Me, GetType(velrovikStartMenu))
                    Me.Cursor = Cursors.Default

                End If
                Return

            Else

                logger.Info("F02E05")

            End If
            ' This point is reached only after a dialog result other than Yes or No, because both
            ' of those branches return early. The timer resumes after the Office window is back in
            ' front.
            _OfcApp.Enabled = True
            Me._setForegroundOfficeWindow()
            ExamTime.Restart()

        End If
    End Sub
    ''' <summary>
    ''' Pauses the attempt. The timer and Office stay suspended while the modal message is shown.
    ''' Whatever the dialog result, Office is re-enabled, brought to the front and the timer
    ''' restarted; only an OK result is logged.
    ''' </summary>
    Private Sub pbpStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbpStop.Click
        logger.Info("F02E06")
        If _CanClose() Then

            ExamTime.Pause()
            _OfcApp.Enabled = False
            Dim dlg As New dlgMessage
            Dim dpi As Double = clsCommon.GetDpi().x / 96
            dlg.pnlFooter.Font = New Font("メイリオ", Math.Truncate((10 / dpi) * 10) / 10, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
            dlg.ElementHost1.Font = New Font("メイリオ", Math.Truncate((10 / dpi) * 10) / 10, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
            If IsReview Then
                dlg.ShowDialog("再挑戦を一時停止しました。" & vbCrLf & "再開する場合は、《再開》ボタンをクリックしてください。", "再開", MessageBoxIcon.Information)
            Else
                dlg.ShowDialog("試験を一時停止しました。" & vbCrLf & "再開する場合は、《再開》ボタンをクリックしてください。", "再開", MessageBoxIcon.Information)
            End If
            If dlg.DialogResult = DialogResult.OK Then
                logger.Info("F02E07")
            End If
            _OfcApp.Enabled = True
            Me._setForegroundOfficeWindow()
            ExamTime.Restart()

        End If
    End Sub
    ''' <summary>
    ''' Resets either the current question (Pertask, Mark and Miss review modes) or every question
    ''' of the current project (other modes). It rebuilds the working file, then clears marks and
    ''' results on the matching containers and their tabs.
    ''' </summary>
    Private Sub pbpReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbpReset.Click
        logger.Info("F02E08")
        ' On any exception the error is logged, the cursor and Office are restored and the timer
        ' resumes.
        Try
            If _CanClose() Then
                Dim msg As String
                Dim icn As MessageBoxIcon
                ExamTime.Pause()
                _OfcApp.Enabled = False

                Dim dlg As New dlgMessage
                msg = ""
                Dim dpi As Double = clsCommon.GetDpi().x / 96
                dlg.pnlFooter.Font = New Font("メイリオ", Math.Truncate((10 / dpi) * 10) / 10, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
                dlg.ElementHost1.Font = New Font("メイリオ", Math.Truncate((10 / dpi) * 10) / 10, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
                ' Both branches set the same icon; only the question text differs between the
                ' per-question modes and the whole-project case.
                If ReviewMode = ReviewModes.Mark Or ReviewMode = ReviewModes.Miss Or ReviewMode = ReviewModes.Pertask Then
                    msg = "この問題をリセットしますか？"
                    icn = MessageBoxIcon.Exclamation
                Else
                    msg = "このプロジェクトのすべての問題をリセットしますか？"
                    icn = MessageBoxIcon.Exclamation
                End If
                If dlg.ShowDialog(msg, MessageBoxButtons.YesNo, icn) = DialogResult.Yes Then
                    logger.Info("F02E09")
                    Me.Cursor = Cursors.WaitCursor
                    ReviewClick = False
                    ' The current question is ended and Office reopened before MakeTempFile
                    ' recreates the working file. The three per-question modes name that file by
                    ' task number, while the other modes name it by project number.
                    _QuestEnd(True)
                    _OfcApp.ZombiBuster()
                    _OfcApp.OpenOffice(False)
                    If ReviewMode = ReviewModes.Mark Or ReviewMode = ReviewModes.Miss Or ReviewMode = ReviewModes.Pertask Then
                        Me._NowQuest.MakeTempFile(True, clsMosBase.ExamFileName(Me._NowQuest.FileName, Me._NowQuest.ExamNo, _NowQuest.Task))
                    Else
                        Me._NowQuest.MakeTempFile(True, clsMosBase.ExamFileNameNew(Me._NowQuest.FileName, Me._NowQuest.ExamNo, _NowQuest.ProjectNo))
                    End If
                    ''mogi_ファイルが残っている場合、ファイルを削除
                    Dim filePath As String = System.IO.Path.Combine(_StartMenu.StudyFolder.Path, clsMosBase.ExamFileNameNew(_NowQuest.FileName, _NowQuest.ExamNo, _ClsQuestCategory.CategoryNo))
                    If System.IO.File.Exists(filePath) Then
                        _OfcApp.CloseFile()
                        System.IO.File.Delete(filePath)
                    End If

                    ' Outside review, any copy of the same category-named file in the history
                    ' backup folder is deleted too.
                    If Not Me.IsReview Then

                        '' バックアップフォルダにファイルがないか確認し、ある場合は削除
                        Dim NewFileName As String = clsMosBase.ExamFileNameNew(Me._NowQuest.FileName, Me._NowQuest.ExamNo, _ClsQuestCategory.CategoryNo)
                        Dim backupPath As String = System.IO.Path.Combine(System.IO.Path.Combine(clsMosBase.GetHistoyFolderPath(), "backup"), NewFileName)
                        If System.IO.File.Exists(backupPath) Then
                            _OfcApp.CloseFile()
                            System.IO.File.Delete(backupPath)
                        End If

                    End If

                    ''見直し時に初期ファイルをコピーする
                    If Me.IsReview Then

                        ' In review, the working file is overwritten from a source file. In the
                        ' three per-question modes, the exam file is copied to mogi plus FileName
                        ' in the study folder, and also over its history backup copy if one
                        ' exists. In other review modes, the template image is copied to the
                        ' template name.
                        Dim nodeTemp As String = System.IO.Path.Combine(_StartMenu.StudyFolder.Path, _ClsQuestCategory.Template)

                        If ReviewMode = ReviewModes.Mark Or ReviewMode = ReviewModes.Miss Or ReviewMode = ReviewModes.Pertask Then

                            nodeTemp = System.IO.Path.Combine(_StartMenu.StudyFolder.Path, "mogi" & Me._NowQuest.FileName)
                            '見直し系の場合は現在の一時Temp内のファイルを上書きするようにコピーする
                            System.IO.File.Copy(clsMosBase.GetExamFilePath(Me._NowQuest.ExamNo, Me._NowQuest.FileName), nodeTemp, True)

                            Dim backupPath As String = System.IO.Path.Combine(System.IO.Path.Combine(clsMosBase.GetHistoyFolderPath(), "backup"), "mogi" & Me._NowQuest.FileName)

                            ''リセットに対応するバックアップがない場合があるため、存在するときのみコピー
                            If System.IO.File.Exists(backupPath) Then

                                System.IO.File.Copy(clsMosBase.GetExamFilePath(Me._NowQuest.ExamNo, Me._NowQuest.FileName), backupPath, True)

                            End If

                        Else

                            '見直し系でない場合には試験が始まる前の状態のファイルにコピーする
                            System.IO.File.Copy(clsMosBase.GetExamImageFilePath(Me._NowQuest.ExamNo, _ClsQuestCategory.Template), nodeTemp, True)

                        End If
                    End If

                    ' The tabs are tiled and deactivated, and the task and overview navigation
                    ' buttons plus pbpHusen and pbpKanryo are hidden. The answer and result
                    ' buttons are hidden when the exam disables them, and then _QuestStart(True)
                    ' starts the question again.
                    _TileForms()
                    allActiveOff()
                    pbpPreTask.Visible = False
                    pbpNextTask.Visible = False
                    pbpPreOverview.Visible = False
                    pbpHusen.Visible = False
                    pbpKanryo.Visible = False
                    If Not _StartMenu.Exam.UseAnswer Then pbpAnime.Visible = False
                    If Not _StartMenu.Exam.UseResult Then pbpSaiten.Visible = False
                    _QuestStart(True)

                    ' In CheckOn and Project modes, every container sharing ProjectNo and ExamNo
                    ' with the one at _QuestContainerIndex loses its marks and ReviewResult, while
                    ' Result is left as it is. _QuestCurrentCnt is set from the loop index of a
                    ' matching container while it is still zero.
                    If ReviewMode = ReviewModes.CheckOn Or ReviewMode = ReviewModes.Project Then

                        Dim qc As clsExamQuestContainer = _QuestContainerList(_QuestContainerIndex)
                        '' Reset結果をUI上にはね返す。
                        _QuestCurrentCnt = 0
                        For i = 0 To _QuestContainerList.Count - 1

                            If qc.ExamQuest.ProjectNo = _QuestContainerList(i).ExamQuest.ProjectNo AndAlso qc.ExamQuest.ExamNo = _QuestContainerList(i).ExamQuest.ExamNo Then
                                _QuestContainerList(i).ExamQuest.Mark = False
                                _QuestContainerList(i).ExamQuest.FinMark = False
                                _QuestContainerList(i).ExamQuest.ReviewResult = clsResult.ResultTypes.None
                                If _QuestCurrentCnt = 0 Then
                                    _QuestCurrentCnt = i
                                End If
                            End If

                        Next i
                        ' Tabs are looked up by name as upt1 through upt8, so all eight controls
                        ' must exist. A missing one gives Nothing from Controls, and the next line
                        ' then throws.
                        For i = 1 To 8
                            Dim upt As ucPictureTabPanel = CType(Me.Controls("upt" & i), ucPictureTabPanel)
                            upt.Saiten.Visible = False
                            ' Each tab is mapped to a question number as QuestNo minus Task plus
                            ' the tab number. With QuestNo 12 and Task 3, tab 1 checks question 10
                            ' and tab 8 checks question 17. The count guard for _QuestStartNum 9,
                            ' Task 3 and tab 2 requires Count >= 9.
                            If _QuestCategoryList.IsCategoryInnerQuest(_ClsQuestCategory.CategoryNo, CShort(qc.ExamQuest.QuestNo - qc.ExamQuest.Task) + i) = True _
                            AndAlso _QuestContainerList.Count >= _QuestStartNum - qc.ExamQuest.Task + i + 1 Then
                                upt.mark.Visible = False
                                upt.finmark.Visible = False
                            End If
                        Next
                    ElseIf ReviewMode = ReviewModes.Mark Or ReviewMode = ReviewModes.Miss Or ReviewMode = ReviewModes.Pertask Then
                        Dim qc As clsExamQuestContainer = _QuestContainerList(_QuestStartNum)
                        '' Reset結果をUI上にはね返す。
                        _QuestCurrentCnt = 0
                        For i = 0 To _QuestContainerList.Count - 1
                            ' Only containers with the same project, exam and task as the current
                            ' question are cleared, matching the single-question wording of the
                            ' dialog. _QuestCurrentCnt ends as the number of such containers.
                            If _NowQuest.ProjectNo = _QuestContainerList(i).ExamQuest.ProjectNo AndAlso _NowQuest.ExamNo = _QuestContainerList(i).ExamQuest.ExamNo AndAlso _NowQuest.Task = _QuestContainerList(i).ExamQuest.Task Then
                                ' This local hides the upt1 field inside the loop. The tab is
                                ' picked by the container's Task number, so Task must lie between
                                ' 1 and 8.
                                Dim upt1 As ucPictureTabPanel = CType(Me.Controls("upt" & _QuestContainerList(i).ExamQuest.Task), ucPictureTabPanel)
                                upt1.Saiten.Visible = False
                                _QuestCurrentCnt += 1
                                With _QuestContainerList(i)
                                    upt1.finmark.Visible = False
                                    upt1.mark.Visible = False
                                    .ExamQuest.Mark = False
                                    .ExamQuest.FinMark = False
                                    .ExamQuest.ReviewResult = clsResult.ResultTypes.None
                                End With
                            End If
                        Next i
                    Else

                        Dim qc As clsExamQuestContainer = _QuestContainerList(_QuestStartNum)
                        '' Reset結果をUI上にはね返す。
                        _QuestCurrentCnt = 0
                        For i = 0 To _QuestContainerList.Count - 1
                            ' Every task of the current project and exam is cleared. Unlike the
                            ' other two branches, Result is also set to None here. The tab is
                            ' chosen by Task, so each Task must lie between 1 and 8.
                            If _NowQuest.ProjectNo = _QuestContainerList(i).ExamQuest.ProjectNo AndAlso _NowQuest.ExamNo = _QuestContainerList(i).ExamQuest.ExamNo Then
                                Dim upt1 As ucPictureTabPanel = CType(Me.Controls("upt" & _QuestContainerList(i).ExamQuest.Task), ucPictureTabPanel)
                                upt1.Saiten.Visible = False
                                _QuestCurrentCnt += 1
                                With _QuestContainerList(i)
                                    upt1.finmark.Visible = False
                                    upt1.mark.Visible = False
                                    .ExamQuest.Mark = False
                                    .ExamQuest.FinMark = False
                                    .ExamQuest.ReviewResult = clsResult.ResultTypes.None
                                    .ExamQuest.Result = clsResult.ResultTypes.None
                                End With
                            End If
                        Next i
                    End If

                    ' IsReset is set only when the whole reset completed without an exception.
                    IsReset = True
                    Me.Cursor = Cursors.Default


                Else

                    _OfcApp.Enabled = True
                    Me._setForegroundOfficeWindow()
                    logger.Info("F02E10")

                End If
                ' The timer restarts after both a Yes and a No answer.
                ExamTime.Restart()

            End If


        Catch ex As Exception
            logger.Error(ex.ToString())
            me.cursor=cursors.Default
            _OfcApp.Enabled = True
            ExamTime.Restart()
        End Try

    End Sub
    ''' <summary>
    ''' メインフォームの終了ボタンを制御
    ''' </summary>
    Private Sub velrovikExam_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The form cannot be closed while it is visible. Both exit paths hide it before changing
        ' forms, which lets the close go through.
        If Me.Visible Then
            e.Cancel = True
        End If
    End Sub


    ''' <summary>
    ''' It has no Handles clause, so it runs only if it is attached elsewhere with AddHandler. It
    ''' writes a backup XML of the exam, the containers, the review mode and the current container
    ''' index.
    ''' </summary>
    Private Sub ucExamQuestCheck_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ''一旦保留
        Dim bc As New clsBackup
        bc.WriteBackupXml(_StartMenu.Exam, _QuestContainerList, ReviewMode, Me._QuestContainerIndex)
    End Sub

    ''' <summary>
    ''' When the form closes, IsFormLoaded is cleared, Office is closed, ZombiBuster is called and
    ''' the user settings are restored, in that order.
    ''' </summary>
    Private Sub velrovikExam_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        IsFormLoaded = False
        _OfcApp.CloseOffice(False)
        _OfcApp.ZombiBuster()
        _userSettingsRecovery()
    End Sub

    Private Sub lblTime_Click(sender As Object, e As EventArgs) Handles lblTime.Click

    End Sub

    Private Sub lblTime_DoubleClick(sender As Object, e As EventArgs) Handles lblTime.DoubleClick
    End Sub

    ''' <summary>
    ''' Outside review, the first tab always selects the question at _QuestStartNum. In review, only
    ''' modes other than Mark, Miss and Pertask respond to the click.
    ''' </summary>
    Private Sub upt1_Click(sender As Object, e As EventArgs) Handles upt1.ucPictureTabPanel_Click
        Dim container As clsExamQuestContainer
        If Not IsReview Then
            _QuestCurrentNum = _QuestStartNum
            allActiveOff()
            container = _QuestContainerList.Item(_QuestCurrentNum)
            lblExam.Text = container.ExamQuest.Text
            upt1.Active = True
            upt1.BackColor = Color.White
            upt1.ForeColor = Color.FromArgb(47, 85, 151)
            upt1.Saiten.ForeColor = Color.FromArgb(47, 85, 151)
            upt1.mark.Image = clsCommon.GetImageFromFile("pin_blue_150.png")
            upt1.finmark.Image = clsCommon.GetImageFromFile("check_blue_150.png")
            upt1.pnlButtom.Visible = True
            Call RefreshNextPriv(_QuestCurrentNum)
            pbpPreOverview.Visible = False
            pbpNextOverview.Visible = False

            ' The bold font is built from the current one and assigned before the old font is
            ' disposed, so the label never holds a disposed font. This path replaces the style
            ' with Bold, while the review path keeps the existing style and adds Bold.
            Dim fontOld As Font = upt1.Label.Font
            Dim fontNew As New Font(fontOld, FontStyle.Bold)
            upt1.Label.Font = fontNew
            fontOld.Dispose()

        Else
            Dim bMock As Boolean = True
            If ReviewMode = ReviewModes.Mark Or ReviewMode = ReviewModes.Miss Or ReviewMode = ReviewModes.Pertask Then
                bMock = False
            End If
            If bMock = True Then
                ' The loop looks for a Task 1 container in the current project and exam. With Task
                ' 1, the guard reduces to Count >= _QuestStartNum + 1; for example, _QuestStartNum
                ' 6 needs at least 7 containers. _QuestCurrentNum becomes the found index i, not
                ' _QuestStartNum.
                For i = 0 To _QuestContainerList.Count - 1
                    If _QuestContainerList(i).ExamQuest.Task = 1 Then
                        container = _QuestContainerList(i)
                        If _NowQuest.ProjectNo = container.ExamQuest.ProjectNo AndAlso _NowQuest.ExamNo = container.ExamQuest.ExamNo Then
                            If _QuestContainerList.Count >= _QuestStartNum - container.ExamQuest.Task + 1 + 1 Then
                                allActiveOff()
                                _QuestCurrentNum = i
                                lblExam.Text = container.ExamQuest.Text
                                upt1.Active = True
                                upt1.BackColor = Color.White
                                upt1.ForeColor = Color.FromArgb(47, 85, 151)
                                upt1.Saiten.ForeColor = Color.FromArgb(47, 85, 151)
                                upt1.mark.Image = clsCommon.GetImageFromFile("pin_blue_150.png")
                                upt1.finmark.Image = clsCommon.GetImageFromFile("check_blue_150.png")
                                upt1.pnlButtom.Visible = True
                                Call RefreshNextPriv(_QuestCurrentNum)
                                pbpPreOverview.Visible = False
                                pbpNextOverview.Visible = False

                                Dim fontOld As Font = upt1.Label.Font
                                Dim fontNew As New Font(fontOld, fontOld.Style Or FontStyle.Bold)
                                upt1.Label.Font = fontNew
                                fontOld.Dispose()

                            End If
                        End If
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hovering shows the lighter blue only on an inactive tab. In review, the hover uses the same
    ''' mode check, Task 1 search and count guard as the click handler.
    ''' </summary>
    Private Sub upt1_MouseEnter(sender As Object, e As EventArgs) Handles upt1.ucPictureTabPanel_MouseEnter
        If Not IsReview Then
            If upt1.Active <> True Then
                upt1.BackColor = Color.FromArgb(143, 170, 220)
            End If
        Else
            Dim bMock As Boolean = True
            If ReviewMode = ReviewModes.Mark Or ReviewMode = ReviewModes.Miss Or ReviewMode = ReviewModes.Pertask Then
                bMock = False
            End If
            If bMock = True Then

                For i = 0 To _QuestContainerList.Count - 1
                    If _QuestContainerList(i).ExamQuest.Task = 1 Then
                        Dim container = _QuestContainerList(i)
                        If _NowQuest.ProjectNo = container.ExamQuest.ProjectNo AndAlso _NowQuest.ExamNo = container.ExamQuest.ExamNo Then
                            If _QuestContainerList.Count >= _QuestStartNum - container.ExamQuest.Task + 1 + 1 Then
                                If upt1.Active <> True Then
                                    upt1.BackColor = Color.FromArgb(143, 170, 220)
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Leaving the tab restores the inactive look: the (47, 85, 151) background, white text and the
    ''' pin_150 and check_150 images instead of their blue versions, which reverses the styling set
    ''' in upt1_Click. An active tab keeps its colours.
    ''' </summary>
    Private Sub upt1_MouseLeave(sender As Object, e As EventArgs) Handles upt1.ucPictureTabPanel_MouseLeave
        If Not IsReview Then
            If upt1.Active <> True Then
                upt1.BackColor = Color.FromArgb(47, 85, 151)
                upt1.ForeColor = Color.White
                upt1.Saiten.ForeColor = Color.White
                upt1.mark.Image = clsCommon.GetImageFromFile("pin_150.png")
                upt1.finmark.Image = clsCommon.GetImageFromFile("check_150.png")
            End If
        Else
            Dim bMock As Boolean = True
            If ReviewMode = ReviewModes.Mark Or ReviewMode = ReviewModes.Miss Or ReviewMode = ReviewModes.Pertask Then
                bMock = False
            End If
            If bMock = True Then

                For i = 0 To _QuestContainerList.Count - 1
                    If _QuestContainerList(i).ExamQuest.Task = 1 Then
                        Dim container = _QuestContainerList(i)
                        If _NowQuest.ProjectNo = container.ExamQuest.ProjectNo AndAlso _NowQuest.ExamNo = container.ExamQuest.ExamNo Then
                            If _QuestContainerList.Count >= _QuestStartNum - container.ExamQuest.Task + 1 + 1 Then
                                If upt1.Active <> True Then
                                    upt1.BackColor = Color.FromArgb(47, 85, 151)
                                    upt1.ForeColor = Color.White
                                    upt1.Saiten.ForeColor = Color.White
                                    upt1.mark.Image = clsCommon.GetImageFromFile("pin_150.png")
                                    upt1.finmark.Image = clsCommon.GetImageFromFile("check_150.png")
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        End If
    End Sub

End Class
