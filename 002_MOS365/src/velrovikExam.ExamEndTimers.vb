' Closes out an exam or review session and runs the timers that surround it. _ExamEnd walks the
' question containers in one of three groupings: per question for per-task, mark and miss review,
' per ProjectIndex for random exams, and per ProjectNo otherwise. It reopens each study file in
' the Office application and drives the OfficeResult hooks in the order BeforeOpen, AfterLoad,
' BeforeProject, SetMark, AfterProject, BeforeClose. It then writes history or review history.
' timExamCount_Tick shows the clock and, at time-out, either lets the user continue or runs the
' full shutdown chain that ends in _ExamEnd and the result form. timOfficeSize_Tick pins the
' Office window sizes and records the foreground window that _setForegroundOfficeWindow checks,
' and timOfficeSaveCheck_Tick writes backup XML when the study file changes or a backup is due.
Option Explicit On
Option Strict On 
Imports System.Threading
Imports System.IO
Imports System.Windows.Forms
Imports System.Xml
Imports System.Xml.Serialization
Imports PdfSharp
Imports Ionic

Partial Public Class velrovikExam
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 試験終了（終了報告のタイマからも呼ばれるので共通化）
    ''' </summary>
    Private Sub _ExamEnd()
        ExamEnd = True ' 終了後の処理中に実行されないようにする

        ' questCount holds the last index, not the count: the loops below run 0 To questCount and
        ' the progress bar gets questCount + 1. With 10 containers, questCount is 9 and the bar
        ' total is 10; with an empty list it is -1 and no loop runs.
        Dim questCount As Integer = _QuestContainerList.Count - 1 '問題数 - 1 

        _ProgressBarForm.setExamQuentity(questCount + 1) '問題数を設定
        _ProgressBarForm.Show()
        If ExamListForm.Visible = True Then
            ExamListForm.Visible = False
        End If
        ' The progress form is kept on top because the exam form is hidden next, while Office
        ' instances are closed and reopened for every file.
        _ProgressBarForm.TopMost = True
        Me.Hide()


        ' These three review modes keep one file per question, so the loop restarts Office and
        ' opens a file for every container; the name comes from ExamFileName with QuestNo.
        If IsReview = True AndAlso (ReviewMode = ReviewModes.Pertask Or ReviewMode = ReviewModes.Mark Or ReviewMode = ReviewModes.Miss) Then
            For QuestContainerIndex As Integer = 0 To _QuestContainerList.Count - 1
                Dim isOpened As Boolean = False
                Dim qc As clsExamQuestContainer = _QuestContainerList(QuestContainerIndex)
                Dim studyFolderPath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
                Dim studyFileIO As String = Path.Combine(studyFolderPath, clsMosBase.ExamFileName(qc.ExamQuest.FileName, qc.ExamQuest.ExamNo, qc.ExamQuest.QuestNo))
                ' Office is closed before BeforeOpen and reopened after it, so that hook runs
                ' while no instance is up.
                _OfcApp.CloseOffice(False)

                If File.Exists(studyFileIO) Then
                    Try
                        ' BeforeOpen runs only when the study file exists, and any exception it
                        ' throws is discarded so the remaining questions are still processed.
                        qc.ExamQuest.OfficeResult.BeforeOpen(True)
                    Catch ex As Exception
                    End Try
                End If
                _OfcApp.OpenOffice(False)
                ' Exam 5 question 1 never opens a file here; only BeforeProject runs, and isOpened
                ' becomes True only if that call does not throw.
                If (qc.ExamQuest.ExamNo = 5 And qc.ExamQuest.QuestNo = 1) = False Then
                    isOpened = _OfcApp.OpenFile(studyFileIO)

                    If isOpened = True Then
                        qc.ExamQuest.OfficeResult.AfterLoad(True)
                        ' The first successful open passes True to BeforeProject, while the retry
                        ' path below passes False.
                        qc.ExamQuest.OfficeResult.BeforeProject(True)
                    Else
                        ' ミスの問題だった場合ひとつ前の問題ファイルを開いてみる
                        If qc.ExamQuest.ExamNo = 1 And qc.ExamQuest.QuestNo = 27 Then
                            ' For exam 1 question 27 a fixed alternative file is tried when the
                            ' first open fails; if that file is absent, the same path is simply
                            ' tried a second time.
                            Dim studyFileIO2 As String = Path.Combine(studyFolderPath, "mogi1-27.docx")

                            If File.Exists(studyFileIO2) Then
                                studyFileIO = studyFileIO2
                            End If
                        End If


                        isOpened = _OfcApp.OpenFile(studyFileIO)
                        If isOpened = True Then
                            qc.ExamQuest.OfficeResult.AfterLoad(True)
                            qc.ExamQuest.OfficeResult.BeforeProject(False)
                        End If
                    End If
                Else
                    Try
                        qc.ExamQuest.OfficeResult.BeforeProject(True)
                        isOpened = True
                    Catch ex As Exception
                    End Try
                End If
                ' Marking rule: when time is over and time counting is in use, SetMark receives
                ' the question's IsNotAnswered flag; otherwise it receives _IsTimeOutChecked,
                ' whether or not the file opened.
                If ExamTime.IsTimeOver = True And _StartMenu.Exam.NoUseTimeCount = False Then
                    _QuestContainerList(QuestContainerIndex).ExamQuest.OfficeResult.SetMark(_QuestContainerList(QuestContainerIndex).ExamQuest.IsNotAnswered)
                Else
                    _QuestContainerList(QuestContainerIndex).ExamQuest.OfficeResult.SetMark(_IsTimeOutChecked)
                End If
                ' The closing hooks run only for a file that actually opened, so a failed question
                ' gets SetMark but no AfterProject or BeforeClose.
                If isOpened = True Then
                    qc.ExamQuest.OfficeResult.AfterProject(True)
                    qc.ExamQuest.OfficeResult.BeforeClose()
                End If
                ' The progress bar advances once per container, even when the file could not be
                ' opened.
                _ProgressBarForm.countExamNumber(1)
            Next

        ElseIf _StartMenu.Exam.IsRandom = True Then '集合プロジェクトの場合

            ' Random exams group containers by ProjectIndex; a file is opened only when the index
            ' changes, so neighbouring containers with the same index share one open file.
            ' Starting at -1 makes the first container always open one. With indexes 0, 0, 1,
            ' files open at containers 0 and 2.
            Dim NowProjectIndex As Integer = -1
            Dim ProjectClass As clsExamQuestContainer = Nothing
            For qcii As Integer = 0 To questCount
                Dim qc As clsExamQuestContainer = _QuestContainerList(qcii)

                If qc.ExamQuest.ProjectIndex <> NowProjectIndex Then '次のプロジェクト
                    ' The previous project gets exactly one AfterProject and BeforeClose before
                    ' switching; clearing ProjectClass means a failed open of the next project
                    ' leaves nothing to close later.
                    If Not ProjectClass Is Nothing Then
                        ProjectClass.ExamQuest.OfficeResult.AfterProject(False)
                        ProjectClass.ExamQuest.OfficeResult.BeforeClose()

                        ProjectClass = Nothing
                    End If

                    Dim studyFolderPath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
                    ' The file name is keyed on ProjectNo through ExamFileNameNew, not on QuestNo.
                    Dim studyFileIO As String = Path.Combine(studyFolderPath, clsMosBase.ExamFileNameNew(qc.ExamQuest.FileName, qc.ExamQuest.ExamNo, qc.ExamQuest.ProjectNo))
                    ' The open file is closed before Office itself, ahead of BeforeOpen for the
                    ' next project.
                    _OfcApp.CloseFile()
                    _OfcApp.CloseOffice(False)

                    If File.Exists(studyFileIO) Then
                        Try
                            qc.ExamQuest.OfficeResult.BeforeOpen(True)
                        Catch ex As Exception
                        End Try
                    End If

                    _OfcApp.OpenOffice(False)

                    If (qc.ExamQuest.ExamNo = 5 And qc.ExamQuest.QuestNo = 1) = False Then
                        If _OfcApp.OpenFile(studyFileIO) Then
                            qc.ExamQuest.OfficeResult.AfterLoad(True)
                            qc.ExamQuest.OfficeResult.BeforeProject(False)
                            ' ProjectClass is set only on a successful open, so only opened
                            ' projects receive the closing hooks.
                            ProjectClass = qc
                        Else
                            ' ミスの問題だった場合ひとつ前の問題ファイルを開いてみる
                            If qc.ExamQuest.ExamNo = 1 And qc.ExamQuest.QuestNo = 27 Then
                                Dim studyFileIO2 As String = Path.Combine(studyFolderPath, "mogi1-project7.docx")

                                If File.Exists(studyFileIO2) Then
                                    studyFileIO = studyFileIO2
                                End If
                            End If

                            If _OfcApp.OpenFile(studyFileIO) Then
                                qc.ExamQuest.OfficeResult.AfterLoad(True)
                                qc.ExamQuest.OfficeResult.BeforeProject(False)
                                ProjectClass = qc
                            End If
                        End If
                    Else
                        Try
                            qc.ExamQuest.OfficeResult.BeforeProject(False)
                            ProjectClass = qc
                        Catch ex As Exception
                        End Try
                    End If

                    NowProjectIndex = qc.ExamQuest.ProjectIndex
                End If


                If ExamTime.IsTimeOver = True And _StartMenu.Exam.NoUseTimeCount = False Then
                    _QuestContainerList(qcii).ExamQuest.OfficeResult.SetMark(_QuestContainerList(qcii).ExamQuest.IsNotAnswered)
                Else
                    _QuestContainerList(qcii).ExamQuest.OfficeResult.SetMark(_IsTimeOutChecked)
                End If

                _ProgressBarForm.countExamNumber(1)
            Next

            ' The last project has no following index change to close it, so its AfterProject and
            ' BeforeClose run after the loop.
            If Not ProjectClass Is Nothing Then

                ProjectClass.ExamQuest.OfficeResult.AfterProject(False) ' Trueがいいのか？
                ProjectClass.ExamQuest.OfficeResult.BeforeClose()

            End If

        Else
            ' Normal exams group on ProjectNo and start the comparison from 0. With ProjectNo
            ' values 1, 1, 2, files open at containers 0 and 2.
            Dim NowProjectIndex As Integer = 0
            Dim ProjectClass As clsExamQuestContainer = Nothing

            For qcii As Integer = 0 To questCount
                Dim qc As clsExamQuestContainer = _QuestContainerList(qcii)

                If qc.ExamQuest.ProjectNo <> NowProjectIndex Then '次のプロジェクト
                    If Not ProjectClass Is Nothing Then
                        ProjectClass.ExamQuest.OfficeResult.AfterProject(False)
                        ProjectClass.ExamQuest.OfficeResult.BeforeClose()

                        ProjectClass = Nothing
                    End If

                    Dim studyFolderPath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
                    Dim studyFileIO As String = Path.Combine(studyFolderPath, clsMosBase.ExamFileNameNew(qc.ExamQuest.FileName, qc.ExamQuest.ExamNo, qc.ExamQuest.ProjectNo))
                    _OfcApp.CloseFile()
                    _OfcApp.CloseOffice(False)

                    If File.Exists(studyFileIO) Then
                        Try
                            qc.ExamQuest.OfficeResult.BeforeOpen(True)
                        Catch ex As Exception
                        End Try
                    End If

                    _OfcApp.OpenOffice(False)
                    If (qc.ExamQuest.ExamNo = 5 And qc.ExamQuest.QuestNo = 1) = False Then
                        If _OfcApp.OpenFile(studyFileIO) Then
                            ' Only this first-try branch waits 500 ms between opening the file and
                            ' AfterLoad; the retry branch calls AfterLoad immediately.
                            Thread.Sleep(500)
                            qc.ExamQuest.OfficeResult.AfterLoad(True)
                            qc.ExamQuest.OfficeResult.BeforeProject(False)
                            ProjectClass = qc
                        Else
                            ' ミスの問題だった場合ひとつ前の問題ファイルを開いてみる
                            If qc.ExamQuest.ExamNo = 1 And qc.ExamQuest.QuestNo = 27 Then
                                Dim studyFileIO2 As String = Path.Combine(studyFolderPath, "mogi1-project7.docx")

                                If File.Exists(studyFileIO2) Then
                                    studyFileIO = studyFileIO2
                                End If
                            End If
                            If _OfcApp.OpenFile(studyFileIO) Then
                                qc.ExamQuest.OfficeResult.AfterLoad(True)
                                qc.ExamQuest.OfficeResult.BeforeProject(False)
                                ProjectClass = qc
                            End If
                        End If
                    Else
                        Try
                            qc.ExamQuest.OfficeResult.BeforeProject(False)
                            ProjectClass = qc
                        Catch ex As Exception
                        End Try
                    End If
                    NowProjectIndex = qc.ExamQuest.ProjectNo
                End If


                If ExamTime.IsTimeOver = True And _StartMenu.Exam.NoUseTimeCount = False Then
                    _QuestContainerList(qcii).ExamQuest.OfficeResult.SetMark(_QuestContainerList(qcii).ExamQuest.IsNotAnswered)
                Else
                    _QuestContainerList(qcii).ExamQuest.OfficeResult.SetMark(_IsTimeOutChecked)
                End If

                _ProgressBarForm.countExamNumber(1)
            Next

            ' Closes the final project, which the loop cannot close because no later ProjectNo
            ' change follows it.
            If Not ProjectClass Is Nothing Then
                ProjectClass.ExamQuest.OfficeResult.AfterProject(False)
                ProjectClass.ExamQuest.OfficeResult.BeforeClose()
            End If
        End If

        ' _QuestEnd runs only after every container has been marked and closed, and before any
        ' history is written.
        _QuestEnd(True) 'クエスト終了処理
        If Not IsReview Then ' 復習モードの場合かなり終わらないので試験記録書き込みはしない
            ' The elapsed time is stored on the exam before WriteDataXml so that the history
            ' record includes it.
            _StartMenu.Exam.ExamTime = ExamTime.UseTime '経過時間を格納
            clsHistory.WriteDataXml(_StartMenu.Exam)
            _BackUp()
        Else
            ' Review sessions store their time in ReviewTime, leaving ExamTime as recorded by the
            ' original exam.
            _StartMenu.Exam.ReviewTime = ExamTime.UseTime
            CreateDirectory_ReviewBackup()
            ' examhistory.xml is copied into reviewbackup only when no copy exists yet, so later
            ' reviews keep the first snapshot; CreateDirectory_ReviewBackup is called before the
            ' copy.
            Dim myReviewHistoryFile As String = clsMosBase.GetHistoyFolderPath() & "\" & "reviewbackup\examhistory.xml"
            Dim myHistoryFile As String = clsMosBase.GetHistoyFolderPath() & "\" & "examhistory.xml"

            If Not System.IO.File.Exists(myReviewHistoryFile) Then
                File.Copy(myHistoryFile, myReviewHistoryFile, True)
            End If
            clsHistory.WriteDataReviewXml(_StartMenu.Exam)
        End If
        DeleteDirectory_Temp() 'tempフォルダ内のファイルを消去

    End Sub


    ''' <summary>
    ''' Copies every file under history\settingBackup\&lt;timeStr&gt; to a sibling named with "_bk"
    ''' appended, e.g. a.xml to a.xml_bk, using the timeStr field as the folder name.
    ''' </summary>
    Private Sub _BackUp()
        Dim _fomsMenu As velrovikStartMenu = velrovikStartMenu
        Dim settingName As String = Path.Combine(Path.Combine(clsMosBase.GetHistoyFolderPath(), "settingBackup"), timeStr)

        ' 指定したフォルダの直下にあるすべてのファイルを取得する
        Dim di As New System.IO.DirectoryInfo(settingName)

        ' AllDirectories makes this pick up files in subfolders as well, and each copy is written
        ' next to its own source file.
        For Each _files As System.IO.FileInfo In di.GetFiles("*", System.IO.SearchOption.AllDirectories)  ' 検索オプション指定
            System.IO.File.Copy(_files.FullName, _files.FullName & "_bk")
        Next
    End Sub

    Private Sub _RefreshButton()


    End Sub

    ''' <summary>
    ''' 終了可＝すべての終了可能なOfficeアプリケーションのウィンドウが存在しない
    ''' </summary>
    ''' <returns></returns>
    Private Function _CanClose() As Boolean

        ' Returns True only when no Office sub-window has a handle and no dialog box is reported.
        ' Each open window triggers a warning; afterwards the remembered window is brought forward
        ' and False is returned.
        Dim messageForm As New dlgMessage
        Dim desktophwnd As IntPtr = IntPtr.Zero

        ' The font size is divided by the ratio of the DPI x value to 96 and floored. At a ratio
        ' of 1.5, a 9 pt font becomes floor(6) = 6 pt.
        Dim dpi As Double = clsCommon.GetDpi().x / 96
        messageForm.pnlFooter.Font = New System.Drawing.Font("メイリオ", CType(System.Math.Floor(messageForm.pnlFooter.Font.Size / dpi), Single), FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        messageForm.ElementHost1.Font = New System.Drawing.Font("メイリオ", CType(System.Math.Floor(messageForm.ElementHost1.Font.Size / dpi), Single), FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))

        ' Office input is disabled while the warnings are modal and re-enabled once the form is
        ' disposed.
        _OfcApp.Enabled = False

        For Each subItem In _OfcApp.SubWindowList
            If subItem.HwndList.Count > 0 Then
                ' Each matching window overwrites desktophwnd, so only the last one is activated;
                ' a dialog box found below replaces it.
                desktophwnd = subItem.HwndList(0)
                messageForm.ShowDialog(subItem.ApplicationName & "を一旦終了して、この操作を行ってください。", _
                                    MessageBoxButtons.OK, MessageBoxIcon.Warning)

            End If

        Next
        Dim zAlertHWND As IntPtr = _OfcApp.GetDialogBox()
        ' Comparing an IntPtr with Nothing tests against IntPtr.Zero, so this branch runs only
        ' when a dialog handle was returned.
        If zAlertHWND <> Nothing Then

            desktophwnd = zAlertHWND

            ' タイマーを止めないとタイム消費してしまう
            ExamTime.Pause()
            messageForm.ShowDialog("学習中のWordのダイアログボックスを閉じてから、この操作を行ってください。", _
                MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' 再開
            ExamTime.Restart()
        End If
        messageForm.Dispose()
        _OfcApp.Enabled = True

        If desktophwnd <> IntPtr.Zero Then
            ' ウィンドウをアクティブにする
            If NativeMethods.IsWindow(desktophwnd) <> 0 Then
                NativeMethods.SetForegroundWindow(desktophwnd)
            End If
            Return False

        Else
            Return True
        End If

    End Function

    Private Sub _setForegroundOfficeWindow()
        ' Office is refocused only when its top window was the foreground window that
        ' timOfficeSize_Tick last recorded.
        If CType(_OfcApp.TopOfficeHwnd, IntPtr) = Me._ForegroundWindowHandle Then
            _OfcApp.SetForeground()
        End If
    End Sub

#Region "終了処理........................................"
    ''' <summary>
    ''' Saves the open document, then copies the matching study file(s) into history\backup,
    ''' overwriting earlier copies. The match depends on the mode: ProjectIndex, QuestNo and ExamNo
    ''' for per-question review, QuestNo and ProjectNo for random exams, and ProjectNo alone
    ''' otherwise. Several containers can match and copy the same file.
    ''' </summary>
    Private Sub _saveUserFile()
        ' Wordの更新内容をディスクに保存する
        _OfcApp.SaveFile()

        If IsReview = True AndAlso (ReviewMode = ReviewModes.Pertask Or ReviewMode = ReviewModes.Mark Or ReviewMode = ReviewModes.Miss) Then
            ' 各自なら各自のファイル、ランダムなら集合プロジェクトファイル、通常ならプロジェクト毎のファイル


            For i = 0 To _QuestContainerList.Count - 1

                Dim qc As clsExamQuestContainer = _QuestContainerList(i)
                If qc.ExamQuest.ProjectIndex = _NowQuest.ProjectIndex AndAlso qc.ExamQuest.QuestNo = _NowQuest.QuestNo AndAlso qc.ExamQuest.ExamNo = _NowQuest.ExamNo Then

                    Dim studyFileIO As String = Path.Combine(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName), clsMosBase.ExamFileName(qc.ExamQuest.FileName, qc.ExamQuest.ExamNo, qc.ExamQuest.QuestNo))
                    Dim BackupFolder As String = Path.Combine(clsMosBase.GetHistoyFolderPath(), "backup")
                    ' あったらコピー
                    If File.Exists(studyFileIO) Then

                        ' The backup folder is created on first use, and only when there is a file
                        ' to copy.
                        If Not Directory.Exists(BackupFolder) Then
                            Directory.CreateDirectory(BackupFolder)
                        End If
                        File.Copy(studyFileIO, Path.Combine(BackupFolder, clsMosBase.ExamFileName(qc.ExamQuest.FileName, qc.ExamQuest.ExamNo, qc.ExamQuest.QuestNo)), True)

                    End If

                End If
            Next
        Else
            ' 各自なら各自のファイル、ランダムなら集合プロジェクトファイル、通常ならプロジェクト毎のファイル


            For i = 0 To _QuestContainerList.Count - 1

                Dim qc As clsExamQuestContainer = _QuestContainerList(i)
                If _StartMenu.Exam.IsRandom = True Then
                    ' The copied file is named per project through ExamFileNameNew, matching the
                    ' name used when the project was opened.
                    If qc.ExamQuest.QuestNo = _NowQuest.QuestNo AndAlso qc.ExamQuest.ProjectNo = _NowQuest.ProjectNo Then
                        ' 学習フォルダのうち該当するファイルを書き戻し用フォルダにコピー（上書き）
                        Dim studyFileIO As String = Path.Combine(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName), clsMosBase.ExamFileNameNew(qc.ExamQuest.FileName, qc.ExamQuest.ExamNo, qc.ExamQuest.ProjectNo))
                        Dim BackupFolder As String = Path.Combine(clsMosBase.GetHistoyFolderPath(), "backup")
                        ' あったらコピー
                        If File.Exists(studyFileIO) Then

                            If Not Directory.Exists(BackupFolder) Then
                                Directory.CreateDirectory(BackupFolder)
                            End If
                            File.Copy(studyFileIO, Path.Combine(BackupFolder, clsMosBase.ExamFileNameNew(qc.ExamQuest.FileName, qc.ExamQuest.ExamNo, qc.ExamQuest.ProjectNo)), True)

                        End If
                    End If

                Else
                    ' Every container in the current project matches here, so the project file is
                    ' copied once for each of its questions, with the same result each time.
                    If qc.ExamQuest.ProjectNo = _NowQuest.ProjectNo Then
                        ' 学習フォルダのうち該当するファイルを書き戻し用フォルダにコピー（上書き）
                        Dim studyFileIO As String = Path.Combine(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName), clsMosBase.ExamFileNameNew(qc.ExamQuest.FileName, qc.ExamQuest.ExamNo, qc.ExamQuest.ProjectNo))
                        Dim BackupFolder As String = Path.Combine(clsMosBase.GetHistoyFolderPath(), "backup")
                        ' あったらコピー
                        If File.Exists(studyFileIO) Then

                            If Not Directory.Exists(BackupFolder) Then
                                Directory.CreateDirectory(BackupFolder)
                            End If
                            File.Copy(studyFileIO, Path.Combine(BackupFolder, clsMosBase.ExamFileNameNew(qc.ExamQuest.FileName, qc.ExamQuest.ExamNo, qc.ExamQuest.ProjectNo)), True)

                        End If
                    End If

                End If
            Next
        End If

    End Sub


    ''' <summary>
    ''' Moves each question's study file into the history folder for this session. The folder name
    ''' comes from StartDateStr, or else from StartDate formatted as a 14-digit timestamp.
    ''' </summary>
    Private Sub _saveUserReviewFile()

        If _StartMenu.Exam.StartDateStr Is Nothing = True Then

            timeStr = _StartMenu.Exam.StartDate.ToString("yyyyMMddHHmmss")
        Else
            timeStr = _StartMenu.Exam.StartDateStr
        End If

        Dim folderName As String = Path.Combine(clsMosBase.GetHistoyFolderPath(), timeStr)

        For i As Integer = 0 To _QuestContainerList.Count - 1
            ' Each pass points _QuestContainerIndex at container i before reading _NowQuest and
            ' looking up its category.
            _QuestContainerIndex = i
            _ClsQuestCategory = _QuestCategoryList.GetCategory(_NowQuest.QuestNo, False) ' IsNotAnsweredフラグ付けはこの後にしないとまずい…

            ' The destination name always uses StartDate formatted as a timestamp, even when
            ' StartDateStr supplied the folder name.
            Dim FileName As String = Path.Combine(folderName, clsMosBase.ExamReviewFileName(_NowQuest.ExamNo, _NowQuest.ProjectNo, _StartMenu.Exam.StartDate.ToString("yyyyMMddHHmmss")))
            ' The source is named by category number, so questions that share a category point at
            ' the same file; after the first move it no longer exists and later passes skip it.
            Dim studyFileIO As String = Path.Combine(_StartMenu.StudyFolder.Path, clsMosBase.ExamFileNameNew(_NowQuest.FileName, _NowQuest.ExamNo, _ClsQuestCategory.CategoryNo))
            If File.Exists(studyFileIO) Then

                ' Copy with overwrite, a one-second pause, then delete: the study file is
                ' effectively moved into history. Missing files are skipped.
                File.Copy(studyFileIO, FileName, True)
                Thread.Sleep(1000)
                File.Delete(studyFileIO)
            End If
            ' The trace is written on every pass, whether or not a file was moved.
            Console.WriteLine("---------------------")
            Console.WriteLine(_NowQuest.FileName)
            Console.WriteLine(FileName)
            Console.WriteLine(studyFileIO)
        Next

    End Sub


#End Region

#Region "時間計測タイマー........................................"
    Private Sub timExamCount_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timExamCount.Tick

        ' The timer is off while the handler runs, so a tick cannot re-enter during the modal
        ' dialog. It is turned back on at the end, except on the exit path, which returns early,
        ' and once the maximum display time has been exceeded.
        timExamCount.Enabled = False

        ' This local timeStr hides the class field of the same name used by _BackUp and
        ' _saveUserReviewFile.
        Dim timeStr As String = ExamTime.GetTimeString()

        If _StartMenu.Exam.NoUseTimeCount = False Then
            If ExamTime.IsOverMaxViewTime = True Then
                timExamCount.Enabled = False
            End If
            ' On the first tick past the limit that has not yet been acknowledged, ExamTime is
            ' started, UseTime is set to a fixed value, and the display is forced to zeros.
            If ExamTime.IsTimeOver = True AndAlso _IsTimeOutChecked = False Then
                ExamTime.Start()
                ExamTime.UseTime = New Date(30000000000L)
                timeStr = "00" & ":" & "00" & ":" & "00"
            End If
            lblTime.Text = timeStr
            ExamListForm.lblTime.Text = timeStr
            ' This branch runs once per time-out, because the Yes path sets _IsTimeOutChecked to
            ' True and later ticks then skip it.
            If ExamTime.IsTimeOver = True AndAlso _IsTimeOutChecked = False Then
                lblTime.ForeColor = System.Drawing.Color.Red
                lblTime.BackColor = System.Drawing.Color.White
                lblTime.Refresh()
                ' 経過時間のタイマーを停止し、ユーザーの入力を無効にする
                ExamTime.Pause()
                _OfcApp.Enabled = False
                timExamCount.Enabled = False
                Me.Activate()
                If ExamListForm.Visible = True Then
                    ExamListForm.Dispose() '一覧を閉じる
                    ' The user file is saved for every question except exam 1 question 27.
                    If Not (_NowQuest.ExamNo = 1 And _NowQuest.QuestNo = 27) Then

                        _saveUserFile()
                    End If

                    ' 一覧が出ていた場合でもリフレッシュする（オートシェイプの表示の影響があるから）
                    Me.RefreshProject(_QuestStartNum) 'プロジェクトのリフレッシュ

                    _QuestCurrentNum -= 1 '表示属性変更で更新されてしまっているから
                    Me.SetTask(False) '表示属性変更を実行してもとに戻す
                End If
                ' 試験終了ダイアログを表示する(閉じれないダイアログのため別途作成)
                Dim form As New dlgMessage
                ' The footer and text fonts are set to 10 pt divided by the DPI ratio and
                ' truncated to one decimal: a ratio of 1.25 gives 8.0 pt, and 1.5 gives 6.6 pt.
                Dim dpi As Double = clsCommon.GetDpi().x / 96
                form.pnlFooter.Font = New System.Drawing.Font("メイリオ", CType(System.Math.Truncate(10 / dpi * 10) / 10, Single), FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
                form.ElementHost1.Font = New System.Drawing.Font("メイリオ", CType(System.Math.Truncate(10 / dpi * 10) / 10, Single), FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
                If form.ShowDialog( _
                   "試験時間が終了しました。" & ControlChars.NewLine & _
                   "試験を続けた場合、これ以降に解答したプロジェクトの採点結果は正答率に反映しません。試験を続けますか？", _
                   MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.No Then
                    '試験終了
                    _StartMenu.Exam.ExamExit_Start = True
                    If Not (_NowQuest.ExamNo = 1 And _NowQuest.QuestNo = 27) Then
                        _saveUserFile()
                    End If
                    Try
                        Dim isProject As Boolean = False
                        ' The OfficeResult hooks for the current question get True for per-task,
                        ' mark and miss review; exceptions from them are discarded so shutdown
                        ' continues.
                        If ReviewMode = ReviewModes.Pertask Or ReviewMode = ReviewModes.Mark Or ReviewMode = ReviewModes.Miss Then
                            isProject = True
                        End If
                        _NowCategoryQuest.OfficeResult.AfterProject(isProject)
                        _NowCategoryQuest.OfficeResult.BeforeClose()
                    Catch ex As Exception
                    End Try


                    ' 破棄フラグを解除
                    For i As Integer = 0 To _QuestContainerList.Count - 1
                        ' Clearing IsNotAnswered matters to _ExamEnd below: with time over,
                        ' SetMark receives this flag, so every question is marked with False.
                        _QuestContainerList(i).ExamQuest.IsNotAnswered = False
                    Next

                    Me.Enabled = False
                    ' Office is closed while the ListGal and Sources files are removed. From each
                    ' pair only one file is deleted: the working one if it exists, otherwise the
                    ' stored one.
                    _OfcApp.CloseOffice(False)
                    Dim ListGalFileName As String = clsWordQuest.GetListGalFileName()
                    Dim StoreListGalFileName As String = clsWordQuest.GetStoreListGalFileName()
                    If File.Exists(ListGalFileName) = True Then
                        File.Delete(ListGalFileName)
                    ElseIf File.Exists(StoreListGalFileName) = True Then
                        File.Delete(StoreListGalFileName)
                    End If
                    Dim SourcesxmlFileName As String = clsWordQuest.GetSourcesxmlFileName()
                    Dim StoreSourcesxmlFileName As String = clsWordQuest.GetStoreSourcesxmlFileName()

                    If File.Exists(SourcesxmlFileName) = True Then
                        File.Delete(SourcesxmlFileName)
                    ElseIf File.Exists(StoreSourcesxmlFileName) = True Then
                        File.Delete(StoreSourcesxmlFileName)
                    End If
                    _OfcApp.OpenOffice(False)
                    ' Shutdown order: result folder, _removeUserFile, _ExamEnd (which marks and
                    ' writes history), review-file move for non-review sessions, study folder
                    ' wipe, backup XML removal, then the switch to the result form.
                    CreateDirectory_Result()
                    _removeUserFile()
                    _ExamEnd()

                    If Not IsReview Then
                        _saveUserReviewFile()
                    End If

                    ' StartFolderから全ファイルを削除
                    _deleteAllFiles(_StartMenu.StudyFolder.Path)
                    clsBackup.DeleteBackupXml()
                    _StartMenu.ChangeForm(Me, GetType(velrovikResult))
                    _ProgressBarForm.Close()

                    '復習終了フラグOFF
                    _StartMenu.Exam.ExamExit_Start = False
                    ' Leaving here skips the re-enable at the end of the method, so the timer
                    ' stays off after the exam ends.
                    Exit Sub
                End If

                '試験タイマーOK
                timExamCount.Enabled = True

                _IsTimeOutChecked = True
                _OfcApp.Enabled = True

                'Wordを、操作を受け付ける状態にする
                Me._setForegroundOfficeWindow()


                ' The clock is restarted last, after Office has been brought forward.
                ExamTime.Restart()
            End If
        End If
        ' The timer stays off only when time counting is in use and the maximum display time has
        ' passed; with NoUseTimeCount set, it is always turned back on.
        timExamCount.Enabled = Not (_StartMenu.Exam.NoUseTimeCount = False AndAlso ExamTime.IsOverMaxViewTime = True)
    End Sub

#End Region

#Region "Officeのウィンドウサイズ固定用タイマー........................................"
    Private Sub timOfficeSize_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timOfficeSize.Tick
        ' _setForegroundOfficeWindow compares Word's top window with this one.
        _ForegroundWindowHandle = NativeMethods.GetForegroundWindow()

        ' Handles are refreshed before sizes are fixed, so windows opened since the last tick are
        ' included.
        _OfcApp.RefreshWindowHandleList()


        _OfcApp.FixOfficeWindowSize()

        For Each subItem In _OfcApp.SubWindowList
            For Each hwnd In subItem.HwndList
                ' Every sub-window handle gets the same size fix as the main Office window.
                _OfcApp.FixWindowSize(hwnd)
            Next
        Next

        ' The current question's result object gets a tick of its own at the same rate.
        _NowQuest.OfficeResult.TimerTick()

    End Sub

#End Region

#Region "バックアップタイマー........................................"
    Private Sub timOfficeSaveCheck_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timOfficeSaveCheck.Tick
        ' Without a category for the current question, no backup is attempted on this tick.
        _ClsQuestCategory = _QuestCategoryList.GetCategory(_NowQuest.QuestNo, False) ' IsNotAnsweredフラグ付けはこの後にしないとまずい…
        If IsNothing(_ClsQuestCategory) = False Then

            ' The file checked here is the one the user edits in the study folder.
            Dim strUserSelectFileOnDesktop As String = Path.Combine(_StartMenu.StudyFolder.Path, clsMosBase.ExamFileNameNew(_NowQuest.FileName, _NowQuest.ExamNo, _ClsQuestCategory.CategoryNo))
            ' Per-task, mark and miss review save per question, while normal exams save per
            ' category file.
            If ReviewMode = ReviewModes.Pertask Or ReviewMode = ReviewModes.Mark Or ReviewMode = ReviewModes.Miss Then
                strUserSelectFileOnDesktop = Path.Combine(_StartMenu.StudyFolder.Path, clsMosBase.ExamFileName(_NowQuest.FileName, _NowQuest.ExamNo, _NowQuest.QuestNo))
            End If

            ' The running state is read before any backup work on this tick.
            Dim isRunning As Boolean = ExamTime._Timer.IsRunning
            If File.Exists(strUserSelectFileOnDesktop) = True And Not IsNothing(_QuestStartTime) Then

                Dim NowWriteTime As Date = File.GetLastWriteTime(strUserSelectFileOnDesktop)
                Dim IsUpdated As Boolean = False

                ' A backup is written when the file's write time differs from the last recorded
                ' one, or when no next-backup time is set or it has passed. _LastWriteTime is
                ' updated only in the first case.
                If Not IsNothing(_LastWriteTime) AndAlso Not _LastWriteTime = NowWriteTime Then
                    IsUpdated = True
                    _LastWriteTime = NowWriteTime
                ElseIf IsNothing(_nextBackupTime) OrElse Date.Compare(Date.Now, _nextBackupTime) > 0 Then
                    IsUpdated = True
                End If
                If IsUpdated Then
                    If Not IsReview Then
                        ' The elapsed time is copied into the exam (or review) record first, so
                        ' the backup XML holds the current time.
                        _StartMenu.Exam.ExamTime = ExamTime.UseTime
                    Else
                        _StartMenu.Exam.ReviewTime = ExamTime.UseTime

                    End If
                    Dim bkup As New clsBackup
                    bkup.WriteBackupXml(_StartMenu.Exam, _QuestContainerList, ReviewMode, _QuestStartNum)
                    ' Sets the next backup time, which the time-based check above compares
                    ' against.
                    Me._SetNextBackupTime()
                End If

                Dim stopTime As Long = ExamTime._GetStopTime()

                If Date.Compare(Date.Now, NowWriteTime + New TimeSpan(0, 5, 0) + New TimeSpan(0, 0, CType(stopTime, Integer))) > 0 And isRunning Then
                End If
            End If
        End If

    End Sub
#End Region

#Region "タイル表示ボタンON にあわせてプログレスバー画面を前に。........................................"
    ''' <summary>
    ''' Tiles the windows so the progress bar screen comes to the front along with them.
    ''' </summary>
    Private Sub pbpTile_Click(sender As Object, e As EventArgs)
        _TileForms()


    End Sub

#End Region

End Class
