' Handles the exam form's navigation buttons: finishing the current project and moving to the next
' one, opening the exam list, stepping between tasks inside a project, and returning to the
' project overview. Finishing a project always follows the same order: pause the timer, save the
' user file, notify the office result, close the office application, delete the gallery and
' sources files, stamp each container's answered flag, write a backup, and then either load the
' next project or show the list form. Task tabs are controls named "upt" plus a number, looked up
' in Me.Controls and highlighted with the same styling block each time. All handlers share
' _QuestContainerList and the indices _QuestStartNum, _QuestCurrentNum and _QuestEndNum, which
' SetTask and RefreshNextPriv read after the handlers change them.
Imports System.IO

Imports log4net

Imports PdfSharp
Imports PdfSharp.Drawing
Imports System.Windows.Controls
Imports System.Security.Cryptography
Imports Microsoft.VisualBasic

Partial Public Class velrovikExam
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Moves past the current project. In the Pertask, Mark and Miss review modes the first block
    ''' does all the work and exits. In any other mode, review may only step one task forward.
    ''' Otherwise the project is closed and the next block of containers is loaded, or the exam list
    ''' is shown when none is left.
    ''' </summary>
    Private Sub PbpExamNext_Click(sender As Object, e As EventArgs) Handles pbpExamNext.Click
        ' The wait cursor is reset at the end of the category block or at the end of the method.
        Me.Cursor = Cursors.WaitCursor
        ' True only when reviewing and the mode is not Project; it decides which log entry is
        ' written and whether the next press may just move one task.
        Dim isMarkNext As Boolean = IsReview AndAlso ReviewMode <> ReviewModes.Project
        If isMarkNext Then
            logger.Info("F02E14")
        Else
            logger.Info("F02E13")
        End If

        ' Passed to AfterProject so the office result knows it is closing in a per-task, mark or
        ' miss review.
        Dim isReviewModeCategory As Boolean = (ReviewModes.Pertask = ReviewMode OrElse ReviewModes.Mark = ReviewMode OrElse ReviewModes.Miss = ReviewMode)

        ' Same test as isReviewModeCategory. Every path inside this block ends at Exit Sub, so the
        ' code below runs only for the other modes.
        If ReviewModes.Pertask = ReviewMode Or ReviewModes.Mark = ReviewMode Or ReviewModes.Miss = ReviewMode Then
            ' When _CanClose refuses, nothing is saved or closed, but the cursor reset, the timer
            ' restart and the button re-enable below still run.
            If _CanClose() Then

                ' The timer stays paused for the whole close-and-load sequence and is restarted
                ' once the next view is ready.
                ExamTime.Pause()
                pbpExamNext.Enabled = False
                NextFont.Visible = True
                NextFont.BringToFront()
                allActiveOff()

                ' The user file is saved for every question except question 27 of exam 1.
                If Not (_NowQuest.ExamNo = 1 And _NowQuest.QuestNo = 27) Then
                    _saveUserFile()
                End If

                ' Failures in AfterProject or BeforeClose are swallowed, so the office close and
                ' the file cleanup below still happen.
                Try
                    _NowCategoryQuest.OfficeResult.AfterProject(isReviewModeCategory)
                    _NowCategoryQuest.OfficeResult.BeforeClose()
                Catch ex As Exception
                End Try

                ' The office application is closed before its helper files are deleted.
                _OfcApp.CloseOffice(True)


                ' Deletes at most one gallery list file. The working file wins, so when both exist
                ' the stored copy is left in place.
                Dim listGalFileName = clsWordQuest.GetListGalFileName
                Dim storeListGalFileName = clsWordQuest.GetStoreListGalFileName
                If IO.File.Exists(listGalFileName) Then
                    IO.File.Delete(listGalFileName)
                ElseIf IO.File.Exists(storeListGalFileName) Then
                    IO.File.Delete(storeListGalFileName)
                End If
                ' Sources XML follows the same rule: the working file is deleted if present,
                ' otherwise the stored copy.
                Dim sourcesxmlFileName = clsWordQuest.GetSourcesxmlFileName
                Dim storeSourcesxmlFileName = clsWordQuest.GetStoreSourcesxmlFileName
                If IO.File.Exists(sourcesxmlFileName) Then
                    IO.File.Delete(sourcesxmlFileName)
                ElseIf IO.File.Exists(storeSourcesxmlFileName) Then
                    IO.File.Delete(storeSourcesxmlFileName)
                End If

                For i = 0 To _QuestContainerList.Count - 1
                    Dim qc = _QuestContainerList(i)
                    ' Only containers of the current project are stamped. Each becomes not
                    ' answered once time is over, and answered otherwise, overwriting
                    ' earlier values.
                    If _NowQuest.ExamNo = qc.ExamQuest.ExamNo AndAlso _NowQuest.ProjectNo = qc.ExamQuest.ProjectNo Then
                        If (Not ExamTime.IsTimeOver) Then
                            qc.ExamQuest.IsNotAnswered = False
                        Else
                            qc.ExamQuest.IsNotAnswered = True
                        End If
                    End If
                Next

                ' targetIndex stays 0 unless a later container is found; isTargetFound picks
                ' between loading it and showing the list.
                Dim isTargetFound = False
                Dim targetIndex As Integer = 0

                ' Random order: the target is the container right after the one holding the
                ' current QuestNo and ExamNo. When that container is last in the list, nothing is
                ' found and the list form is shown.
                If _StartMenu.Exam.IsRandom Then

                    For i = 0 To _QuestContainerList.Count - 1
                        If _NowQuest.QuestNo = _QuestContainerList(i).ExamQuest.QuestNo AndAlso _NowQuest.ExamNo = _QuestContainerList(i).ExamQuest.ExamNo Then
                            Dim nowQuestCategoryList = New clsExamQuestCategoryList
                            nowQuestCategoryList.SetCategoryList(_QuestContainerList(_QuestContainerList.Count - 1).ExamQuest.ExamNo)
                            nowQuestCategoryList.GetCategory(_QuestContainerList(_QuestContainerList.Count - 1).ExamQuest.QuestNo, True)
                            ' With 5 containers and a match at i = 3, Count - 1 = 4 > 3, so
                            ' targetIndex becomes 4. A match at i = 4 gives no target.
                            If _QuestContainerList.Count - 1 > i Then
                                isTargetFound = True
                                targetIndex = i + 1
                                Exit For
                            End If
                        End If
                    Next

                Else

                    ' Fixed order: the target is the first container whose QuestIndex is at least
                    ' the current QuestNo. For QuestNo 5, the first container with QuestIndex 5 or
                    ' more is chosen.
                    For i = 0 To _QuestContainerList.Count - 1
                        If _QuestContainerList(i).QuestIndex > _NowQuest.QuestNo - 1 Then
                            isTargetFound = True
                            targetIndex = i
                            Exit For
                        End If
                    Next

                End If

                If isTargetFound Then
                    ' The chosen index is kept as the end of the range handled in this review.
                    _QuestEndNum = targetIndex

                    ' Clears the pin and finish markers on every tab panel before the next task is
                    ' drawn.
                    For Each ctl In Me.Controls
                        If ctl.GetType Is GetType(ucPictureTabPanel) Then
                            Dim uc = DirectCast(ctl, ucPictureTabPanel)
                            uc.offMaker()
                            uc.offFinMarker()
                        End If

                    Next
                    _moveUserFile()
                    Dim backup = New clsBackup
                    ' The backup records targetIndex, so a restored session resumes at the task
                    ' being opened here.
                    backup.WriteBackupXml(_StartMenu.Exam, _QuestContainerList, ReviewMode, targetIndex)

                    ' A control named "upt" plus the target's Task number must exist. Otherwise
                    ' Controls returns Nothing and the property writes below throw.
                    Dim uptX As ucPictureTabPanel = DirectCast(Me.Controls("upt" & _QuestContainerList(targetIndex).ExamQuest.Task), ucPictureTabPanel)
                    Dim qcX = _QuestContainerList(targetIndex)
                    allActiveOff()
                    lblExam.Text = qcX.ExamQuest.Text

                    ' Highlight style shared by every navigation handler: white background, blue
                    ' text and score, blue pin and check images, and the bottom panel shown.
                    uptX.Active = True
                    uptX.BackColor = Color.White
                    uptX.ForeColor = Color.FromArgb(47, 85, 151)
                    uptX.Saiten.ForeColor = Color.FromArgb(47, 85, 151)
                    uptX.mark.Image = GetImageFromFile("pin_blue_150.png")
                    uptX.finmark.Image = GetImageFromFile("check_blue_150.png")

                    uptX.pnlButtom.Visible = True
                    ' The label gets a bold copy of its font, and the replaced font is disposed
                    ' only after the label no longer uses it.
                    Dim fn = uptX.Label.Font
                    Dim fnBold = New Font(fn, FontStyle.Bold)
                    uptX.Label.Font = fnBold
                    fn.Dispose()
                    ' Both overview arrows are hidden whenever a single task is shown.
                    pbpPreOverview.Visible = False
                    pbpNextOverview.Visible = False

                    ' RefreshProject loads the target project, then SetTask moves the current
                    ' index forward and highlights the matching tab.
                    RefreshProject(targetIndex)
                    SetTask(False)

                Else
                    ' An earlier list form is disposed first, so only one instance is alive at a
                    ' time.
                    If Not IsNothing(ExamListForm) Then
                        ExamListForm.Dispose()
                    End If
                    ExamListForm = New velrovikExamList
                    ExamListForm.SetData(Me, _QuestContainerList)

                    ' Red time text shows that the time limit has passed.
                    If ExamTime.IsTimeOver Then
                        ExamListForm.lblTime.ForeColor = Color.Red
                    End If

                    If _StartMenu.Exam.NoUseTimeCount Then
                        ExamListForm.lblTime.Visible = False
                    End If

                    ' In review, the exit button is widened, moved and given the review exit
                    ' images.
                    If IsReview Then
                        ExamListForm.pbpExit.Width = 137
                        ExamListForm.pbpExit.Location = New Point(575, 3)
                        ExamListForm.pbpExit.SetImageFiles("btn_review_exit_high.png", "btn_review_exit_on_high.png", False)
                    End If

                    ExamListForm.Show()
                    ' This form gives up TopMost so the list form can stay in front of it.
                    Me.TopMost = False
                    ExamListForm.TopMost = True

                    _moveUserFile()
                    Dim backup = New clsBackup
                    ' With no next task, the backup keeps _QuestStartNum as the resume point.
                    backup.WriteBackupXml(_StartMenu.Exam, _QuestContainerList, ReviewMode, _QuestStartNum)
                End If
            End If
            ' Runs whether or not _CanClose allowed the close; it restores the cursor, restarts
            ' the timer and re-enables the next button.
            Me.Cursor = Cursors.Default
            ExamTime.Restart()
            pbpExamNext.Enabled = True
            NextFont.Visible = False
            Exit Sub
        End If

        ' 現在のタスクを取得。次のタスクが次のプロジェクト・種目で開始の場合は
        ' 次の種目に進む

        Dim isOtherProject As Boolean = IsNextTaskOtherProject()

        ' When IsNextTaskOtherProject returns True (the next container has the same project and
        ' exam), a non-project review just steps one task forward and exits without closing
        ' anything.
        If isMarkNext Then
            If isOtherProject Then
                SetTask(False)
                Exit Sub
            End If
        End If

        ' Same close sequence as the category block; only the choice of the next project differs.
        If _CanClose() Then

            ExamTime.Pause()
            pbpExamNext.Enabled = False
            NextFont.Visible = True
            NextFont.BringToFront()
            allActiveOff()

            If Not (_NowQuest.ExamNo = 1 And _NowQuest.QuestNo = 27) Then
                _saveUserFile()
            End If

            Try
                _NowCategoryQuest.OfficeResult.AfterProject(isReviewModeCategory)
                _NowCategoryQuest.OfficeResult.BeforeClose()
            Catch ex As Exception
            End Try

            _OfcApp.CloseOffice(True)


            Dim listGalFileName = clsWordQuest.GetListGalFileName
            Dim storeListGalFileName = clsWordQuest.GetStoreListGalFileName
            If IO.File.Exists(listGalFileName) Then
                IO.File.Delete(listGalFileName)
            ElseIf IO.File.Exists(storeListGalFileName) Then
                IO.File.Delete(storeListGalFileName)
            End If
            Dim sourcesxmlFileName = clsWordQuest.GetSourcesxmlFileName
            Dim storeSourcesxmlFileName = clsWordQuest.GetStoreSourcesxmlFileName
            If IO.File.Exists(sourcesxmlFileName) Then
                IO.File.Delete(sourcesxmlFileName)
            ElseIf IO.File.Exists(storeSourcesxmlFileName) Then
                IO.File.Delete(storeSourcesxmlFileName)
            End If

            For i = 0 To _QuestContainerList.Count - 1
                Dim qc = _QuestContainerList(i)
                If _NowQuest.ExamNo = qc.ExamQuest.ExamNo AndAlso _NowQuest.ProjectNo = qc.ExamQuest.ProjectNo Then
                    If (Not ExamTime.IsTimeOver) Then
                        qc.ExamQuest.IsNotAnswered = False
                    Else
                        qc.ExamQuest.IsNotAnswered = True
                    End If
                End If
            Next

            ' In review, the next project is searched for in the container list; outside review,
            ' projects are taken as consecutive blocks.
            If IsReview Then

                Dim isTargetFound = False
                Dim targetIndex As Integer = 0
                ' Random order: for the container matching the current question, the target is the
                ' first container in list order whose ProjectIndex is larger. For example, with
                ' current ProjectIndex 2 and list ProjectIndex values 1, 1, 3, 2, 3, the target is
                ' index 2.
                If _StartMenu.Exam.IsRandom Then

                    For i = 0 To _QuestContainerList.Count - 1
                        If _NowQuest.QuestNo = _QuestContainerList(i).ExamQuest.QuestNo AndAlso _NowQuest.ExamNo = _QuestContainerList(i).ExamQuest.ExamNo Then


                            ' The inner Exit For leaves only this loop. The outer loop keeps
                            ' scanning, and any later match writes the target again.
                            For j = 0 To _QuestContainerList.Count - 1
                                If _NowQuest.ProjectIndex < _QuestContainerList(j).ExamQuest.ProjectIndex Then
                                    isTargetFound = True
                                    targetIndex = j
                                    Exit For
                                End If
                            Next
                        End If
                    Next

                Else

                    ' Fixed order: the target is the first container whose QuestIndex reaches the
                    ' current category's EndQuestNo.
                    For i = 0 To _QuestContainerList.Count - 1
                        If _ClsQuestCategory.EndQuestNo <= _QuestContainerList(i).QuestIndex Then
                            isTargetFound = True
                            targetIndex = i
                            Exit For
                        End If
                    Next

                End If

                If isTargetFound Then
                    _QuestEndNum = targetIndex

                    For Each ctl In Me.Controls
                        If ctl.GetType Is GetType(ucPictureTabPanel) Then
                            Dim uc = DirectCast(ctl, ucPictureTabPanel)
                            uc.offMaker()
                            uc.offFinMarker()
                        End If

                    Next
                    _moveUserFile()
                    Dim backup = New clsBackup
                    backup.WriteBackupXml(_StartMenu.Exam, _QuestContainerList, ReviewMode, targetIndex)
                    ' Counts the projects entered, then loads the target and refreshes the
                    ' previous and next buttons for it.
                    ProjectCnt += 1
                    RefreshProject(targetIndex)
                    RefreshNextPriv(targetIndex)

                Else
                    If Not IsNothing(ExamListForm) Then
                        ExamListForm.Dispose()
                    End If
                    ExamListForm = New velrovikExamList
                    ExamListForm.SetData(Me, _QuestContainerList)

                    If ExamTime.IsTimeOver Then
                        ExamListForm.lblTime.ForeColor = Color.Red
                    End If

                    If _StartMenu.Exam.NoUseTimeCount Then
                        ExamListForm.lblTime.Visible = False
                    End If

                    If IsReview Then
                        ExamListForm.pbpExit.Width = 137
                        ExamListForm.pbpExit.Location = New Point(575, 3)
                        ExamListForm.pbpExit.SetImageFiles("btn_review_exit_high.png", "btn_review_exit_on_high.png", False)
                    End If

                    ExamListForm.Show()
                    Me.TopMost = False
                    ExamListForm.TopMost = True
                End If

            Else

                ' Projects are blocks of _QuestCurrentCnt containers starting at _QuestStartNum.
                ' With 10 containers, start 0 and a count of 3, the new start is 3. From start 7
                ' with a count of 3, 10 is not below 10, so the list form is shown.
                If _QuestStartNum + _QuestCurrentCnt < _QuestContainerList.Count Then
                    _QuestStartNum += _QuestCurrentCnt
                    For Each ctl In Me.Controls
                        If ctl.GetType Is GetType(ucPictureTabPanel) Then
                            Dim uc = DirectCast(ctl, ucPictureTabPanel)
                            uc.offMaker()
                            uc.offFinMarker()
                        End If

                    Next
                    _moveUserFile()

                    Dim backup = New clsBackup
                    ' The backup stores the new block start so the session can resume at the next
                    ' project.
                    backup.WriteBackupXml(_StartMenu.Exam, _QuestContainerList, ReviewMode, _QuestStartNum)

                    ProjectCnt += 1
                    RefreshProject(_QuestStartNum)
                Else
                    If Not IsNothing(ExamListForm) Then
                        ExamListForm.Dispose()
                    End If
                    ExamListForm = New velrovikExamList
                    ExamListForm.SetData(Me, _QuestContainerList)

                    If ExamTime.IsTimeOver Then
                        ExamListForm.lblTime.ForeColor = Color.Red
                    End If

                    If _StartMenu.Exam.NoUseTimeCount Then
                        ExamListForm.lblTime.Visible = False
                    End If

                    If IsReview Then
                        ExamListForm.pbpExit.Width = 137
                        ExamListForm.pbpExit.Location = New Point(575, 3)
                        ExamListForm.pbpExit.SetImageFiles("btn_review_exit_high.png", "btn_review_exit_on_high.png", False)
                    End If

                    ExamListForm.Show()
                    Me.TopMost = False
                    ExamListForm.TopMost = True
                End If

            End If

            ' The next button is re-enabled here on both the load and the list paths of this
            ' branch.
            pbpExamNext.Enabled = True
            NextFont.Visible = False

            ' In review, the tab for the container at _QuestCurrentNum is highlighted. Otherwise
            ' the first tab is activated and its click handler loads the first task of the block.
            If IsReview Then
                Dim uptX As ucPictureTabPanel = DirectCast(Me.Controls("upt" & _QuestContainerList(_QuestCurrentNum).ExamQuest.Task), ucPictureTabPanel)
                Dim qcX = _QuestContainerList(_QuestCurrentNum)
                allActiveOff()
                lblExam.Text = qcX.ExamQuest.Text


                uptX.Active = True
                uptX.BackColor = Color.White
                uptX.ForeColor = Color.FromArgb(47, 85, 151)
                uptX.Saiten.ForeColor = Color.FromArgb(47, 85, 151)
                uptX.mark.Image = GetImageFromFile("pin_blue_150.png")
                uptX.finmark.Image = GetImageFromFile("check_blue_150.png")
                uptX.pnlButtom.Visible = True
                RefreshNextPriv(_QuestCurrentNum)
                pbpPreOverview.Visible = False
                pbpNextOverview.Visible = False

                Dim fn = uptX.Label.Font
                Dim fnBold = New Font(fn, FontStyle.Bold)
                uptX.Label.Font = fnBold
                fn.Dispose()
            Else
                upt1.Active = True
                ' Calls the tab's click handler directly with fresh event arguments, so the first
                ' task opens as if it had been clicked.
                upt1_Click(sender, New EventArgs)
            End If

            ' Arranges the windows before the timer resumes.
            _TileForms()

            ExamTime.Restart()
        End If
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Closes the current project and opens the exam list without choosing a next project. The
    ''' office application is closed with False here, and again with True afterwards only in the
    ''' per-task, mark and miss modes.
    ''' </summary>
    Private Sub pbpExamList_Click(sender As Object, e As EventArgs) Handles pbpExamList.Click
        logger.Info("F02E15")

        Dim isReviewModeCategory As Boolean = (ReviewModes.Pertask = ReviewMode OrElse ReviewModes.Mark = ReviewMode OrElse ReviewModes.Miss = ReviewMode)

        If _CanClose() Then

            ' The timer is paused for the close and restarted after the windows are tiled.
            ExamTime.Pause()


            If Not (_NowQuest.ExamNo = 1 And _NowQuest.QuestNo = 27) Then
                _saveUserFile()
            End If

            Try
                _NowCategoryQuest.OfficeResult.AfterProject(isReviewModeCategory)
                _NowCategoryQuest.OfficeResult.BeforeClose()
            Catch ex As Exception
            End Try

            _OfcApp.CloseOffice(False)


            Dim listGalFileName = clsWordQuest.GetListGalFileName
            Dim storeListGalFileName = clsWordQuest.GetStoreListGalFileName
            If IO.File.Exists(listGalFileName) Then
                IO.File.Delete(listGalFileName)
            ElseIf IO.File.Exists(storeListGalFileName) Then
                IO.File.Delete(storeListGalFileName)
            End If
            Dim sourcesxmlFileName = clsWordQuest.GetSourcesxmlFileName
            Dim storeSourcesxmlFileName = clsWordQuest.GetStoreSourcesxmlFileName
            If IO.File.Exists(sourcesxmlFileName) Then
                IO.File.Delete(sourcesxmlFileName)
            ElseIf IO.File.Exists(storeSourcesxmlFileName) Then
                IO.File.Delete(storeSourcesxmlFileName)
            End If


            ' Same stamping as in the next handler: containers of the current project are marked
            ' answered, or not answered once time is over.
            For i = 0 To _QuestContainerList.Count - 1
                Dim qc = _QuestContainerList(i)
                If (_NowQuest.ExamNo = qc.ExamQuest.ExamNo) AndAlso _NowQuest.ProjectNo = qc.ExamQuest.ProjectNo Then
                    If (Not ExamTime.IsTimeOver) Then
                        qc.ExamQuest.IsNotAnswered = False
                    Else
                        qc.ExamQuest.IsNotAnswered = True
                    End If
                End If
            Next

            ' Builds the list form exactly as in the next handler; this handler writes no backup.
            If Not IsNothing(ExamListForm) Then
                ExamListForm.Dispose()
            End If
            ExamListForm = New velrovikExamList
            ExamListForm.SetData(Me, _QuestContainerList)

            If ExamTime.IsTimeOver Then
                ExamListForm.lblTime.ForeColor = Color.Red
            End If

            If _StartMenu.Exam.NoUseTimeCount Then
                ExamListForm.lblTime.Visible = False
            End If

            If IsReview Then
                ExamListForm.pbpExit.Width = 137
                ExamListForm.pbpExit.Location = New Point(575, 3)
                ExamListForm.pbpExit.SetImageFiles("btn_review_exit_high.png", "btn_review_exit_on_high.png", False)
            End If

            ExamListForm.Show()
            Me.TopMost = False
            ExamListForm.TopMost = True

            allActiveOff()

            ' Only in the category review modes is the office application closed a second time and
            ' the user file moved after the list is shown.
            If ReviewModes.Pertask = ReviewMode Or ReviewModes.Mark = ReviewMode Or ReviewModes.Miss = ReviewMode Then
                _OfcApp.CloseOffice(True)
                _moveUserFile()
            End If

            _TileForms()
            ExamTime.Restart()
        End If
    End Sub


    ''' <summary>
    ''' Moves to the previous task. Review delegates to SetTask(True). Otherwise the tab is found
    ''' from the offset within the current block.
    ''' </summary>
    Private Sub PbpPreTask_Click(sender As Object, e As EventArgs) Handles pbpPreTask.Click
        logger.Info("F02E16")

        If IsReview Then
            SetTask(True)

        Else

            allActiveOff()

            ' Called here with the old index and again below with the new one.
            RefreshNextPriv(_QuestCurrentNum)

            Dim cnt = 1
            ' Tabs are numbered from 1, so the current tab is _QuestCurrentNum - _QuestStartNum +
            ' 1 and the previous one is one lower. With start 4 and current 6, upt2 is highlighted
            ' and the current index becomes 5.
            cnt = _QuestCurrentNum - _QuestStartNum


            Dim uptX As ucPictureTabPanel = DirectCast(Me.Controls("upt" & cnt), ucPictureTabPanel)

            uptX.Active = True
            uptX.BackColor = Color.White
            uptX.ForeColor = Color.FromArgb(47, 85, 151)
            uptX.Saiten.ForeColor = Color.FromArgb(47, 85, 151)
            uptX.mark.Image = GetImageFromFile("pin_blue_150.png")
            uptX.finmark.Image = GetImageFromFile("check_blue_150.png")
            uptX.pnlButtom.Visible = True
            Dim fn = uptX.Label.Font
            Dim fnBold = New Font(fn, FontStyle.Bold)
            uptX.Label.Font = fnBold
            fn.Dispose()

            ' The index is lowered only after the tab is drawn, because the tab number was derived
            ' from the old index.
            _QuestCurrentNum -= 1

            Dim qcX = _QuestContainerList(_QuestCurrentNum)
            lblExam.Text = qcX.ExamQuest.Text

            RefreshNextPriv(_QuestCurrentNum)
        End If


    End Sub

    ''' <summary>
    ''' Moves to the next task, mirroring the previous-task handler. Review delegates to
    ''' SetTask(False).
    ''' </summary>
    Private Sub PbpNextTask_Click(sender As Object, e As EventArgs) Handles pbpNextTask.Click
        logger.Info("F02E17")

        If IsReview Then
            SetTask(False)

        Else


            allActiveOff()

            Dim cnt = 0
            ' Next tab number is the current offset plus 2. With start 4 and current 6, upt4 is
            ' highlighted and the current index becomes 7.
            cnt = _QuestCurrentNum - _QuestStartNum + 2

            Dim uptX As ucPictureTabPanel = DirectCast(Me.Controls("upt" & cnt), ucPictureTabPanel)

            uptX.Active = True
            uptX.BackColor = Color.White
            uptX.ForeColor = Color.FromArgb(47, 85, 151)
            uptX.Saiten.ForeColor = Color.FromArgb(47, 85, 151)
            uptX.mark.Image = GetImageFromFile("pin_blue_150.png")
            uptX.finmark.Image = GetImageFromFile("check_blue_150.png")
            uptX.pnlButtom.Visible = True
            Dim fn = uptX.Label.Font
            Dim fnBold = New Font(fn, FontStyle.Bold)
            uptX.Label.Font = fnBold
            fn.Dispose()


            _QuestCurrentNum += 1

            Dim qcX = _QuestContainerList(_QuestCurrentNum)
            lblExam.Text = qcX.ExamQuest.Text

            RefreshNextPriv(_QuestCurrentNum)
        End If

    End Sub


    ''' <summary>
    ''' Steps _QuestCurrentNum by one and highlights the tab for the container reached. In the
    ''' per-task, mark and miss modes one more is subtracted, so a forward call leaves the index
    ''' unchanged and a back call moves it by two.
    ''' </summary>
    Private Sub SetTask(Optional isBack As Boolean = False)

        If isBack Then
            _QuestCurrentNum -= 1
        Else
            _QuestCurrentNum += 1
        End If

        If ReviewModes.Pertask = ReviewMode Or ReviewModes.Mark = ReviewMode Or ReviewModes.Miss = ReviewMode Then
            _QuestCurrentNum -= 1
        End If

        ' An index of Count or more, or below 0, changes nothing on screen, but the index keeps
        ' its moved value.
        If _QuestContainerList.Count > _QuestCurrentNum Then
            If _QuestCurrentNum > 0 Then
                ' For a positive index, every container sharing this Task number is checked. The
                ' highlight is applied for each one in the current project and exam, so the last
                ' match decides the final state.
                Dim qcX = _QuestContainerList(_QuestCurrentNum)
                Dim xtask = qcX.ExamQuest.Task
                For i = 0 To _QuestContainerList.Count - 1
                    If _QuestContainerList(i).ExamQuest.Task = qcX.ExamQuest.Task Then
                        Dim qc = _QuestContainerList(i)

                        ' The size test requires Count >= _QuestStartNum - Task + 2. With start 4
                        ' and Task 3, any list of at least 3 containers passes.
                        If _NowQuest.ProjectNo = qc.ExamQuest.ProjectNo AndAlso _NowQuest.ExamNo = qc.ExamQuest.ExamNo AndAlso _QuestContainerList.Count >= _QuestStartNum - qc.ExamQuest.Task + 1 + 1 Then

                            allActiveOff()

                            ' Outside the category modes, the current index jumps to the matching
                            ' container. In those modes it keeps the stepped value.
                            If Not (ReviewModes.Pertask = ReviewMode Or ReviewModes.Mark = ReviewMode Or ReviewModes.Miss = ReviewMode) Then
                                _QuestCurrentNum = i
                            End If

                            lblExam.Text = qc.ExamQuest.Text

                            ' The tab is chosen by the Task number of the container reached, not
                            ' by the matched container's position.
                            Dim uptX As ucPictureTabPanel = DirectCast(Me.Controls("upt" & xtask), ucPictureTabPanel)

                            uptX.Active = True
                            uptX.BackColor = Color.White
                            uptX.ForeColor = Color.FromArgb(47, 85, 151)
                            uptX.Saiten.ForeColor = Color.FromArgb(47, 85, 151)
                            uptX.mark.Image = GetImageFromFile("pin_blue_150.png")
                            uptX.finmark.Image = GetImageFromFile("check_blue_150.png")
                            uptX.pnlButtom.Visible = True

                            RefreshNextPriv(_QuestCurrentNum)
                            pbpPreOverview.Visible = False
                            pbpNextOverview.Visible = False

                            Dim fn = uptX.Label.Font
                            Dim fnBold = New Font(fn, FontStyle.Bold)
                            uptX.Label.Font = fnBold
                            fn.Dispose()
                        End If
                    End If
                Next

            ElseIf _QuestCurrentNum = 0 Then

                ' At index 0, matching uses QuestNo instead of Task, and the current index is
                ' always set to the matched container.
                Dim qcX = _QuestContainerList(_QuestCurrentNum)
                Dim xtask = qcX.ExamQuest.Task
                For i = 0 To _QuestContainerList.Count - 1
                    If _QuestContainerList(i).ExamQuest.QuestNo = qcX.ExamQuest.QuestNo Then
                        Dim qc = _QuestContainerList(i)

                        If _NowQuest.ProjectNo = qc.ExamQuest.ProjectNo AndAlso _NowQuest.ExamNo = qc.ExamQuest.ExamNo AndAlso _QuestContainerList.Count >= _QuestStartNum - qc.ExamQuest.Task + 1 + 1 Then

                            allActiveOff()

                            _QuestCurrentNum = i

                            lblExam.Text = qc.ExamQuest.Text

                            Dim uptX As ucPictureTabPanel = DirectCast(Me.Controls("upt" & xtask), ucPictureTabPanel)

                            uptX.Active = True
                            uptX.BackColor = Color.White
                            uptX.ForeColor = Color.FromArgb(47, 85, 151)
                            uptX.Saiten.ForeColor = Color.FromArgb(47, 85, 151)
                            uptX.mark.Image = GetImageFromFile("pin_blue_150.png")
                            uptX.finmark.Image = GetImageFromFile("check_blue_150.png")
                            uptX.pnlButtom.Visible = True

                            RefreshNextPriv(_QuestCurrentNum)
                            pbpPreOverview.Visible = False
                            pbpNextOverview.Visible = False

                            Dim fn = uptX.Label.Font
                            Dim fnBold = New Font(fn, FontStyle.Bold)
                            uptX.Label.Font = fnBold
                            fn.Dispose()
                        End If
                    End If
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' Compares the container after _QuestCurrentNum with the current one. It returns False when
    ''' the current container is last or when the project or exam differs, and True only when both
    ''' match.
    ''' </summary>
    Private Function IsNextTaskOtherProject() As Boolean
        ' 次のタスクが同じプロジェクト・種目の場合は True

        If _QuestContainerList.Count = _QuestCurrentNum + 1 Then
            ' When the current index is the last one, no container is read past the end of the
            ' list.
            Return False
        Else
            Dim qcX = _QuestContainerList(_QuestCurrentNum)
            Dim qcX2 = _QuestContainerList(_QuestCurrentNum + 1)
            If (qcX.ExamQuest.ProjectNo <> qcX2.ExamQuest.ProjectNo) OrElse (qcX.ExamQuest.ExamNo <> qcX2.ExamQuest.ExamNo) Then
                Return False
            Else
                Return True
            End If
        End If

    End Function


    ''' <summary>
    ''' Shows the category text of the current question on the first tab. Task stepping, the note
    ''' button and the finish button are hidden, and only the next-overview arrow is left visible.
    ''' </summary>
    Private Sub PbpPreOverview_Click(sender As Object, e As EventArgs) Handles pbpPreOverview.Click

        allActiveOff()

        Dim qc = _QuestContainerList(_QuestCurrentNum)

        ' The category is looked up by the current container's QuestNo.
        Dim category As clsExamQuestCategory = _QuestCategoryList.GetCategory(qc.ExamQuest.QuestNo, False)
        lblExam.Text = category.Text

        upt1.Active = True
        upt1.BackColor = Color.White
        upt1.ForeColor = Color.FromArgb(47, 85, 151)
        upt1.Saiten.ForeColor = Color.FromArgb(47, 85, 151)
        upt1.mark.Image = GetImageFromFile("pin_blue_150.png")
        upt1.finmark.Image = GetImageFromFile("check_blue_150.png")
        pbpPreTask.Visible = False
        pbpNextTask.Visible = False
        pbpPreOverview.Visible = False
        pbpNextOverview.Visible = True
        pbpHusen.Visible = False
        pbpKanryo.Visible = False

        ' The answer and score buttons are hidden only when the exam turns those features off;
        ' otherwise they keep their current visibility.
        If Not _StartMenu.Exam.UseAnswer Then
            pbpAnime.Visible = False
        End If
        If Not _StartMenu.Exam.UseResult Then
            pbpSaiten.Visible = False
        End If

        ' Bolds the first tab's label and disposes the replaced font, as in the other handlers.
        Dim fn = upt1.Label.Font
        Dim fnBold = New Font(fn, FontStyle.Bold)
        upt1.Label.Font = fnBold
        fn.Dispose()

        upt1.pnlButtom.Visible = True
    End Sub

    ''' <summary>
    ''' Leaves the overview for the next task. Review delegates to SetTask(False). Otherwise the tab
    ''' is found with the same offset-plus-2 rule as the next-task handler.
    ''' </summary>
    Private Sub pbpNextOverview_Click(sender As Object, e As EventArgs) Handles pbpNextOverview.Click

        If IsReview Then
            SetTask(False)

        Else
            Dim xtask = _QuestCurrentNum - _QuestStartNum + 2

            allActiveOff()

            Dim uptX As ucPictureTabPanel = DirectCast(Me.Controls("upt" & xtask), ucPictureTabPanel)

            uptX.Active = True
            uptX.BackColor = Color.White
            uptX.ForeColor = Color.FromArgb(47, 85, 151)
            uptX.Saiten.ForeColor = Color.FromArgb(47, 85, 151)
            uptX.mark.Image = GetImageFromFile("pin_blue_150.png")
            uptX.finmark.Image = GetImageFromFile("check_blue_150.png")
            uptX.pnlButtom.Visible = True
            Dim fn = uptX.Label.Font
            Dim fnBold = New Font(fn, FontStyle.Bold)
            uptX.Label.Font = fnBold
            fn.Dispose()

            ' Advanced after the tab is drawn, because the tab number came from the old index.
            _QuestCurrentNum += 1

            Dim qcX = _QuestContainerList(_QuestCurrentNum)
            lblExam.Text = qcX.ExamQuest.Text

            RefreshNextPriv(_QuestCurrentNum)
        End If
    End Sub

End Class
