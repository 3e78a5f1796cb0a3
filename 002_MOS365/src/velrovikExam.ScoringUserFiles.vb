' Part of the exam form that sets which task-navigation arrows are shown, builds the scoring
' dialog, and moves the candidate's working documents between the study folder, a "backup" folder
' under the history folder, and a desktop Result folder. Navigation and scoring both read the
' shared container list (_QuestContainerList), the current index (_QuestCurrentNum), the current
' question (_NowQuest), the current category (_ClsQuestCategory) and ReviewMode. The Pertask, Mark
' and Miss review modes narrow what is shown or saved to the current task. The click handlers
' pause ExamTime and disable the Office application (_OfcApp) around each modal dialog. They
' restore both afterwards, even when _CanClose refuses. The file helpers copy a document into
' backup before deleting it from its working location, so each one assumes the backup folder can
' be created and written.
Imports System.IO

Partial Public Class velrovikExam
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Stores currentNum as the shared current index, then shows both task arrows and hides them
    ''' case by case below; later checks override earlier ones, so the order of these blocks
    ''' matters.
    ''' </summary>
    Public Sub RefreshNextPriv(ByVal currentNum As Integer)

        _QuestCurrentNum = currentNum

        pbpPreTask.Visible = True
        pbpNextTask.Visible = True
        ' The next arrow stays only while the current index is below the end question number of
        ' _ClsQuestCategory; the block below can override this.
        If _QuestCurrentNum < _ClsQuestCategory.EndQuestNo Then

            pbpNextTask.Visible = True

        Else

            pbpNextTask.Visible = False

        End If

        ' Below the start index there is no grouping to check, so only the previous arrow is
        ' hidden (the Else branch at the end).
        If _QuestCurrentNum >= _QuestStartNum Then

            Dim pretaskList As New ArrayList

            For i = _QuestCategoryList.GetCategory(_QuestContainerList(_QuestStartNum).ExamQuest.QuestNo, False).StartQuestNo To _QuestCategoryList.GetCategory(_QuestContainerList(_QuestStartNum).ExamQuest.QuestNo, False).EndQuestNo
                pretaskList.Add(i)
            Next

            Dim pretaskList2 As New ArrayList

            ' Collects, in list order, the QuestNo of every container that shares the current
            ' question's ExamNo and whose QuestNo lies within the current question's category
            ' range; for example, a category spanning 3 to 5 in exam 1 gives {3, 4, 5}.
            For j = 0 To _QuestContainerList.Count - 1

                If _QuestCategoryList.GetCategory(_QuestContainerList(_QuestCurrentNum).ExamQuest.QuestNo, False).StartQuestNo <= _QuestContainerList(j).ExamQuest.QuestNo AndAlso
                   _QuestCategoryList.GetCategory(_QuestContainerList(_QuestCurrentNum).ExamQuest.QuestNo, False).EndQuestNo >= _QuestContainerList(j).ExamQuest.QuestNo AndAlso
                   _QuestContainerList(_QuestCurrentNum).ExamQuest.ExamNo = _QuestContainerList(j).ExamQuest.ExamNo Then

                    pretaskList2.Add(_QuestContainerList(j).ExamQuest.QuestNo)
                End If

            Next

            ' A category with a single task has nowhere to move, so both arrows are hidden.
            If pretaskList2.Count = 1 Then

                pbpPreTask.Visible = False
                pbpNextTask.Visible = False
            Else

                Dim nowIndex As Integer = 0


                ' nowIndex is the current QuestNo's position in the group; if the number appears
                ' twice the last match wins, and if it is absent nowIndex stays 0.
                For i As Integer = 0 To pretaskList2.Count - 1
                    If CInt(pretaskList2(i)) = _QuestContainerList(_QuestCurrentNum).ExamQuest.QuestNo Then

                        nowIndex = i

                    End If

                Next
                ' With the group {3, 4, 5}, current 3 gives nowIndex 0 and hides previous, current
                ' 4 gives 1 and keeps both, and current 5 gives 2 (Count - 1) and hides next.
                If nowIndex = 0 Then
                    pbpPreTask.Visible = False
                End If
                If nowIndex < pretaskList2.Count - 1 Then
                    pbpNextTask.Visible = True
                Else
                    pbpNextTask.Visible = False
                End If


            End If
        Else

            pbpPreTask.Visible = False

        End If

        ' Overview arrows are always hidden while a task is shown, and the mark and complete
        ' labels are always shown.
        pbpNextOverview.Visible = False
        pbpPreOverview.Visible = False

        pbpHusen.Visible = True
        pbpKanryo.Visible = True
        If _StartMenu.Exam.UseAnswer Then

            pbpAnime.Visible = True
        End If

        ' These review modes show a single task, so the arrows are hidden whatever the grouping
        ' above decided; this runs last on purpose.
        If ReviewMode = ReviewModes.Pertask Or ReviewMode = ReviewModes.Mark Or ReviewMode = ReviewModes.Miss Then
            pbpPreTask.Visible = False
            pbpNextTask.Visible = False
        End If


        ' Each arrow gets a companion label named "<arrow name>Border", placed 1 pixel up and left
        ' and 2 pixels larger, so it shows as a 1-pixel frame: dark blue when the arrow is visible
        ' and pale blue when it is hidden.
        Dim labels As Label() = {pbpNextTask, pbpPreTask}
        For Each l In labels

            ' Controls.Find searches recursively, so a border created inside pnlQuest on an
            ' earlier call is found here and reused rather than added again.
            Dim ms = Me.Controls.Find(l.Name & "Border", True)
            If ms.Length > 0 Then
                If l.Visible Then
                    ms(0).BackColor = Color.FromArgb(47, 85, 151)
                Else
                    ms(0).BackColor = Color.FromArgb(213, 226, 244)
                End If

                ' A reused border is moved to follow the arrow's current location, but its size is
                ' kept from when it was created.
                ms(0).Location = New Point(l.Location.X - 1, l.Location.Y - 1)
                ms(0).Visible = True
            Else
                ' First call: build the border. An arrow at (100, 50) sized 40x20 gets a border at
                ' (99, 49) sized 42x22, copying the arrow's dock, anchor and margin.
                Dim lb As New Label
                If l.Visible Then
                    lb.BackColor = Color.FromArgb(47, 85, 151)
                Else
                    lb.BackColor = Color.FromArgb(213, 226, 244)
                End If
                lb.Name = l.Name & "Border"
                lb.Dock = l.Dock
                lb.Anchor = l.Anchor
                lb.Location = New Point(l.Location.X - 1, l.Location.Y - 1)
                lb.Margin = l.Margin
                lb.Size = New Size(l.Width + 2, l.Height + 2)
                pnlQuest.Controls.Add(lb)
                PanelLeft.SendToBack()
                PanelRight.SendToBack()

            End If

        Next

    End Sub



    ''' <summary>
    ''' Plays the answer movie of the current question's category, reassigning the shared
    ''' _ClsQuestCategory as a side effect that RefreshNextPriv and _moveUserFile later read.
    ''' </summary>
    Private Sub PbpAnime_Click(sender As Object, e As EventArgs) Handles pbpAnime.Click


        logger.Info("F02E18")

        ' The exam timer is paused for the whole handler and restarted at the end, including when
        ' _CanClose returns False and no movie is shown.
        ExamTime.Pause()
        If _CanClose() Then
            _OfcApp.Enabled = False
            ' Office input stays disabled and the form leaves the top-most layer while the modal
            ' movie dialog is open; Office is re-enabled and brought to the foreground afterwards.
            Me.TopMost = False
            Dim target As clsExamQuestContainer = _QuestContainerList(_QuestCurrentNum)

            _ClsQuestCategory = _QuestCategoryList.GetCategory(target.ExamQuest.QuestNo, False)
            Using dlg As New dlgAnswerMovie(_ClsQuestCategory.Movie)

                dlg.ShowDialog()
            End Using

            _OfcApp.Enabled = True
            _setForegroundOfficeWindow()
        End If
        ExamTime.Restart()

    End Sub


    ''' <summary>
    ''' Scores the visible tasks and shows one result card per task in dlgResultQuestes, also
    ''' marking each task tab with 〇 or ×. The exam's PbpSaiten_Click flag is set for the duration
    ''' of the handler and cleared at the end.
    ''' </summary>
    Private Sub PbpSaiten_Click(sender As Object, e As EventArgs) Handles pbpSaiten.Click


        logger.Info("F02E19")

        ExamTime.Pause()

        _StartMenu.Exam.PbpSaiten_Click = True

        If _CanClose() Then

            ' Question 27 of exam 1 is never saved here; _moveUserFile skips the same pair.
            If Not (_NowQuest.ExamNo = 1 And _NowQuest.QuestNo = 27) Then
                _saveUserFile()
            End If

            _OfcApp.Enabled = False

            Me.Cursor = Cursors.WaitCursor
            ' scale is the horizontal DPI over 96: 96 gives 1, 120 gives 1.25, 144 gives 1.5. The
            ' first card's left edge, CInt(20 / scale), is 20, 16 or 13 respectively.
            Dim Dpi = clsCommon.GetDpi()
            Dim scale As Double = Dpi.x / 96

            Dim pucwidth As Integer = CInt(20 / scale)
            Dim beforeWidth As Integer = CInt(20 / scale)
            Dim count As Integer = 0
            Dim dlg As New dlgResultQuestes
            ' Three layouts: Pertask, Mark and Miss review show only the current task; other
            ' reviews show every task of the current project and exam; a normal exam shows
            ' _QuestEndNum + 1 tasks starting at _QuestStartNum.
            If IsReview AndAlso (ReviewMode = ReviewModes.Pertask Or ReviewMode = ReviewModes.Mark Or ReviewMode = ReviewModes.Miss) Then
                For lp = 0 To _QuestContainerList.Count - 1
                    Dim IsContinue As Boolean = False
                    ' In random order a task is matched by ProjectIndex and QuestNo; otherwise by
                    ' the container whose QuestIndex is one less than the current QuestNo.
                    If _StartMenu.Exam.IsRandom Then
                        IsContinue = _QuestContainerList(lp).ExamQuest.ProjectIndex = _NowQuest.ProjectIndex AndAlso
                                 _QuestContainerList(lp).ExamQuest.QuestNo = _NowQuest.QuestNo
                    Else
                        IsContinue = _QuestContainerList(lp).QuestIndex = _NowQuest.QuestNo - 1
                    End If
                    If IsContinue Then
                        Dim target As clsExamQuestContainer = _QuestContainerList(lp)
                        If target.ExamQuest.ProjectNo = _NowQuest.ProjectNo Then
                            Dim srcFileName As String = Path.Combine(
                                                          Path.Combine(
                                                          Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName), clsMos._StudyFolderName,
                                                          clsMosBase.ExamFileName(_NowQuest.FileName, _NowQuest.ExamNo, _NowQuest.QuestNo))
                            ' SetMark runs on each listed question before its result is read
                            ' below, using the time-out flag.
                            target.ExamQuest.OfficeResult.SetMark(_IsTimeOutChecked)
                            _OfcApp.Enabled = False
                            ' The tab panel is looked up by the name "upt" plus the task label;
                            ' DirectCast throws if no control of that name exists or it is not a
                            ' ucPictureTabPanel.
                            Dim pnlTab = DirectCast(Controls("upt" & target.ExamQuest.Task), ucPictureTabPanel)
                            Dim puc As New ucResultQuestDialog
                            Dim pucLeft As Integer = pucwidth
                            ' At 125% and 150% the single card starts at 36 (CInt(36.25)) or 48,
                            ' and beforeWidth takes the same value so the dialog's right margin
                            ' matches.
                            If scale = 1.25 Then
                                pucLeft = CInt(29 * scale)
                                beforeWidth = pucLeft
                            ElseIf scale = 1.5 Then
                                pucLeft = CInt(32 * scale)
                                beforeWidth = pucLeft
                            End If

                            puc.Location = New Point(pucLeft, 36)


                            puc.Label1.Text = String.Format("{0}", target.ExamQuest.Task)

                            puc.picResult.SizeMode = PictureBoxSizeMode.StretchImage
                            ' Each card starts as a miss with ×; only a ReviewResult of Right
                            ' switches it to the right image and 〇.
                            puc.picResult.Image = clsCommon.GetImageFromFile("btn_result_quest_case_miss.png")
                            pnlTab.Saiten.Visible = True
                            pnlTab.Saiten.Text = "×"
                            If target.ExamQuest.ReviewResult = clsResult.ResultTypes.Right Then

                                puc.picResult.Image = clsCommon.GetImageFromFile("btn_result_quest_case_right.png")
                                pnlTab.Saiten.Text = "〇"
                            End If

                            puc.Label1.Width = 48
                            puc.Label1.TextAlign = ContentAlignment.MiddleCenter
                            ' Tag holds the card's zero-based position. Each card is placed its
                            ' width minus 1 to the right of the previous one so neighbouring
                            ' borders overlap by a pixel: 50-wide cards from 20 land at 20, 69,
                            ' 118.
                            puc.Tag = count
                            pucwidth = pucwidth + (puc.Width - 1)
                            count += 1
                            dlg.Controls.Add(puc)


                        End If
                    End If

                Next


            ElseIf IsReview Then

                For lp = 0 To _QuestContainerList.Count - 1

                    Dim target As clsExamQuestContainer = _QuestContainerList(lp)
                    If target.ExamQuest.ProjectNo = _NowQuest.ProjectNo AndAlso target.ExamQuest.ExamNo = _NowQuest.ExamNo Then
                        target.ExamQuest.OfficeResult.SetMark(_IsTimeOutChecked)
                        _OfcApp.Enabled = False
                        Dim pnlTab = DirectCast(Controls("upt" & target.ExamQuest.Task), ucPictureTabPanel)
                        Dim puc As New ucResultQuestDialog
                        puc.Location = New Point(pucwidth, 36)
                        puc.Label1.Text = String.Format("{0}", target.ExamQuest.Task)

                        puc.picResult.SizeMode = PictureBoxSizeMode.StretchImage
                        puc.picResult.Image = clsCommon.GetImageFromFile("btn_result_quest_case_miss.png")
                        pnlTab.Saiten.Visible = True
                        pnlTab.Saiten.Text = "×"
                        If target.ExamQuest.ReviewResult = clsResult.ResultTypes.Right Then

                            puc.picResult.Image = clsCommon.GetImageFromFile("btn_result_quest_case_right.png")
                            pnlTab.Saiten.Text = "〇"
                        End If

                        puc.Label1.Width = 48


                        puc.Label1.TextAlign = ContentAlignment.MiddleCenter
                        puc.Tag = count
                        pucwidth = pucwidth + puc.Width - 1
                        count += 1
                        dlg.Controls.Add(puc)
                    End If
                Next


            Else

                ' The bound is inclusive, so this loop shows _QuestEndNum + 1 cards, taking
                ' containers from _QuestStartNum onwards.
                For j As Integer = 0 To _QuestEndNum


                    Dim target As clsExamQuestContainer = _QuestContainerList(j + _QuestStartNum)
                    target.ExamQuest.OfficeResult.SetMark(_IsTimeOutChecked)
                    _OfcApp.Enabled = False
                    Dim pnlTab = DirectCast(Controls("upt" & target.ExamQuest.Task), ucPictureTabPanel)


                    Dim puc As New ucResultQuestDialog
                    puc.Location = New Point(pucwidth, 36)
                    puc.Label1.Text = String.Format("{0}", target.ExamQuest.Task)
                    puc.picResult.SizeMode = PictureBoxSizeMode.StretchImage
                    puc.picResult.Image = clsCommon.GetImageFromFile("btn_result_quest_case_miss.png")
                    pnlTab.Saiten.Visible = True
                    pnlTab.Saiten.Text = "×"
                    ' A normal exam is judged on Result, whereas both review branches use
                    ' ReviewResult.
                    If target.ExamQuest.Result = clsResult.ResultTypes.Right Then

                        puc.picResult.Image = clsCommon.GetImageFromFile("btn_result_quest_case_right.png")
                        pnlTab.Saiten.Text = "〇"
                    End If

                    puc.Label1.Width = 48
                    puc.Label1.TextAlign = ContentAlignment.MiddleCenter
                    puc.Tag = count
                    pucwidth = pucwidth + puc.Width - 1
                    count += 1
                    dlg.Controls.Add(puc)
                Next
            End If

            ' Dialog width is the right edge after the last card plus the left margin plus 16 *
            ' scale. At scale 1 with three 50-wide cards: pucwidth = 20 + 3 * 49 = 167, so the
            ' width is 167 + 20 + 16 = 203.
            dlg.Width = CInt(pucwidth + beforeWidth + (16 * scale))
            ' The title label is centred on the new width (plus 2 pixels) only when scale is not
            ' 1; at 100% it keeps its designer position.
            Dim cal As Integer = CInt((dlg.Width / 2) - (dlg.Label1.Width / 2)) + 2

            If Not scale = 1 Then
                dlg.Label1.Location = New Point(cal, 6)
            End If
            dlg.Label1.TextAlign = ContentAlignment.MiddleCenter
            dlg.Button1.ImageAlign = ContentAlignment.MiddleCenter
            dlg.TopMost = True
            ' The dialog is not in a Using block, so it is disposed explicitly once the modal call
            ' returns.
            dlg.ShowDialog()
            dlg.Dispose()
            _setForegroundOfficeWindow()
        End If

        ' This cleanup runs whether or not _CanClose allowed scoring, so the cursor, Office input
        ' and the flag are always restored.
        _StartMenu.Exam.PbpSaiten_Click = False
        Me.Cursor = Cursors.Default
        _OfcApp.Enabled = True

        ExamTime.Restart()

    End Sub

    ''' <summary>
    ''' Moves the current working document into the backup folder and then removes the desktop study
    ''' subfolders. By default the file name comes from ExamFileNameNew with the category number;
    ''' the Pertask, Mark and Miss modes use ExamFileName with the question number instead.
    ''' </summary>
    Private Sub _moveUserFile()

        Dim targetFileName = clsMosBase.ExamFileNameNew(_NowQuest.FileName, _NowQuest.ExamNo, _ClsQuestCategory.CategoryNo)
        Dim srcFileName = Path.Combine(_StartMenu.StudyFolder.Path, targetFileName)
        Dim targetFolder As String = Path.Combine(clsMosBase.GetHistoyFolderPath, "backup")

        If ReviewMode = ReviewModes.Pertask Or ReviewMode = ReviewModes.Mark Or ReviewMode = ReviewModes.Miss Then
            targetFileName = clsMosBase.ExamFileName(_NowQuest.FileName, _NowQuest.ExamNo, _NowQuest.QuestNo)
            srcFileName = Path.Combine(_StartMenu.StudyFolder.Path, targetFileName)
            targetFolder = Path.Combine(clsMosBase.GetHistoyFolderPath, "backup")
        End If

        ' Directory.CreateDirectory also creates any missing parent folders under the history
        ' path.
        If Not IO.Directory.Exists(targetFolder) Then
            IO.Directory.CreateDirectory(targetFolder)
        End If

        Dim targetFilePath As String = Path.Combine(targetFolder, targetFileName)

        ' Except for question 27 of exam 1, any earlier backup is replaced by a fresh copy; the
        ' source is deleted only after Office is closed and a one-second pause, since the file may
        ' still be held open.
        If Not (_NowQuest.ExamNo = 1 And _NowQuest.QuestNo = 27) Then
            If File.Exists(targetFilePath) Then
                File.Delete(targetFilePath)
            End If
            System.IO.File.Copy(srcFileName, targetFilePath)
            _OfcApp.CloseOffice(False)
            ' Thread.Sleep blocks the UI thread for that second.
            System.Threading.Thread.Sleep(1000)
            File.Delete(srcFileName)
        End If

        ' Every subfolder of the desktop study folder is deleted recursively; files directly
        ' inside it are left.
        Dim StudyDeskFolder As String = Path.Combine(
                                                          Path.Combine(
                                                          Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName), clsMos._StudyFolderName)
        If Directory.Exists(StudyDeskFolder) Then
            ' AllDirectories also lists nested folders, which are gone once their parent is
            ' deleted, so the Exists check keeps Directory.Delete from throwing on them.
            Dim StudyDeskFolders As String() = Directory.GetDirectories(StudyDeskFolder, "*", SearchOption.AllDirectories)
            If StudyDeskFolders.Length > 0 Then
                For i As Integer = 0 To StudyDeskFolders.Length - 1
                    If Directory.Exists(StudyDeskFolders(i)) Then
                        Directory.Delete(StudyDeskFolders(i), True)
                    End If

                Next
            End If
        End If
    End Sub


    ''' <summary>
    ''' Restores backed-up documents and folders into the study folder, then empties and deletes the
    ''' backup folder.
    ''' </summary>
    Private Sub _removeUserFile()

        Dim targetFolder As String = Path.Combine(clsMosBase.GetHistoyFolderPath, "backup")

        If IO.Directory.Exists(targetFolder) Then


            Dim di As New IO.DirectoryInfo(targetFolder)
            Dim files As IO.FileInfo() = di.GetFiles("*", System.IO.SearchOption.AllDirectories)
            Dim folders As IO.DirectoryInfo() = di.GetDirectories("*", System.IO.SearchOption.AllDirectories)
            ' Files are listed recursively but looked up by name at the backup root only, so a
            ' nested file is restored only if a same-named file sits at the root. An existing
            ' study-folder file is kept, and its backup copy is then removed with the rest.
            For Each finfo In files

                Dim targetFileName = finfo.Name

                Dim targetFilePath = Path.Combine(_StartMenu.StudyFolder.Path, targetFileName)

                Dim srcFilePath As String = Path.Combine(targetFolder, targetFileName)


                If File.Exists(srcFilePath) Then
                    If Not File.Exists(targetFilePath) Then
                        File.Copy(srcFilePath, targetFilePath)
                        File.Delete(srcFilePath)

                    End If
                End If

            Next
            ' A folder is moved back only if the study folder lacks one of that name; otherwise
            ' the backup folder is discarded.
            For Each fold In folders

                Dim targetFileName = fold.Name

                Dim targetFolderName = Path.Combine(_StartMenu.StudyFolder.Path, targetFileName)

                Dim srcFolderName As String = Path.Combine(targetFolder, targetFileName)


                If Directory.Exists(srcFolderName) Then
                    If Not Directory.Exists(targetFolderName) Then
                        Directory.Move(srcFolderName, targetFolderName)

                    Else
                        Directory.Delete(srcFolderName, True)
                    End If
                End If

            Next
            ' _deleteAllFiles leaves the root folder in place, and Directory.Delete without
            ' recursion then removes it; this throws if anything is still inside.
            _deleteAllFiles(targetFolder)
            IO.Directory.Delete(targetFolder)

        End If


    End Sub
    ''' <summary>
    ''' Backs up and removes every study-folder document whose name ExamFileNameNew builds for exams
    ''' 1 to 5 and numbers 1 to 9 (45 names from _NowQuest.FileName). It then restores only the
    ''' document of the container at index.
    ''' </summary>
    Public Sub RefreshUserFile(ByVal index As Integer)

        Dim targetFolder As String = Path.Combine(clsMosBase.GetHistoyFolderPath, "backup")

        For exam As Integer = 1 To 5
            For quest As Integer = 1 To 9
                Dim targetFileName = clsMosBase.ExamFileNameNew(_NowQuest.FileName, CShort(exam), CShort(quest))
                Dim targetFilePath = Path.Combine(_StartMenu.StudyFolder.Path, targetFileName)
                Dim srcFilePath As String = Path.Combine(targetFolder, targetFileName)

                If File.Exists(targetFilePath) Then
                    ' File.Copy does not overwrite, so an older backup of the same name is deleted
                    ' first; the newest working copy wins.
                    If File.Exists(srcFilePath) Then
                        File.Delete(srcFilePath)
                    End If
                    If Not IO.Directory.Exists(targetFolder) Then
                        IO.Directory.CreateDirectory(targetFolder)
                    End If
                    File.Copy(targetFilePath, srcFilePath)
                    ' The open Office file is closed before the delete so the document is no
                    ' longer held by Office.
                    _OfcApp.CloseFile()

                    File.Delete(targetFilePath)
                End If
            Next
        Next

        Dim examcontainer As clsExamQuestContainer = _QuestContainerList(index)

        ' The name is built from the container's ExamNo and ProjectNo. The backup copy is kept,
        ' and nothing is restored if no backup exists.
        Dim targetFirstFileName As String = clsMosBase.ExamFileNameNew(examcontainer.ExamQuest.FileName, examcontainer.ExamQuest.ExamNo, examcontainer.ExamQuest.ProjectNo)
        Dim targetFirstFilePath = Path.Combine(_StartMenu.StudyFolder.Path, targetFirstFileName)
        Dim srcFirstFilePath As String = Path.Combine(targetFolder, targetFirstFileName)
        If File.Exists(srcFirstFilePath) Then
            File.Copy(srcFirstFilePath, targetFirstFilePath)
        End If
    End Sub

    ''' <summary>
    ''' Moves each container's document from the study folder into backup unless backup already
    ''' holds that name; in that case the study-folder file stays put.
    ''' </summary>
    Private Sub _removeUserFileForReview()

        Dim targetFolder As String = Path.Combine(clsMosBase.GetHistoyFolderPath, "backup")

        If Not IO.Directory.Exists(targetFolder) Then
            IO.Directory.CreateDirectory(targetFolder)
        End If

        For i As Integer = 0 To _QuestContainerList.Count - 1
            Dim target As clsExamQuestContainer = _QuestContainerList(i)

            ' SetCategoryList loads that container's exam before GetCategory, so the lookup uses
            ' the right exam's categories; the shared list is left on the last container's exam.
            _QuestCategoryList.SetCategoryList(target.ExamQuest.ExamNo)
            Dim cls As clsExamQuestCategory = _QuestCategoryList.GetCategory(target.ExamQuest.QuestNo, False)
            ' Containers in the same category resolve to the same name, so after the first move
            ' the later ones find no file and skip.
            Dim targetFileName = clsMosBase.ExamFileName(target.ExamQuest.FileName, target.ExamQuest.ExamNo, cls.CategoryNo)
            Dim targetFilePath = Path.Combine(_StartMenu.StudyFolder.Path, targetFileName)
            Dim srcFilePath As String = Path.Combine(targetFolder, targetFileName)

            If File.Exists(targetFilePath) Then
                If File.Exists(targetFilePath) Then

                    If Not File.Exists(srcFilePath) Then
                        File.Copy(targetFilePath, srcFilePath)
                        File.Delete(targetFilePath)
                    End If
                End If

            End If

        Next

    End Sub

    ''' <summary>
    ''' Ends the process named in str through NativeMethods and waits a second before deleting every
    ''' PDF and Word file anywhere under the study folder.
    ''' </summary>
    Private Sub _deleteTmpFiles()


        Dim str As String = "glcnd.exe"
        NativeMethods.ECISKUtilKillProcess(str)

        System.Threading.Thread.Sleep(1000)


        Dim targetFiles = IO.Directory.GetFiles(_StartMenu.StudyFolder.Path, "*.pdf", SearchOption.AllDirectories)

        For Each tFile In targetFiles
            File.Delete(tFile)
        Next

        'tmpファイルが消えていない対策。
        Dim tmpfiles = IO.Directory.GetFiles(_StartMenu.StudyFolder.Path, "*.doc", SearchOption.AllDirectories)
        For Each tFile2 In tmpfiles
            File.Delete(tFile2)
        Next


    End Sub

    ''' <summary>
    ''' Deletes every file, then every subfolder, under path but keeps path itself. Nested folders
    ''' vanish with their parents, so they are checked before deletion.
    ''' </summary>
    Private Sub _deleteAllFiles(ByVal path As String)

        Dim targetFiles = IO.Directory.GetFiles(path, "*", SearchOption.AllDirectories)
        Dim targetFolders = IO.Directory.GetDirectories(path, "*", SearchOption.AllDirectories)
        For Each tFile In targetFiles
            File.Delete(tFile)
        Next

        For Each tfolder In targetFolders
            If Directory.Exists(tfolder) Then
                Directory.Delete(tfolder, True)
            End If

        Next


    End Sub

    ''' <summary>
    ''' Copies each container's saved history file for this exam session into backup under its
    ''' study-folder name, keeping the history copy and any backup that already exists.
    ''' </summary>
    Private Sub _removeHistoryFileToBackup()
        Dim targetFolder As String = System.IO.Path.Combine(clsMosBase.GetHistoyFolderPath, "backup")

        If Not IO.Directory.Exists(targetFolder) Then
            IO.Directory.CreateDirectory(targetFolder)
        End If
        ' timeStr is a shared field naming the session's history subfolder: StartDateStr when set,
        ' otherwise StartDate as a 14-digit year-to-second stamp.
        If _StartMenu.Exam.StartDateStr Is Nothing Then
            timeStr = _StartMenu.Exam.StartDate.ToString("yyyyMMddHHmmss")
        Else
            timeStr = _StartMenu.Exam.StartDateStr
        End If

        For i As Integer = 0 To _QuestContainerList.Count - 1
            Dim target As clsExamQuestContainer = _QuestContainerList(i)
            _QuestCategoryList.SetCategoryList(target.ExamQuest.ExamNo)
            Dim cls As clsExamQuestCategory = _QuestCategoryList.GetCategory(target.ExamQuest.QuestNo, False)

            ' The history file sits at <history>\<timeStr>\ and is named from ExamNo, ProjectNo
            ' and timeStr; the backup name uses FileName, ExamNo and the category number.
            Dim targetFilePath = Path.Combine(Path.Combine(clsMosBase.GetHistoyFolderPath(), timeStr), clsMosBase.ExamReviewFileName(target.ExamQuest.ExamNo, target.ExamQuest.ProjectNo, timeStr))

            Dim srcFilePath As String = Path.Combine(targetFolder, clsMosBase.ExamFileName(target.ExamQuest.FileName, target.ExamQuest.ExamNo, cls.CategoryNo))

            If File.Exists(targetFilePath) Then
                If File.Exists(targetFilePath) Then

                    If Not File.Exists(srcFilePath) Then
                        File.Copy(targetFilePath, srcFilePath)
                    End If
                End If

            End If

        Next

    End Sub

    ''' <summary>
    ''' Copies the backup folder into a Result folder under the desktop documents folder. In random
    ''' order it then renames each project's first document so the project index leads the name.
    ''' </summary>
    Private Sub CreateDirectory_Result()

        Dim targetFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, "Result")

        Dim backupTargetFolder As String = Path.Combine(clsMosBase.GetHistoyFolderPath, "backup")

        If Not IO.Directory.Exists(targetFolder) Then
            IO.Directory.CreateDirectory(targetFolder)
        End If

        clsCommon.CopyDirectory(Path.Combine(clsMosBase.GetHistoyFolderPath, "backup"), targetFolder)
        Dim di As New IO.DirectoryInfo(targetFolder)
        Dim files As IO.FileInfo() = di.GetFiles("*", System.IO.SearchOption.AllDirectories)
        Dim folders As IO.DirectoryInfo() = di.GetDirectories("*", System.IO.SearchOption.AllDirectories)

        If _StartMenu.Exam.IsRandom Then
            Dim dumiList As New List(Of Integer)
            ' dumiList makes each ProjectIndex renamed once. For example, ProjectIndex 2, exam 1,
            ' project 3 with extension ".docx" becomes "2_mogi1-project3.docx".
            For Each target In _QuestContainerList
                If Not dumiList.Contains(target.ExamQuest.ProjectIndex) Then
                    dumiList.Add(target.ExamQuest.ProjectIndex)

                    Dim targetFirstFilePath As String = Path.Combine(targetFolder, clsMosBase.ExamFileNameNew(target.ExamQuest.FileName, target.ExamQuest.ExamNo, target.ExamQuest.ProjectNo))
                    Dim ext As String = Path.GetExtension(targetFirstFilePath)
                    Dim targetFirstFileName As String = String.Format(target.ExamQuest.ProjectIndex & "_mogi{0}-project{1}{2}", target.ExamQuest.ExamNo, target.ExamQuest.ProjectNo, ext)
                    Dim targetFirstFilePathName As String = Path.Combine(targetFolder, targetFirstFileName)

                    ' An existing file with the new name is deleted first because RenameFile fails
                    ' if the target exists; RenameFile takes a bare name, so the file stays in the
                    ' Result folder.
                    If IO.File.Exists(targetFirstFilePath) Then
                        If File.Exists(targetFirstFilePathName) Then
                            clsCommon.DeleteFile(targetFirstFilePathName, 0)
                        End If
                        My.Computer.FileSystem.RenameFile(targetFirstFilePath, targetFirstFileName)

                    End If

                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Ensures the reviewbackup folder exists under the history folder; it only creates the folder
    ''' and puts nothing in it.
    ''' </summary>
    Private Sub CreateDirectory_ReviewBackup()

        Dim targetFolder As String = Path.Combine(clsMosBase.GetHistoyFolderPath, "reviewbackup")

        If Not IO.Directory.Exists(targetFolder) Then
            IO.Directory.CreateDirectory(targetFolder)
        End If


    End Sub
End Class
