' Prepares an exam session when the form loads. The load handler either builds a new list of
' question containers or restores one from a backup. It then lays out the top toolbar, sets up the
' timers, the history folders and the user-settings evacuation, and calls _QuestStart. _QuestStart
' writes a backup of the current state, initializes each question's office-result object, creates
' the working file for the current question, docks the form along the bottom of the screen through
' _TileForms, opens the office application and selects the active task tab. Both methods share
' _QuestContainerList, _QuestContainerIndex, ReviewMode and ExamTime. clsBackup.IsExist is what
' separates a fresh start from a restore.
Imports System
Imports System.IO

Partial Public Class velrovikExam
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs once when the form is shown. The wait cursor set here is reset to the default only
    ''' after _QuestStart returns, near the end of the handler.
    ''' </summary>
    Private Sub velrovikExam_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Me.Cursor = Cursors.WaitCursor

        labelBase.Child = createText(createTextBlock(1))

        ' ↓reset
        If Me.IsReview Then
            pbpExit.Width = 90 * Dpi
        End If

        If Me.IsReview Then
            pbpExit.Text = "再挑戦終了"
        End If
        Me.IsReset = False

        ' Fresh start with no backup. The old backup folder is deleted, and one container is built
        ' per question in Exam.QuestList, with QuestIndex set to the question's position in that
        ' list.
        If clsBackup.IsExist = False Then
            '設問を作る
            Dim DirectoryName = Path.Combine(clsMosBase.GetHistoyFolderPath, "backup")
            If System.IO.Directory.Exists(DirectoryName) Then
                System.IO.Directory.Delete(DirectoryName, True)
            End If
            _QuestContainerList.Clear()

            For lc = 0 To _StartMenu.Exam.QuestList.Count - 1
                Dim container As New clsExamQuestContainer()
                container.QuestIndex = lc
                container.ExamQuest = _StartMenu.Exam.QuestList(lc)

                _QuestContainerList.Add(container)
            Next
            ' In Number mode the whole list is kept and the session starts at StartQuestIndex. In
            ' every other mode _QuestContainerIndex is not assigned here, so it keeps whatever
            ' value it already had.
            If Me.ReviewMode = velrovikExam.ReviewModes.Number Then
                'バックアップがなくて、レビューモードが番号指定の場合は、開始番号から始めます。
                _QuestContainerIndex = _StartMenu.Exam.StartQuestIndex
            Else
                ' Walks backwards because RemoveAt shifts every later item down by one. Removing
                ' index 3 of a five-item list leaves indices 0 to 2, which are still to be
                ' visited, unchanged.
                For lc = _QuestContainerList.Count - 1 To 0 Step -1
                    Select Case Me.ReviewMode


                        Case velrovikExam.ReviewModes.Miss
                            pbpExamNext.Text = "次へ"
                            NextFont.Text = "次へ"

                            If _QuestContainerList.Item(lc).ExamQuest.IsAllRight = True Then
                                '正解の場所はスキップ
                                _QuestContainerList.RemoveAt(lc)
                                Continue For
                            Else
                                ' Each question that stays in review mode gets its current Result
                                ' copied into ReviewResult before the review begins.
                                _QuestContainerList.Item(lc).ExamQuest.ReviewResult = _QuestContainerList.Item(lc).ExamQuest.Result
                            End If
                            Continue For
                        Case velrovikExam.ReviewModes.CheckOn
                            pbpExamNext.Text = "次へ"
                            NextFont.Text = "次へ"

                            If _QuestContainerList.Item(lc).ExamQuest.Check = False Then
                                'チェックのない場所はスキップ
                                _QuestContainerList.RemoveAt(lc)
                                Continue For
                            Else
                                _QuestContainerList.Item(lc).ExamQuest.ReviewResult = _QuestContainerList.Item(lc).ExamQuest.Result
                            End If
                            Continue For

                        Case velrovikExam.ReviewModes.Mark
                            pbpExamNext.Text = "次へ"
                            NextFont.Text = "次へ"
                            '再挑戦で照査フラグがONの場合で、課題ごとの答え表示の場合
                            If _QuestContainerList.Item(lc).ExamQuest.Mark = False Then
                                'チェックのない場所はスキップ
                                _QuestContainerList.RemoveAt(lc)
                                Continue For
                            Else
                                _QuestContainerList.Item(lc).ExamQuest.ReviewResult = _QuestContainerList.Item(lc).ExamQuest.Result
                            End If

                        Case velrovikExam.ReviewModes.Pertask
                            pbpExamNext.Text = "次へ"
                            NextFont.Text = "次へ"

                            If _QuestContainerList.Item(lc).ExamQuest.Check = False Then
                                'チェックのない場所はスキップ
                                _QuestContainerList.RemoveAt(lc)
                                Continue For
                            Else
                                _QuestContainerList.Item(lc).ExamQuest.ReviewResult = _QuestContainerList.Item(lc).ExamQuest.Result
                            End If

                        Case velrovikExam.ReviewModes.Project
                            ' Only Project mode labels the next button for moving to the next
                            ' project. The other filtering modes use the plain next label.
                            pbpExamNext.Text = "次のプロジェクト"
                            NextFont.Text = "次のプロジェクト"
                            If _QuestContainerList.Item(lc).ExamQuest.Check = False Then
                                'チェックのない場所はスキップ
                                _QuestContainerList.RemoveAt(lc)
                                Continue For
                            Else
                                _QuestContainerList.Item(lc).ExamQuest.ReviewResult = _QuestContainerList.Item(lc).ExamQuest.Result
                            End If
                    End Select
                Next
            End If
        Else
            '復元するとき
            Dim bkup As New clsBackup

            ' Restore path. The list is replaced by the deserialized one, and ReviewMode is
            ' overwritten from the backup, so any mode set before the form loaded is superseded.
            _QuestContainerList.Clear()
            _QuestContainerList = bkup.ReadBackupContainerListXml(_StartMenu.Exam)
            _QuestContainerIndex = bkup.ReadBackupQuestContainerIndexXml
            Me.ReviewMode = bkup.ReadBackupReviewModeXml

            If Me.IsReview Then
                pbpExit.Width = 90 * Dpi
                '再挑戦である。
                If Me.ReviewMode = ReviewModes.Project Then

                    pbpExit.Text = "再挑戦終了"
                    pbpExamNext.Text = "次のプロジェクト"
                    NextFont.Text = "次のプロジェクト"
                Else
                    pbpExit.Text = "再挑戦終了"
                    pbpExamNext.Text = "次へ"
                    NextFont.Text = "次へ"
                End If
            End If

            _StartMenu.Exam.IsRandom = bkup.ReadBackupRandomModeXml
        End If

        ' Buttons are placed right to left, starting from the panel's X, each one its own width
        ' plus 5 pixels further left. For example, with X = 1000 and pbpExamNext 90 wide,
        ' iExamNext is 905; with pbpReset 80 wide, iPreOver is 820.
        Dim iX As Integer = Me.UcPictureButtonPanel1.Location.X
        Dim iExamNext As Integer = iX - (pbpExamNext.Width + 5)
        Dim iPreOver As Integer = iExamNext - (Me.pbpReset.Width + 5)
        Dim iNextOver As Integer = iPreOver - (Me.pbpExit.Width + 5)
        Dim iStop As Integer = iNextOver - (Me.pbpStop.Width + 5)

        ' With no answer video but with result scoring, pbpAnime is hidden. pbpSaiten then takes
        ' the slot directly left of pbpStop, and Label2 sits left of pbpSaiten.
        If _StartMenu.Exam.UseAnswer = False AndAlso _StartMenu.Exam.UseResult Then
            '解説動画なしの答申ボタンありの場合
            pbpAnime.Visible = False
            pbpSaiten.Visible = True

            Dim iAnime As Integer = iStop - (pbpAnime.Width + 5)
            Dim iSaiten As Integer = iStop - (Me.pbpSaiten.Width + 5)
            Dim iTime As Integer = iSaiten - (Me.Label2.Width + 5)


            pbpSaiten.Location = New Point(iSaiten, 7 * Dpi)
            pbpAnime.Location = New Point(iAnime, 7 * Dpi)
            Label2.Location = New Point(iTime, 7 * Dpi)

        Else
            ' Otherwise the order from right to left is pbpStop, pbpAnime, pbpSaiten, Label2.
            Dim iAnime As Integer = iStop - (pbpAnime.Width + 5)
            Dim iSaiten As Integer = iAnime - (pbpSaiten.Width + 5)
            Dim iTime As Integer = iSaiten - (Me.Label2.Width + 5)

            pbpSaiten.Location = New Point(iSaiten, 7 * Dpi)
            pbpAnime.Location = New Point(iAnime, 7 * Dpi)
            Label2.Location = New Point(iTime, 7 * Dpi)

        End If


        Me.pbpStop.Location = New Point(iStop, 7 * Dpi)

        Me.pbpExit.Location = New Point(iNextOver, 7 * Dpi)

        Me.pbpReset.Location = New Point(iPreOver, 7 * Dpi)
        pbpExamNext.Location = New Point(iExamNext, 7 * Dpi)
        NextFont.Location = New Point(iExamNext, 7 * Dpi)


        'プロジェクトの数を数える
        Dim allProjects As New List(Of Integer)
        ' Counts distinct ProjectIndex values among the remaining containers. Indices 0, 0, 1, 2
        ' give a count of 3.
        For Each c In _QuestContainerList

            If Not allProjects.Contains(c.ExamQuest.ProjectIndex) Then
                allProjects.Add(c.ExamQuest.ProjectIndex)
            End If
        Next
        _AllProjectCount = allProjects.Count

        '白い領域を生成
        Dim labels As Label() = {pbpStop, pbpExit, pbpReset, pbpExamNext, pbpExamList}
        ' ReDim Preserve grows the array by one slot, so the scoring and answer buttons are
        ' included only when those features are enabled.
        If _StartMenu.Exam.UseResult Then
            Dim i As Integer = labels.Length
            ReDim Preserve labels(i)
            labels(i) = pbpSaiten
        End If

        If _StartMenu.Exam.UseAnswer Then
            Dim j As Integer = labels.Length
            ReDim Preserve labels(j)
            labels(j) = pbpAnime
        End If

        ' Each button gets a backing label in the window colour, 1 pixel larger on every side, to
        ' form a white frame. For example, an 80x30 button at (100,7) gets an 82x32 backing at
        ' (99,6). BringToFront is called on the backing first and then on the button, so the
        ' button ends up on top.
        For Each l In labels
            Dim label As New Label
            label.Dock = l.Dock
            label.BackColor = SystemColors.Window
            label.Anchor = l.Anchor
            label.Location = New Point(l.Location.X - 1, l.Location.Y - 1)
            label.Margin = New Padding(0)
            label.Size = New Size(l.Width + 2, l.Height + 2)

            Me.Controls.Add(label)

            label.BringToFront()
            l.BringToFront()

        Next

        ' If the office application is not installed, a message is shown, the study folder is
        ' closed, and End terminates the whole process.
        If _OfcApp.IsInstall = False Then
            MOS365.dlgMessage.ShowDialog("パソコンにMicrosoft 365がインストールされていないため、模擬試験を開始できません。" & ControlChars.NewLine &
                                       "プログラムを一旦終了して、パソコンにインストールしてください。", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            '試験を開始できないため、ここで終了します。
            _StartMenu.StudyFolder.Close()
            End
        End If

        ' A fresh start deletes the userSettings folder before evacuating settings. A restore
        ' evacuates only when the file at _FilePath is missing.
        If clsBackup.IsExist = False Then
            Dim DirectoryName = Path.Combine(clsMosBase.GetHistoyFolderPath, "userSettings")
            If System.IO.Directory.Exists(DirectoryName) Then
                System.IO.Directory.Delete(DirectoryName, True)
            End If
            _userSettingsEvacute()
        Else

            If System.IO.File.Exists(_FilePath) = False Then
                _userSettingsEvacute()
            End If

        End If

        '説明文フォームの高さを計算
        Dim defaultInstructionFormAreaHeight = Me.Height - 150
        ' The bottom margins handed to _OfcApp are derived from the form height. With Height 600,
        ' the area height is 450, so the maximized-window bottom margin becomes -450.
        _OfcApp.TileWindowMargin = New Padding(0, 0, 0, Me.Height + DefaultInstructionFormHeight - defaultInstructionFormAreaHeight)
        _OfcApp.MaxWindowMargin = New Padding(0, 0, 0, -defaultInstructionFormAreaHeight)

        lblTime.Visible = Not _StartMenu.Exam.NoUseTimeCount
        Me.TimeBorder.Visible = Not _StartMenu.Exam.NoUseTimeCount

        Me.timExamCount.Enabled = True
        Me.timOfficeSize.Enabled = True
        Me.timOfficeSaveCheck.Enabled = True
        _IsTimeOutChecked = False
        _RefreshButton()

        ' StartDate is set only in normal mode. Review sessions reuse the original StartDate, so
        ' they map to the same yyyyMMddHHmmss history folder.
        If ReviewMode = ReviewModes.None Then
            _StartMenu.Exam.StartDate = DateTime.Now
        End If
        Dim strHistoryFolder As String = Path.Combine(clsMosBase.GetHistoyFolderPath, _StartMenu.Exam.StartDate.ToString("yyyyMMddHHmmss"))

        If Directory.Exists(strHistoryFolder) = False Then
            Directory.CreateDirectory(strHistoryFolder)
        End If

        ' The timer is constructed with True for review sessions. Label2 is shown only in review,
        ' while pbpExamList is visible in both cases.
        If IsReview = True Then
            ExamTime = New clsExamTimer(True)

            Label2.Visible = True
            pbpExamList.Visible = True

        Else
            ExamTime = New clsExamTimer(False)

            Label2.Visible = False
            pbpExamList.Visible = True
        End If

        ExamTime.Start()

        ' On restore, a normal exam resumes from the stored ExamTime. If that time is already over
        ' and time counting is in use, the timeout is marked as handled and the clock turns red.
        If clsBackup.IsExist Then
            If IsReview = False Then
                ExamTime.UseTime = _StartMenu.Exam.ExamTime

                If ExamTime.IsTimeOver AndAlso _StartMenu.Exam.NoUseTimeCount = False Then
                    _IsTimeOutChecked = True
                    lblTime.ForeColor = Drawing.Color.Red
                    lblTime.BackColor = Drawing.Color.White
                End If
            Else
                ' A restored review takes its start reference from ReviewStartTime. A fresh
                ' review, handled in the branch below, takes both values from ReviewTime.
                ExamTime.UseTime = _StartMenu.Exam.ReviewTime
                _QuestTimeBackup = _StartMenu.Exam.ReviewStartTime
            End If
        Else
            If IsReview Then
                ExamTime.UseTime = _StartMenu.Exam.ReviewTime
                _QuestTimeBackup = _StartMenu.Exam.ReviewTime
            End If
        End If

        ' The timer stays paused while _QuestStart opens files and the office application, and is
        ' restarted only after it returns.
        ExamTime.Pause()

        If _StartMenu.Exam.IsRandom = False Then
            lblTitle.Text = String.Format("第{0}回", _StartMenu.Exam.ExamNo)
        Else
            lblTitle.Text = "ランダム試験"
        End If


        Dim defaultLeft As Integer = 0

        ' Scales other than 100, 125, 150 and 175 percent get an extra 10-pixel left offset for
        ' the title.
        If Dpi <> 1 And Dpi <> 1.25 And Dpi <> 1.5 And Dpi <> 1.75 Then
            defaultLeft = 10
        End If

        lblTitle.Height = 16 * Dpi
        lblTitle.Location = New Point(230 * Dpi + defaultLeft, 9 * Dpi)

        lblProject.Height = 14 * Dpi
        ' lblProject and lblProjectTitle are chained to the right of the label before each, with a
        ' 5-pixel gap.
        lblProject.Location = New Point(lblTitle.Right + 5, 9 * Dpi)


        lblProjectTitle.Height = 20 * Dpi
        lblProjectTitle.Location = New Point(lblProject.Right + 5, 9 * Dpi)

        ' The existence of a backup is passed as isRestore, which decides whether the working
        ' files are recreated.
        _QuestStart(clsBackup.IsExist)

        Me.Cursor = Cursors.Default

        ExamTime.Restart()

        IsFormLoaded = True

    End Sub

    ''' <summary>
    ''' Turns the form into a strip 150*Dpi high along the bottom of the primary screen's working
    ''' area, spanning its full width, then lets _OfcApp tile the office window into the space
    ''' above.
    ''' </summary>
    Private Sub _TileForms()

        Dim workingArea As Rectangle = Screen.PrimaryScreen.WorkingArea

        Me.ControlBox = False
        Me.bUcpicture = False

        ' MinimumSize is set before Height so that the minimum does not block the smaller height.
        ' At Dpi 1.25, 150*1.25 = 187.5, which Integer conversion rounds to even, giving 188.
        Me.MinimumSize = New Size(Me.Width, 150 * Dpi)
        Me.Height = 150 * Dpi

        ' Only scales 1.0, 1.25 and 1.5 swap the panel images. Any other scale keeps the images
        ' already loaded.
        If Me.Dpi = 1.0 Then
            Me.UcPictureButtonPanel1.SetImageFiles("button_down.png", "button_down_on.png", False)

        ElseIf Me.Dpi = 1.25 Then
            '125%
            Me.UcPictureButtonPanel1.SetImageFiles("button_down_125.png", "button_down_on_125.png", False)
        ElseIf Me.Dpi = 1.5 Then
            '150%
            Me.UcPictureButtonPanel1.SetImageFiles("button_down_150.png", "button_down_on_150.png", False)
        End If


        Me.Left = workingArea.Left
        ' Puts the form's bottom edge on the bottom edge of the working area.
        Me.Top = workingArea.Top + workingArea.Height - Me.Height
        Me.Width = workingArea.Width
        Me.AutoScroll = False

        _OfcApp.TileWindowSize()

    End Sub


    ''' <summary>
    ''' Starts or resumes the current question. In review mode, ReviewStartTime is recorded only
    ''' when not restoring, so a restored session keeps its original start reference.
    ''' </summary>
    Private Sub _QuestStart(Optional isRestore As Boolean = False)

        If IsReview = False Then
            _StartMenu.Exam.ExamTime = ExamTime.UseTime
        Else
            _StartMenu.Exam.ReviewTime = ExamTime.UseTime
            If isRestore = False Then
                _StartMenu.Exam.ReviewStartTime = ExamTime.UseTime
            End If
        End If

        '再挑戦の場合
        If Me.IsReview AndAlso (ReviewMode = ReviewModes.CheckOn Or ReviewMode = ReviewModes.Project) AndAlso IsReset Then
            ' When a CheckOn or Project review is reset, the index moves to the first container
            ' whose ProjectNo and ExamNo match the current quest.
            For i = 0 To _QuestContainerList.Count - 1
                If _NowQuest.ProjectNo = _QuestContainerList(i).ExamQuest.ProjectNo AndAlso _NowQuest.ExamNo = _QuestContainerList(i).ExamQuest.ExamNo Then
                    _QuestContainerIndex = i
                    Exit For
                End If

            Next
        End If

        ' The backup is written on every call, after the index is settled, so a later restore
        ' resumes at this question in this mode.
        Dim bkup As New clsBackup
        bkup.WriteBackupXml(_StartMenu.Exam, _QuestContainerList, Me.ReviewMode, _QuestContainerIndex)

        'Office操作クラスの初期化
        For Each container As clsExamQuestContainer In _QuestContainerList
            ' Every container is initialized, not just the current one, with the same form,
            ' application, folder and review flags.
            container.ExamQuest.OfficeResult.Initialize(Me, _OfcApp, _StartMenu.StudyFolder.Path,
                                                        container.ExamQuest, IsReview, IsSeparate, IsReset)
        Next

        'バックアップタイマーリセット
        _SetNextBackupTime()

        ' On a fresh start, if clearing the study folder fails, the office application is closed
        ' and the clear is tried once more. On restore, every question before the current index
        ' has IsNotAnswered cleared instead.
        If isRestore = False Then
            '試験開始後初のタスク、フォルダ内のファイルをすべて削除
            If _StartMenu.StudyFolder.Clear = False Then
                _OfcApp.CloseOffice(False)
                _StartMenu.StudyFolder.Clear()
            End If

            ' Per-task, Mark and Miss modes use one file per question, named by QuestNo. All other
            ' modes share one file per project, named by ProjectNo.
            If velrovikExam.ReviewModes.Pertask = ReviewMode Or
                velrovikExam.ReviewModes.Mark = ReviewMode Or
                velrovikExam.ReviewModes.Miss = ReviewMode Then
                '課題ごと・解答済みのみ・照査チェックは、各問ごとのファイル
                _NowQuest.MakeTempFile(False, clsMosBase.ExamFileName(_NowQuest.FileName, _NowQuest.ExamNo, _NowQuest.QuestNo))
                _NowQuest.MakeExamFile(_StartMenu.StudyFolder.Path, clsMosBase.ExamFileName(_NowQuest.FileName, _NowQuest.ExamNo, _NowQuest.QuestNo))
            Else
                'プロジェクトごとファイル
                _NowQuest.MakeTempFile(True, clsMosBase.ExamFileNameNew(_NowQuest.FileName, _NowQuest.ExamNo, _NowQuest.ProjectNo))
                _NowQuest.MakeExamFile(_StartMenu.StudyFolder.Path, clsMosBase.ExamFileNameNew(_NowQuest.FileName, _NowQuest.ExamNo, _NowQuest.ProjectNo))
            End If

            'ファイルの書き込み時刻を取得
            _LastWriteTime = Nothing
            ' The same mode test picks the file path whose write time is recorded. _LastWriteTime
            ' stays Nothing if that file does not exist.
            Dim strAnsFile As String = Path.Combine(_StartMenu.StudyFolder.Path,
                                                If(velrovikExam.ReviewModes.Pertask = ReviewMode Or
                                                   velrovikExam.ReviewModes.Mark = ReviewMode Or
                                                   velrovikExam.ReviewModes.Miss = ReviewMode,
                                                   clsMosBase.ExamFileName(_NowQuest.FileName, _NowQuest.ExamNo, _NowQuest.QuestNo),
                                                   clsMosBase.ExamFileNameNew(_NowQuest.FileName, _NowQuest.ExamNo, _NowQuest.ProjectNo)))
            If File.Exists(strAnsFile) Then
                _LastWriteTime = File.GetLastWriteTime(strAnsFile)
            End If

        Else
            'バックアップから
            For i = 0 To _QuestContainerIndex - 1
                '回答なし問題をクリア
                _QuestContainerList(i).ExamQuest.IsNotAnswered = False
            Next
        End If

        'タスク別カテゴリー集計テーブルを作成
        _QuestCategoryList.SetCategoryList(_StartMenu.Exam.ExamNo)


        '試験ウィンドウの配置
        _TileForms()

        ' The form is made visible only on the first call, before the load handler has finished.
        If IsFormLoaded = False Then
            '初回
            Me.Visible = True
        End If

        ' Exceptions from BeforeOpen are swallowed, so opening the application goes ahead
        ' regardless.
        Try
            _NowQuest.OfficeResult.BeforeOpen(isRestore)
        Catch ex As Exception

        End Try

        ' Because AndAlso short-circuits, OpenOffice is called only when no window handle exists
        ' yet. A failed open shows an error, calls ZombiBuster and ends the process.
        If _OfcApp.Hwnd = IntPtr.Zero AndAlso _OfcApp.OpenOffice(isRestore) = False Then

            dlgMessage.ShowDialog(clsMos.TextName & " の起動に失敗しました。", MessageBoxButtons.OK, MessageBoxIcon.Error)
            _OfcApp.ZombiBuster()
            End
        End If

        ' The form is tiled again after AfterOpen. If AfterOpen throws, this second tiling is
        ' skipped.
        Try
            _NowQuest.OfficeResult.AfterOpen(isRestore)
            _TileForms()
        Catch ex As Exception
        End Try

        RefreshProject(_QuestContainerIndex)

        ' A settings-backup folder keyed by timeStr is created if it does not exist yet.
        Dim strFolder As String = Path.Combine(clsMosBase.GetHistoyFolderPath, "settingBackup", Me.timeStr)
        If Directory.Exists(strFolder) = False Then
            Directory.CreateDirectory(strFolder)
        End If

        ' Writes the VBAWarnings DWord under the office security key using the value from
        ' GetVBAWarnings.
        clsCommon.SetRegValue(clsMos.OfficeSecurityKey,
                              "VBAWarnings", GetVBAWarnings(), Microsoft.Win32.RegistryValueKind.DWord)

        ' In review, finds the container of the current quest, and the last match wins. Random
        ' exams compare ProjectNo, QuestNo and ExamNo; otherwise QuestIndex is compared with the
        ' 1-based QuestNo, so QuestNo 4 matches QuestIndex 3. If nothing matches, n stays 0.
        If IsReview Then
            Dim n As Integer = 0
            For i = 0 To _QuestContainerList.Count - 1
                Dim IsExist = False
                If _StartMenu.Exam.IsRandom = True Then
                    If _QuestContainerList(i).ExamQuest.ProjectNo = _NowQuest.ProjectNo AndAlso
                        _QuestContainerList(i).ExamQuest.QuestNo = _NowQuest.QuestNo AndAlso
                        _QuestContainerList(i).ExamQuest.ExamNo = _NowQuest.ExamNo Then
                        IsExist = True
                    End If
                Else
                    If _QuestContainerList(i).QuestIndex = _NowQuest.QuestNo - 1 Then
                        IsExist = True
                    End If
                End If

                If IsExist = True Then
                    n = i
                End If
            Next

            ' The tab control is looked up by name from the task number, so Task 3 resolves to
            ' "upt3".
            Dim tgtUpt As ucPictureTabPanel = DirectCast(Me.Controls("upt" & _QuestContainerList(n).ExamQuest.Task), ucPictureTabPanel)
            Dim tgtContainer As clsExamQuestContainer = _QuestContainerList(n)

            ' All tabs are deactivated first, so only the target tab shows the active colours and
            ' icons.
            allActiveOff()

            lblExam.Text = tgtContainer.ExamQuest.Text

            tgtUpt.Active = True
            tgtUpt.BackColor = Color.White
            tgtUpt.ForeColor = Color.FromArgb(47, 85, 151)
            tgtUpt.Saiten.ForeColor = Color.FromArgb(47, 85, 151)
            tgtUpt.mark.Image = clsCommon.GetImageFromFile("pin_blue_150.png")
            tgtUpt.finmark.Image = clsCommon.GetImageFromFile("check_blue_150.png")
            tgtUpt.pnlButtom.Visible = True

            ' The label gets a bold copy of its font, and the previous font object is disposed
            ' after the swap.
            Dim preFont As Font = tgtUpt.Label.Font
            Dim boldFont = New Font(preFont, FontStyle.Bold)
            tgtUpt.Label.Font = boldFont

            preFont.Dispose()

            ' Project mode simulates a click on the tab for tasks 1 to 8. Any other task number
            ' leads to no click, while other modes refresh the previous and next navigation
            ' instead.
            If ReviewMode = ReviewModes.Project Then

                If tgtContainer.ExamQuest.Task = 1 Then
                    upt1_Click(upt1, New System.EventArgs)
                ElseIf tgtContainer.ExamQuest.Task = 2 Then
                    upt2_Click(upt2, New System.EventArgs)
                ElseIf tgtContainer.ExamQuest.Task = 3 Then
                    upt3_Click(upt3, New System.EventArgs)
                ElseIf tgtContainer.ExamQuest.Task = 4 Then
                    upt4_Click(upt4, New System.EventArgs)
                ElseIf tgtContainer.ExamQuest.Task = 5 Then
                    upt5_Click(upt5, New System.EventArgs)
                ElseIf tgtContainer.ExamQuest.Task = 6 Then
                    upt6_Click(upt6, New System.EventArgs)
                ElseIf tgtContainer.ExamQuest.Task = 7 Then
                    upt7_Click(upt7, New System.EventArgs)
                ElseIf tgtContainer.ExamQuest.Task = 8 Then
                    upt8_Click(upt8, New System.EventArgs)
                End If
            Else
                RefreshNextPriv(_QuestCurrentNum)
            End If
            ' Both overview navigation buttons are hidden for every review mode.
            pbpPreOverview.Visible = False
            pbpNextOverview.Visible = False

        Else
            ' A normal exam always starts on the first task tab.
            upt1_Click(upt1, New System.EventArgs)
        End If

        _OfcApp.Enabled = True
        _OfcApp.SetForeground()

        Me.Activate()
        ' The question start time is taken only after the application is in the foreground and the
        ' form is activated.
        _QuestStartTime = DateTime.Now

    End Sub

End Class
