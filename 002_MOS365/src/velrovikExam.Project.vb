' Switches the exam window to another project and closes the Office session at the end.
' RefreshProject works out the start and current question indices from the container and category
' lists. It then rebuilds the eight task tabs (upt1 to upt8) with their colours, pin and check
' marks and 〇/× results, lays out the navigation labels, closes the previous Office file and opens
' the working, backed-up or template file for the new project. It reads and writes state shared
' with the rest of the partial class, such as _QuestStartNum, _QuestCurrentNum, _QuestCurrentCnt,
' _QuestEndNum, _ClsQuestCategory and timeStr. _OfcApp is disabled at the start of the switch and
' re-enabled only at its end. _QuestEnd wraps the OfficeResult close hooks around closing the
' document and deletes leftover gallery and sources files.
Imports System.Windows.Threading
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ProgressBar
Imports System.Data.Common
Imports WD365S.CheckLicense
Imports System.Security.Cryptography
Imports Microsoft.Web.WebView2.WinForms
Imports Microsoft.Web.WebView2.Core
Imports log4net

Partial Public Class velrovikExam
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' プロジェクトの切り替え
    ''' </summary>
    Public Sub RefreshProject(startNum As Integer)

        ' _OfcApp stays disabled until the new file is open and its OfficeResult hooks have run;
        ' it is re-enabled just before _TileForms.
        _OfcApp.Enabled = False

        _QuestContainerIndex = startNum

        ' startNum is a zero-based index into _QuestContainerList and must be a valid index for
        ' this lookup.
        Dim selectClsQuestContainer = _QuestContainerList(startNum)


        ' In random order the containers are not grouped by category, so the category list is
        ' rebuilt for the selected exam. The project start is the first container that holds the
        ' category's first question in the same exam.
        If _StartMenu.Exam.IsRandom Then
            _QuestCategoryList = New clsExamQuestCategoryList()

            _QuestCategoryList.SetCategoryList(selectClsQuestContainer.ExamQuest.ExamNo)

            _ClsQuestCategory = _QuestCategoryList.GetCategory(selectClsQuestContainer.ExamQuest.QuestNo, False)
            ' Stays 0 when no container matches.
            Dim projectStartIndex = 0

            For i As Integer = 0 To _QuestContainerList.Count - 1

                If _ClsQuestCategory.StartQuestNo = _QuestContainerList(i).ExamQuest.QuestNo AndAlso selectClsQuestContainer.ExamQuest.ExamNo = Me._QuestContainerList(i).ExamQuest.ExamNo Then
                    projectStartIndex = i
                    Exit For
                End If
            Next
            _QuestStartNum = projectStartIndex
            _QuestCurrentNum = projectStartIndex
        Else

            ' Non-random order turns the index into a question number by adding 1 and back by
            ' subtracting 1. With startNum 4 the question is 5, and if its category starts at
            ' question 4 both indices become 3. This uses the category list already held in
            ' _QuestCategoryList, which is only rebuilt further down.
            _QuestStartNum = _QuestCategoryList.GetCategory(startNum + 1, False).StartQuestNo - 1
            _QuestCurrentNum = _QuestCategoryList.GetCategory(startNum + 1, False).StartQuestNo - 1

        End If

        ' The per-task, marked and missed review modes work on single questions, so start and
        ' current both point at the selected container, overriding the values above.
        If ReviewMode = ReviewModes.Pertask Or ReviewMode = ReviewModes.Mark Or ReviewMode = ReviewModes.Miss Then
            _QuestStartNum = startNum
            _QuestCurrentNum = startNum
        Else
            ' Outside those modes a non-random exam starts at the first container of the same
            ' project whose Task is 1 (0 if none). The current index still comes from the
            ' category's first question.
            If _StartMenu.Exam.IsRandom = False Then
                Dim projectStartIndex = 0
                For i As Integer = 0 To _QuestContainerList.Count - 1

                    If _QuestContainerList(startNum).ExamQuest.ProjectNo = _QuestContainerList(i).ExamQuest.ProjectNo AndAlso _QuestContainerList(i).ExamQuest.Task = 1 Then
                        projectStartIndex = i
                        Exit For
                    End If
                Next
                _QuestStartNum = projectStartIndex
                _QuestCurrentNum = _QuestCategoryList.GetCategory(startNum + 1, False).StartQuestNo - 1
            End If
        End If

        ' A backup of the exam, the container list, the review mode and the start index is written
        ' only when the switch came from a review click.
        If ReviewClick = True Then
            Dim backup As New clsBackup
            backup.WriteBackupXml(_StartMenu.Exam, _QuestContainerList, ReviewMode, _QuestStartNum)
        End If
        Dim questAllCount As Integer = 0

        For i As Integer = 0 To _QuestContainerList.Count - 1
            If _QuestContainerList(i).ExamQuest.Task = 1 Then
                questAllCount += 1
            End If
        Next


        Dim questCurrentCount As Integer = 0
        For i As Integer = 0 To _QuestStartNum
            If _QuestContainerList(i).ExamQuest.Task = 1 Then
                questCurrentCount += 1
            End If
        Next

        ' Rebuilt from the selected container's exam so that _ClsQuestCategory, the title and the
        ' tab checks below all refer to the selected question's category.
        _QuestCategoryList = New clsExamQuestCategoryList()

        _QuestCategoryList.SetCategoryList(selectClsQuestContainer.ExamQuest.ExamNo)

        _ClsQuestCategory = _QuestCategoryList.GetCategory(selectClsQuestContainer.ExamQuest.QuestNo, False)
        ' Shows the current project number out of the category count. In review only the selected
        ' project number is shown, and random exams use ProjectIndex and _AllProjectCount instead;
        ' each later assignment overrides the earlier text.
        lblProject.Text = String.Format("プロジェクト {0} / {1}", _NowQuest.ProjectNo, _QuestCategoryList.CategoryList.Count)
        If IsReview() Then
            lblProject.Text = String.Format("プロジェクト {0}", selectClsQuestContainer.ExamQuest.ProjectNo)

        End If

        If _StartMenu.Exam.IsRandom = True Then
            If IsReview() Then
                lblProject.Text = String.Format("プロジェクト {0}", selectClsQuestContainer.ExamQuest.ProjectIndex)
            Else
                lblProject.Text = String.Format("プロジェクト {0} / {1}", _NowQuest.ProjectIndex, _AllProjectCount)
            End If
        End If

        lblProjectTitle.Text = _ClsQuestCategory.Title
        lblProjectTitle.Visible = True
        ' When Label2 is showing, the title is hidden if it already reaches past Label2's left
        ' edge. Otherwise its maximum width is capped to the gap up to Label2 and its height to 20
        ' pixels scaled by Dpi.
        If Label2.Visible Then
            If lblProjectTitle.Right > Label2.Left Then
                lblProjectTitle.Visible = False
            Else
                lblProjectTitle.MaximumSize = New Size(Label2.Left - lblProjectTitle.Left, CInt(20 * Me.Dpi))
            End If
        End If
        ' _QuestCurrentCnt counts the tabs used for this project and later drives the
        ' next-overview position and _QuestEndNum.
        _QuestCurrentCnt = 0

        Dim CNo = CStr(selectClsQuestContainer.ExamQuest.ExamNo) & CStr(_QuestCategoryList.GetCategory(selectClsQuestContainer.ExamQuest.QuestNo, False).CategoryNo)
        Dim Task As Integer = 0
        ' Slot i maps to question QuestNo - Task + i, so slot 1 is the project's first task. With
        ' QuestNo 12 and Task 3, slot 1 is question 10 and slot 8 is question 17. The lookup by
        ' name needs all eight panels upt1 to upt8 on the form.
        For i As Integer = 1 To 8
            Dim upt As ucPictureTabPanel = CType(Me.Controls("upt" & CStr(i)), ucPictureTabPanel)
            ' Score, pin and check overlays are hidden first; the result loops further down turn
            ' them back on for the selected project.
            upt.Saiten.Visible = False
            upt.mark.Visible = False
            upt.finmark.Visible = False

            ' A slot is used here only when its question is inside the category and the container
            ' index _QuestStartNum - Task + i lies inside the list, so the indexer below cannot go
            ' out of range.
            If _QuestCategoryList.IsCategoryInnerQuestNew(_ClsQuestCategory.CategoryNo, selectClsQuestContainer.ExamQuest.QuestNo - selectClsQuestContainer.ExamQuest.Task + i) AndAlso _QuestContainerList.Count >= _QuestStartNum - selectClsQuestContainer.ExamQuest.Task + i + 1 AndAlso _QuestStartNum - selectClsQuestContainer.ExamQuest.Task + i >= 0 Then
                _QuestCurrentCnt += 1

                Dim ceq = _QuestContainerList(_QuestStartNum - selectClsQuestContainer.ExamQuest.Task + i)
                ' In review, the per-task modes draw these tabs grey and inactive, and the other
                ' review modes may draw them white with dark blue text. Outside review this block
                ' only counts the tab and shows it.
                If IsReview() Then
                    If ReviewMode = ReviewModes.Pertask Or ReviewMode = ReviewModes.Mark Or ReviewMode = ReviewModes.Miss Then
                        If selectClsQuestContainer.ExamQuest.ProjectNo = ceq.ExamQuest.ProjectNo AndAlso selectClsQuestContainer.ExamQuest.ExamNo = ceq.ExamQuest.ExamNo Then
                            If ceq.ExamQuest.Task <> i OrElse Task <> ceq.ExamQuest.ProjectNo Then
                                upt.Visible = True
                                upt.BackColor = System.Drawing.Color.FromArgb(204, 204, 204)
                                upt.ForeColor = System.Drawing.Color.Black
                                upt.Saiten.ForeColor = System.Drawing.Color.Black
                                upt.Active = False
                                upt.changeColor()
                            End If
                        Else
                            upt.Visible = True
                            upt.BackColor = System.Drawing.Color.FromArgb(204, 204, 204)
                            upt.ForeColor = System.Drawing.Color.Black

                            upt.Saiten.ForeColor = System.Drawing.Color.White
                            upt.Active = False
                            upt.changeColor()

                        End If

                    Else
                        If selectClsQuestContainer.ExamQuest.ProjectNo = ceq.ExamQuest.ProjectNo AndAlso selectClsQuestContainer.ExamQuest.ExamNo = ceq.ExamQuest.ExamNo AndAlso ceq.ExamQuest.Task = i AndAlso Task = ceq.ExamQuest.ProjectNo Then
                            upt.Visible = True
                            upt.BackColor = System.Drawing.Color.White
                            upt.ForeColor = System.Drawing.Color.FromArgb(47, 85, 151)
                            upt.Saiten.ForeColor = System.Drawing.Color.FromArgb(47, 85, 151)
                            upt.Active = False
                            upt.changeColor()
                        End If
                    End If


                End If
                upt.Visible = True
            Else
                ' Fallback check with IsCategoryInnerQuest. A slot past the category's EndQuestNo
                ' is hidden; otherwise it is counted. Outside the per-task review modes only the
                ' slot matching the selected Task is drawn active in white and dark blue.
                If _QuestCategoryList.IsCategoryInnerQuest(_ClsQuestCategory.CategoryNo, selectClsQuestContainer.ExamQuest.QuestNo - selectClsQuestContainer.ExamQuest.Task + i) Then

                    If _ClsQuestCategory.EndQuestNo < selectClsQuestContainer.ExamQuest.QuestNo - selectClsQuestContainer.ExamQuest.Task + i Then
                        upt.Visible = False
                    Else

                        _QuestCurrentCnt += 1

                        If ReviewMode = ReviewModes.Pertask Or ReviewMode = ReviewModes.Mark Or ReviewMode = ReviewModes.Miss Then
                            upt.Visible = True
                            upt.BackColor = System.Drawing.Color.FromArgb(204, 204, 204)
                            upt.ForeColor = System.Drawing.Color.Black
                            upt.Saiten.ForeColor = System.Drawing.Color.Black
                            upt.Active = False
                            upt.changeColor()

                        Else
                            upt.Visible = True
                            If selectClsQuestContainer.ExamQuest.Task = i Then
                                upt.BackColor = System.Drawing.Color.White
                                upt.ForeColor = System.Drawing.Color.FromArgb(47, 85, 151)
                                upt.Saiten.ForeColor = System.Drawing.Color.FromArgb(47, 85, 151)
                                upt.Active = True
                                upt.changeColor()
                            End If
                        End If
                    End If

                Else
                    ' Last resort for slots outside the category. The container at startNum + i -
                    ' 1 is shown only if its exam number and category number, joined as strings,
                    ' give the same key as the selected question; exam 2 with category 3 gives
                    ' "23".
                    If _QuestContainerList.Count > startNum + i - 1 Then
                        Dim ceq = _QuestContainerList(startNum + i - 1)
                        Dim vCNo = CStr(ceq.ExamQuest.ExamNo) + CStr(_QuestCategoryList.GetCategory(ceq.ExamQuest.QuestNo, False).CategoryNo)
                        If vCNo = CNo AndAlso _QuestContainerList.Count >= _QuestStartNum - selectClsQuestContainer.ExamQuest.Task + i + 1 Then
                            _QuestCurrentCnt += 1
                            upt.Visible = True
                            CNo = vCNo
                        Else
                            upt.Visible = False
                        End If
                    Else
                        upt.Visible = False
                    End If
                End If
            End If

        Next


        ' Result overlays. Each container is drawn on the tab named after its Task number, so Task
        ' must be 1 to 8 for the panel lookup to find a control.
        If IsReview() Then
            If ReviewMode = ReviewModes.Pertask Or ReviewMode = ReviewModes.Mark Or ReviewMode = ReviewModes.Miss Then
                For i As Integer = 0 To _QuestContainerList.Count - 1
                    Dim qc = _QuestContainerList(i)
                    Dim upt As ucPictureTabPanel = CType(Me.Controls("upt" & CStr(qc.ExamQuest.Task)), ucPictureTabPanel)
                    ' In the per-task review modes only the container at startNum itself is
                    ' painted, with its pin and check flags, the active white and dark blue
                    ' colours and the blue mark images.
                    If selectClsQuestContainer.ExamQuest.ProjectNo = qc.ExamQuest.ProjectNo AndAlso startNum = i AndAlso selectClsQuestContainer.ExamQuest.ExamNo = qc.ExamQuest.ExamNo Then

                        upt.Saiten.Visible = False
                        upt.mark.Visible = qc.ExamQuest.Mark
                        upt.finmark.Visible = qc.ExamQuest.FinMark
                        ' A review result takes precedence, and the exam Result is shown only when
                        ' ReviewResult is neither Right nor Miss. Right shows 〇 and Miss shows ×.
                        If qc.ExamQuest.ReviewResult = clsResult.ResultTypes.None Then
                            upt.Visible = True
                            upt.BackColor = System.Drawing.Color.White
                            upt.ForeColor = System.Drawing.Color.FromArgb(47, 85, 151)
                            upt.Saiten.ForeColor = System.Drawing.Color.FromArgb(47, 85, 151)
                        Else

                            upt.Saiten.ForeColor = System.Drawing.Color.White
                            upt.Saiten.Visible = True
                            If qc.ExamQuest.ReviewResult = clsResult.ResultTypes.Right Then
                                upt.Saiten.Text = "〇"
                            ElseIf qc.ExamQuest.ReviewResult = clsResult.ResultTypes.Miss Then
                                upt.Saiten.Text = "×"
                            ElseIf qc.ExamQuest.Result = clsResult.ResultTypes.Right Then
                                upt.Saiten.Text = "〇"
                            ElseIf qc.ExamQuest.Result = clsResult.ResultTypes.Miss Then
                                upt.Saiten.Text = "×"
                            End If
                        End If

                        ' Whatever the result, the selected tab ends white with dark blue score
                        ' text, replacing the white score colour set just above.
                        upt.Visible = True
                        upt.BackColor = System.Drawing.Color.White
                        upt.ForeColor = System.Drawing.Color.FromArgb(47, 85, 151)
                        upt.Saiten.ForeColor = System.Drawing.Color.FromArgb(47, 85, 151)
                        upt.mark.Image = clsCommon.GetImageFromFile("pin_blue_150.png")
                        upt.finmark.Image = clsCommon.GetImageFromFile("check_blue_150.png")
                    End If


                Next

            Else
                ' The other review modes paint every container of the selected project. Only the
                ' selected question's tab is switched to white and dark blue before changeColor
                ' runs.
                For i As Integer = 0 To _QuestContainerList.Count - 1
                    Dim qc = _QuestContainerList(i)
                    Dim upt As ucPictureTabPanel = CType(Me.Controls("upt" & CStr(qc.ExamQuest.Task)), ucPictureTabPanel)
                    If selectClsQuestContainer.ExamQuest.ProjectNo = qc.ExamQuest.ProjectNo AndAlso selectClsQuestContainer.ExamQuest.ExamNo = qc.ExamQuest.ExamNo Then

                        upt.Saiten.Visible = False
                        upt.mark.Visible = qc.ExamQuest.Mark
                        upt.finmark.Visible = qc.ExamQuest.FinMark
                        If qc.ExamQuest.ReviewResult = clsResult.ResultTypes.None Then
                            upt.Visible = True
                        Else
                            If selectClsQuestContainer.ExamQuest.QuestNo = qc.ExamQuest.QuestNo Then
                                upt.Saiten.ForeColor = System.Drawing.Color.White
                            End If
                            upt.Saiten.Visible = True
                            If qc.ExamQuest.ReviewResult = clsResult.ResultTypes.Right Then
                                upt.Saiten.Text = "〇"
                            ElseIf qc.ExamQuest.ReviewResult = clsResult.ResultTypes.Miss Then
                                upt.Saiten.Text = "×"
                            ElseIf qc.ExamQuest.Result = clsResult.ResultTypes.Right Then
                                upt.Saiten.Text = "〇"
                            ElseIf qc.ExamQuest.Result = clsResult.ResultTypes.Miss Then
                                upt.Saiten.Text = "×"
                            End If
                        End If

                        If selectClsQuestContainer.ExamQuest.QuestNo = qc.ExamQuest.QuestNo Then
                            upt.Visible = True
                            upt.BackColor = System.Drawing.Color.White
                            upt.ForeColor = System.Drawing.Color.FromArgb(47, 85, 151)
                            upt.Saiten.ForeColor = System.Drawing.Color.FromArgb(47, 85, 151)
                        End If
                        upt.changeColor()

                    End If


                Next

            End If


        Else

            ' Outside review only the exam Result feeds the 〇/× overlay, and the selected
            ' question's tab is highlighted as in review.
            For i As Integer = 0 To _QuestContainerList.Count - 1
                Dim qc = _QuestContainerList(i)
                Dim upt As ucPictureTabPanel = CType(Me.Controls("upt" & CStr(qc.ExamQuest.Task)), ucPictureTabPanel)
                If selectClsQuestContainer.ExamQuest.ProjectNo = qc.ExamQuest.ProjectNo AndAlso selectClsQuestContainer.ExamQuest.ExamNo = qc.ExamQuest.ExamNo Then


                    upt.Saiten.Visible = False
                    upt.mark.Visible = qc.ExamQuest.Mark
                    upt.finmark.Visible = qc.ExamQuest.FinMark
                    If qc.ExamQuest.Result = clsResult.ResultTypes.None Then
                        upt.Visible = True
                    Else
                        upt.Saiten.ForeColor = System.Drawing.Color.White

                        upt.Saiten.Visible = True
                        If qc.ExamQuest.Result = clsResult.ResultTypes.Right Then
                            upt.Saiten.Text = "〇"
                        ElseIf qc.ExamQuest.Result = clsResult.ResultTypes.Miss Then
                            upt.Saiten.Text = "×"
                        End If
                    End If


                    If selectClsQuestContainer.ExamQuest.QuestNo = qc.ExamQuest.QuestNo Then
                        upt.Visible = True
                        upt.BackColor = System.Drawing.Color.White
                        upt.ForeColor = System.Drawing.Color.FromArgb(47, 85, 151)
                        upt.Saiten.ForeColor = System.Drawing.Color.FromArgb(47, 85, 151)
                    End If
                    upt.changeColor()
                End If

            Next



        End If

        ' The next-overview label sits after the used tabs. Each tab adds 105 + (upt1.Width - 100)
        ' pixels, then come a fixed 158 and the trimmed widths of PanelLeft and pbpPreOverview.
        ' With upt1 at 140, three tabs, PanelLeft at 260 and pbpPreOverview at 90, X = 145*3 + 158
        ' + 200 + 40 = 833. Y is 4 scaled by Dpi.
        Dim PanelLeftWidth = PanelLeft.Width - 60
        Dim pbeWidth = pbpPreOverview.Width - 50
        Dim uptWidth = upt1.Width - 100
        pbpNextOverview.Location = New Point((105 + uptWidth) * _QuestCurrentCnt + 158 + PanelLeftWidth + pbeWidth, CInt(4 * Me.Dpi))

        pbpNextTask.Location = New Point(PanelRight.Left + 10, CInt(4 * Me.Dpi))
        ' Index of the last used tab; with three tabs it is 2.
        _QuestEndNum = _QuestCurrentCnt - 1
        pbpPreTask.Visible = False
        pbpNextTask.Visible = False
        pbpPreOverview.Visible = False
        ' The task navigation labels may have companion controls named with a "Border" suffix
        ' anywhere in the form's control tree, and those are hidden too.
        Dim label() As Label = {pbpNextTask, pbpPreTask}
        For Each l In label

            Dim control() As System.Windows.Forms.Control = Me.Controls.Find(l.Name & "Border", True)
            If control.Length > 0 Then
                control(0).Visible = False
            End If
        Next
        pbpHusen.Visible = False
        pbpKanryo.Visible = False

        ' The answer and score buttons are hidden when the exam disallows them; nothing here shows
        ' them again.
        If Not _StartMenu.Exam.UseAnswer Then
            pbpAnime.Visible = False
        End If

        If Not _StartMenu.Exam.UseResult Then
            pbpSaiten.Visible = False
        End If
        ' Working file in the study folder and its copy in the history backup folder. The per-task
        ' review modes use one file per question (QuestNo); all other modes use one file per
        ' category (CategoryNo).
        Dim FilePath As String = IO.Path.Combine(_StartMenu.StudyFolder.Path, clsMosBase.ExamFileName(_NowQuest.FileName, _NowQuest.ExamNo, _NowQuest.QuestNo))
        Dim backupPath As String = IO.Path.Combine(IO.Path.Combine(clsMosBase.GetHistoyFolderPath, "backup"), clsMosBase.ExamFileName(_NowQuest.FileName, _NowQuest.ExamNo, _NowQuest.QuestNo))
        If Not (ReviewMode = ReviewModes.Pertask Or ReviewMode = ReviewModes.Mark Or ReviewMode = ReviewModes.Miss) Then
            FilePath = IO.Path.Combine(_StartMenu.StudyFolder.Path, clsMosBase.ExamFileNameNew(_NowQuest.FileName, _NowQuest.ExamNo, _ClsQuestCategory.CategoryNo))
            backupPath = IO.Path.Combine(IO.Path.Combine(clsMosBase.GetHistoyFolderPath, "backup"), clsMosBase.ExamFileNameNew(_NowQuest.FileName, _NowQuest.ExamNo, _ClsQuestCategory.CategoryNo))
        End If

        '前ファイルを閉じる
        _OfcApp.CloseFile()

        ' In review a set StartDateStr wins. Otherwise an existing timeStr is kept and filled from
        ' StartDate as yyyyMMddHHmmss only while still Nothing. Outside review timeStr is always
        ' rebuilt from StartDate.
        If IsReview() Then
            If Not (ReviewMode = ReviewModes.Pertask Or ReviewMode = ReviewModes.Mark Or ReviewMode = ReviewModes.Miss) Then
                If _StartMenu.Exam.StartDateStr Is Nothing Then
                    If timeStr Is Nothing Then

                        timeStr = _StartMenu.Exam.StartDate.ToString("yyyyMMddHHmmss")

                    End If
                Else

                    timeStr = _StartMenu.Exam.StartDateStr
                    ' On the first boot of a review with a stored start string, the category
                    ' working file is deleted once, so the open below falls back to the backup or
                    ' template. FirstBoot is then cleared so later switches keep the file.
                    If _StartMenu.Exam.FirstBoot Then
                        If System.IO.File.Exists(FilePath) Then
                            System.IO.File.Delete(FilePath)
                        End If
                        _StartMenu.Exam.FirstBoot = False
                    End If

                End If
            Else
                If _StartMenu.Exam.StartDateStr Is Nothing Then
                    If timeStr Is Nothing Then

                        timeStr = _StartMenu.Exam.StartDate.ToString("yyyyMMddHHmmss")

                    End If
                Else

                    timeStr = _StartMenu.Exam.StartDateStr

                End If
                ' Per-question name again, the same value set earlier for these modes.
                FilePath = IO.Path.Combine(_StartMenu.StudyFolder.Path, clsMosBase.ExamFileName(_NowQuest.FileName, _NowQuest.ExamNo, _NowQuest.QuestNo))
                backupPath = IO.Path.Combine(IO.Path.Combine(clsMosBase.GetHistoyFolderPath, "backup"), clsMosBase.ExamFileName(_NowQuest.FileName, _NowQuest.ExamNo, _NowQuest.QuestNo))
            End If

        Else
            timeStr = _StartMenu.Exam.StartDate.ToString("yyyyMMddHHmmss")
        End If



        '念のため ococ officeが立ち上がっていない場合
        If (_OfcApp.Hwnd = IntPtr.Zero) Then
            ' A zero window handle means Office is not running. BeforeOpen is tried with errors
            ' ignored, then Office is started. If that fails the error dialog is shown,
            ' ZombiBuster runs and End terminates the whole application.
            Try
                Me._NowQuest.OfficeResult.BeforeOpen(True)
            Catch ex As Exception

            End Try

            If Not _OfcApp.OpenOffice(True) Then
                dlgMessage.ShowDialog(clsMos.TextName + " の起動に失敗しました。", MessageBoxButtons.OK, MessageBoxIcon.Error)
                _OfcApp.ZombiBuster()
                End
            End If
        End If

        ' Exam 5 question 1 opens no document and only gets BeforeProject; every other question
        ' opens a file below.
        If Not (_NowQuest.ExamNo = 5 And _NowQuest.QuestNo = 1) Then
            If IsReview() Then
                If Not (ReviewMode = ReviewModes.Pertask Or ReviewMode = ReviewModes.Mark Or ReviewMode = ReviewModes.Miss) Then

                    ' Category review: the category's template is looked up in the exam image
                    ' location and copied, overwriting, into the study folder under its template
                    ' name.
                    Dim FilePathExam As String = IO.Path.Combine(_StartMenu.StudyFolder.Path, _ClsQuestCategory.Template)
                    Dim backupPathExam = IO.Path.Combine(clsMosBase.GetHistoyFolderPath, "backup")
                    If System.IO.File.Exists(clsMosBase.GetExamImageFilePath(_NowQuest.ExamNo, (_ClsQuestCategory.Template))) Then

                        ' Open order is the existing working file, else the backup copied into the
                        ' working path, else a fresh template copy. The backup copy does not
                        ' overwrite, and it cannot collide because the working file was just found
                        ' missing. The template is also used when there was no review click, no
                        ' backup folder and no working file.
                        If (ReviewClick OrElse System.IO.Directory.Exists(backupPathExam) OrElse System.IO.File.Exists(FilePath)) Then
                            If System.IO.File.Exists(FilePath) Then

                                _OfcApp.OpenFile(FilePath)

                            Else
                                If System.IO.File.Exists(backupPath) Then

                                    IO.File.Copy(backupPath, FilePath)

                                    _OfcApp.OpenFile(FilePath)
                                Else

                                    IO.File.Copy(clsMosBase.GetExamImageFilePath(_NowQuest.ExamNo, (_ClsQuestCategory.Template)), FilePathExam, True)

                                    _OfcApp.OpenFile(FilePathExam)

                                End If

                            End If

                        Else
                            ' The study folder is created when missing before the template copy;
                            ' the two branches otherwise do the same thing.
                            If Not System.IO.Directory.Exists(_StartMenu.StudyFolder.Path) Then


                                System.IO.Directory.CreateDirectory(_StartMenu.StudyFolder.Path)

                                IO.File.Copy(clsMosBase.GetExamImageFilePath(_NowQuest.ExamNo, (_ClsQuestCategory.Template)), FilePathExam, True)

                                _OfcApp.OpenFile(FilePathExam)

                            Else

                                IO.File.Copy(clsMosBase.GetExamImageFilePath(_NowQuest.ExamNo, _ClsQuestCategory.Template), FilePathExam, True)

                                _OfcApp.OpenFile(FilePathExam)

                            End If


                        End If

                    End If
                Else
                    ' Per-task review: the fallback source is the question file from
                    ' GetExamFilePath, copied to the per-question working path. The template's
                    ' presence in the image location still gates this whole block.
                    Dim FilePathExam As String = ""
                    Dim backupPathExam As String = ""
                    FilePathExam = IO.Path.Combine(_StartMenu.StudyFolder.Path, clsMosBase.ExamFileName(_NowQuest.FileName, _NowQuest.ExamNo, _NowQuest.QuestNo))
                    backupPathExam = IO.Path.Combine(clsMosBase.GetHistoyFolderPath, "backup")
                    backupPath = IO.Path.Combine(backupPathExam, clsMosBase.ExamFileName(_NowQuest.FileName, _NowQuest.ExamNo, _NowQuest.QuestNo))

                    If System.IO.File.Exists(clsMosBase.GetExamImageFilePath(_NowQuest.ExamNo, _ClsQuestCategory.Template)) Then

                        If (ReviewClick OrElse System.IO.Directory.Exists(backupPathExam) OrElse System.IO.File.Exists(FilePath)) Then

                            If System.IO.File.Exists(FilePath) Then

                                _OfcApp.OpenFile(FilePath)

                            Else

                                If System.IO.File.Exists(backupPath) Then

                                    IO.File.Copy(backupPath, FilePath)

                                    _OfcApp.OpenFile(FilePath)
                                Else

                                    IO.File.Copy(clsMosBase.GetExamFilePath(_NowQuest.ExamNo, (_NowQuest.FileName)), FilePathExam, True)

                                    _OfcApp.OpenFile(FilePathExam)

                                End If

                            End If


                        Else

                            If System.IO.Directory.Exists(_StartMenu.StudyFolder.Path) = False Then


                                System.IO.Directory.CreateDirectory(_StartMenu.StudyFolder.Path)

                                IO.File.Copy(clsMosBase.GetExamFilePath(_NowQuest.ExamNo, _NowQuest.FileName), FilePathExam, True)
                                _OfcApp.OpenFile(FilePathExam)

                            Else


                                IO.File.Copy(clsMosBase.GetExamFilePath(_NowQuest.ExamNo, _NowQuest.FileName), FilePathExam, True)

                                _OfcApp.OpenFile(FilePathExam)

                            End If

                        End If

                    End If

                End If

            Else

                ' Outside review the same order applies without the review-click and backup-folder
                ' gate: working file, then backup, then the category template. The template is
                ' used only if it exists in the image location.
                If System.IO.File.Exists(FilePath) Then
                    _OfcApp.OpenFile(FilePath)
                Else

                    If System.IO.File.Exists(backupPath) Then

                        IO.File.Copy(backupPath, FilePath)

                        _OfcApp.OpenFile(FilePath)
                    Else

                        Dim FilePathExam As String = IO.Path.Combine(_StartMenu.StudyFolder.Path, _ClsQuestCategory.Template)

                        If System.IO.File.Exists(clsMosBase.GetExamImageFilePath(_NowQuest.ExamNo, _ClsQuestCategory.Template)) Then
                            If System.IO.Directory.Exists(_StartMenu.StudyFolder.Path) = False Then

                                System.IO.Directory.CreateDirectory(_StartMenu.StudyFolder.Path)
                                IO.File.Copy(clsMosBase.GetExamImageFilePath(_NowQuest.ExamNo, (_ClsQuestCategory.Template)), FilePathExam, True)

                            Else

                                IO.File.Copy(clsMosBase.GetExamImageFilePath(_NowQuest.ExamNo, (_ClsQuestCategory.Template)), FilePathExam, True)

                            End If
                            _OfcApp.OpenFile(FilePathExam)

                        End If
                    End If

                End If
            End If


        Else
            ' For exam 5 question 1 the per-task review flag goes straight to BeforeProject, since
            ' no file is loaded.
            Dim IsHukushi = ReviewMode = ReviewModes.Pertask OrElse ReviewMode = ReviewModes.Mark OrElse ReviewMode = ReviewModes.Miss
            _NowCategoryQuest.OfficeResult.BeforeProject(IsHukushi)
        End If
        ' After a file is opened, AfterLoad and BeforeProject run on the category question's
        ' OfficeResult. Any exception is swallowed so that Office is still re-enabled and the
        ' windows tiled.
        Try
            If Not (_NowQuest.ExamNo = 5 And _NowQuest.QuestNo = 1) Then
                Dim IsHukushi = ReviewMode = ReviewModes.Pertask OrElse ReviewMode = ReviewModes.Mark OrElse ReviewMode = ReviewModes.Miss
                _NowCategoryQuest.OfficeResult.AfterLoad(True)
                _NowCategoryQuest.OfficeResult.BeforeProject(IsHukushi)
            End If
        Catch ex As Exception

        End Try
        _OfcApp.Enabled = True
        Me._TileForms()
    End Sub

    ''' <summary>
    ''' Closes the current document and closes Office itself when the window is gone or isForce is
    ''' set. Every step sits inside a Try, so no exception leaves this method.
    ''' </summary>
    Private Sub _QuestEnd(Optional isForce As Boolean = False)
        Try

            ' Nothing is done if the Office window no longer exists. Inside, each hook and the
            ' close call has its own Try, so one failure does not skip the rest.
            If NativeMethods.IsWindow(_OfcApp.Hwnd) <> 0 Then
                Try
                    _NowCategoryQuest.OfficeResult.BeforeClose()
                Catch ex As Exception
                End Try

                Try

                    _OfcApp.CloseFile()
                Catch ex As Exception
                End Try

                ' CloseOffice runs when the window vanished while closing the file, or when
                ' forced.
                If (NativeMethods.IsWindow(_OfcApp.Hwnd) = 0) Or isForce = True Then
                    _OfcApp.CloseOffice(True)
                End If

                ' Only one file of each pair is deleted: the working gallery list file if present,
                ' else the stored one. The sources XML pair follows the same rule.
                Dim fullPath As String = clsWordQuest.GetListGalFileName()
                Dim fullPath1 As String = clsWordQuest.GetStoreListGalFileName()

                If System.IO.File.Exists(fullPath) Then
                    System.IO.File.Delete(fullPath)
                ElseIf System.IO.File.Exists(fullPath1) Then
                    System.IO.File.Delete(fullPath1)
                End If

                Dim fullPath3 As String = clsWordQuest.GetSourcesxmlFileName()
                Dim fullPath4 As String = clsWordQuest.GetStoreSourcesxmlFileName()
                If System.IO.File.Exists(fullPath3) Then
                    System.IO.File.Delete(fullPath3)
                ElseIf System.IO.File.Exists(fullPath4) Then
                    System.IO.File.Delete(fullPath4)
                End If

                Try
                    ' AfterClose runs last, after the leftover files are removed.
                    _NowCategoryQuest.OfficeResult.AfterClose()
                Catch ex As Exception
                End Try
            End If

        Catch ex As Exception
        End Try

    End Sub

End Class
