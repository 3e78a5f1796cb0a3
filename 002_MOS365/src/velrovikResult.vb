' Shows the outcome of a finished mock exam and routes the user onward from it. Load reads the
' exam held by the start-menu form and builds several views: a radar chart of per-standard right
' rates, one row per standard, a stacked question list grouped under category headers, and a
' summary with an overall rate bar graph. The review buttons set a shared review mode on the exam
' form and switch to it. The print button prints the result or exports it as CSV or PDF. The start
' menu, history and close paths delete the history, backup and desktop Result folders before
' leaving. Every handler reads the exam through _StartMenu, so Load must run before any of them,
' and a timer sizes the standard rows once the window stops changing size.
Imports System.IO
Imports MOS365.clsMos
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports Ionic.Zip
Imports Microsoft.VisualBasic.Devices
Imports log4net
Imports PdfSharp
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf


Public Class velrovikResult
    ''' <summary>
    ''' Assigned in Load from the default instance of the start-menu form; every handler reaches the
    ''' exam data through this field, so it is Nothing until Load has run.
    ''' </summary>
    Private _StartMenu As velrovikStartMenu
    Private _velrovikExam As velrovikExam
    Private _InitRateWidth As Integer
    Private _InitStandartListWidth As Integer
    Private _InitRateHeight As Integer
    Private _InitQuestListHeight As Integer
    ''' <summary>
    ''' Category headers created by _MakeQuest; the list is replaced on each call so RefreshCheck
    ''' runs only on the headers of the current build.
    ''' </summary>
    Private ucRQCHeaderList As New List(Of ucResultQuestCategoryHeader)
    ''' <summary>
    ''' Ten project flags indexed by ProjectIndex (random exams) or ProjectNo (fixed exams); an
    ''' index outside 0 to 9 throws ArgumentOutOfRangeException. Nothing resets these flags, so
    ''' projects flagged by one click stay flagged for later clicks on the same form instance.
    ''' </summary>
    Private _ListProject As New List(Of Boolean)(New Boolean(9) {})
    Private logger As log4net.ILog = LogManager.GetLogger("LF04")
    ''' <summary>
    ''' Desktop\&lt;study documents folder&gt;\Result, computed once for the type. Whether this
    ''' folder exists decides if the open-folder button is shown and if leaving the form asks for
    ''' confirmation first.
    ''' </summary>
    Private Shared _ResultFilePath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), _StudyDocumentsFolderName, "Result")

    ''' <summary>
    ''' Applies the fixed colours and images and gives each picture button its normal and hover
    ''' image pair; the exam data is not touched here because _StartMenu is not yet set.
    ''' </summary>
    Public Sub New()
        ' この呼び出しはデザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        lblQuestListRightLine.BackColor = Color.FromArgb(&HFF90B2F2)
        Icon = clsMosBase.GetMainIcon()
        Text = AppConstName
        pnlHeader.BackColor = Color.White
        picTitle.Image = clsCommon.GetImageFromFile("bg_result_title.png")
        pnlFooter.BackColor = Color.FromArgb(68, 114, 196)
        pnlBody.BackColor = Color.FromArgb(&HFFDCE6F5)
        lblHeadLine.BackColor = Color.FromArgb(&HFF90B2E2)
        pnlStatus.BackgroundImage = clsCommon.GetImageFromFile("bg_result_status.png")
        picRateScale.Image = clsCommon.GetImageFromFile("img_graph_scale_lerge.png")
        pnlRate.BackColor = Color.White
        lblRateHeader.BackgroundImage = clsCommon.GetImageFromFile("bg_result_panel_header.png")
        lblRateHeaderFooterLine.BackColor = Color.FromArgb(&HFF90B2F2)
        lblRateLeftLine.BackColor = Color.FromArgb(&HFF90B2F2)
        lblRateRightLine.BackColor = Color.FromArgb(&HFF90B2F2)
        lblRateFooterLine.BackColor = Color.FromArgb(&HFF90B2F2)
        pnlStandardList.BackColor = Color.White
        lblStandardListLeftLine.BackColor = Color.FromArgb(&HFF90B2F2)
        lblStandardListRightLine.BackColor = Color.FromArgb(&HFF90B2F2)
        lblStandardListFooterLine.BackColor = Color.FromArgb(&HFF90B2F2)
        lblQuestListLine.BackColor = Color.FromArgb(&HFF90B2F2)
        pbpReviewProject.SetImageFiles("btn_to_review_project.png", "btn_to_review_project_on.png", False)
        pbpReviewTask.SetImageFiles("btn_to_review_task.png", "btn_to_review_task_on.png", False)
        pbpReviewMiss.SetImageFiles("btn_to_review_miss.png", "btn_to_review_miss_on.png", False)
        pbpPrint.SetImageFiles("btn_to_print.png", "btn_to_print_on.png", False)
        pbpStartMenu.SetImageFiles("btn_to_start.png", "btn_to_start_on.png", False)
        pbpHistory.SetImageFiles("btn_to_history.png", "btn_to_history_on.png", False)
        pbpExit.SetImageFiles("btn_exit.png", "btn_exit_on.png", False)
        pic70Line.BackgroundImage = clsCommon.GetImageFromFile("img_graph_scale_line.png")
        pcpUseTimeCount.SetImageFiles("bg_small_checkbox.png", "bg_small_checkbox_on.png")
        pcpUseResult.SetImageFiles("bg_small_checkbox.png", "bg_small_checkbox_on.png")
        pcpUseAnswer.SetImageFiles("bg_small_checkbox.png", "bg_small_checkbox_on.png")

        _InitRateWidth = pnlRate.Width
        _InitStandartListWidth = pnlStandardList.Width

        _InitRateHeight = pnlRate.Height
        _InitQuestListHeight = pnlQuestList.Height
        pnlQuestList.SyncMouseWheel(True)
    End Sub

    ''' <summary>
    ''' Loads the exam result into every part of the screen, then fixes fonts and layout.
    ''' </summary>
    Private Sub velrovikResult_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' This must come first, because every step below reads _StartMenu.Exam.
        _StartMenu = velrovikStartMenu
        ' The button is shown, and given its images, only when the Result folder exists at load
        ' time; pbpOpenFolder_Click checks the folder again because it can vanish later.
        If Directory.Exists(_ResultFilePath) Then
            pbpOpenFolder.Visible = True
            pbpOpenFolder.SetImageFiles("btn_to_file_open.png", "btn_to_file_open_on.png", False)
        Else
            pbpOpenFolder.Visible = False
        End If
        Dim StandartList As List(Of clsStandard) = _StartMenu.Exam.GetStandardCountList()
        ' One radar value per standard, holding its right rate; with four standards the chart gets
        ' four values. An empty list gives a zero-length array, because the upper bound is -1.
        Dim radarValue(StandartList.Count - 1) As Integer
        For i = 0 To radarValue.Length - 1
            radarValue(i) = StandartList(i).GetRightRate()
        Next
        Dim rc As New clsRadarChart(picRadar)
        rc.WriteChart(radarValue)

        ' _MakeStandard must run before AdjustFont, because it creates the rows named
        ' ucResultStandard1..N that the font list below refers to by name.
        _MakeStandard()
        _MakeQuest()
        _MakeExam()

        Dim fontTargetList As New List(Of String)
        fontTargetList.Add(lblStartDate.Name)
        fontTargetList.Add(lblExamTime.Name)
        fontTargetList.Add(lblReviewTime.Name)
        ' The temporary array only supplies clsMos.StandardList.Length, so the names built here
        ' match exactly the rows _MakeStandard created, from N down to 1.
        For i = (New ucResultStandard(clsMos.StandardList.Length - 1) {}).Length - 1 To 0 Step -1
            fontTargetList.Add("ucResultStandard" & (i + 1).ToString())
        Next
        clsCommon.AdjustFont(Me, fontTargetList)
        ' Re-stacks the question list after fonts were adjusted, using each question row's updated
        ' height.
        ReflashQuest()
        ' On this first call LastWidth and LastHeight are still zero, so the tick only records the
        ' current size; the standard rows are sized by a later tick that sees the same size again.
        timRefresh_Tick(Me, EventArgs.Empty)
    End Sub

    '試験概要の作成
    Private Sub _MakeExam()
        ' One timer object is reused: UseTime is reassigned before each GetResultTimeString, so
        ' each label shows its own duration.
        Dim examTimer As New clsExamTimer(True)
        lblStartDate.Text = _StartMenu.Exam.StartDate.ToString("yyyy.MM.dd")
        If _StartMenu.Exam.NoUseTimeCount = True Then
            lblExamTime.Text = "--:--:--"
        Else
            examTimer.UseTime = _StartMenu.Exam.ExamTime
            lblExamTime.Text = examTimer.GetResultTimeString
        End If
        ' The review time is shown only when time counting is on and the exam form reports a
        ' review took place; otherwise it is dashed out, as in the CSV export.
        If _StartMenu.Exam.NoUseTimeCount = True Or velrovikExam.IsReview = False Then
            lblReviewTime.Text = "--:--:--"
        Else
            examTimer.UseTime = _StartMenu.Exam.ReviewTime
            lblReviewTime.Text = examTimer.GetResultTimeString
        End If
        ' The box shows NoUseTimeCount directly, so a checked box means the time was not counted.
        pcpUseTimeCount.Checked = _StartMenu.Exam.NoUseTimeCount
        pcpUseResult.Checked = _StartMenu.Exam.UseResult
        pcpUseAnswer.Checked = _StartMenu.Exam.UseAnswer

        Dim bg As New clsBarGraph(picRate)
        bg.BackgroundColor = Color.FromArgb(255, 222, 171)
        bg.GridColor = Color.FromArgb(248, 156, 11)
        bg.BarTexture = clsCommon.GetImageFromFile("bg_graph_large.png")
        ' Index n holds the image for digit n (0 to 9); SetNumberImageList also receives the
        ' percent-sign image.
        Dim imageArray(9) As Image
        imageArray(0) = clsCommon.GetImageFromFile("img_num0_large.png")
        imageArray(1) = clsCommon.GetImageFromFile("img_num1_large.png")
        imageArray(2) = clsCommon.GetImageFromFile("img_num2_large.png")
        imageArray(3) = clsCommon.GetImageFromFile("img_num3_large.png")
        imageArray(4) = clsCommon.GetImageFromFile("img_num4_large.png")
        imageArray(5) = clsCommon.GetImageFromFile("img_num5_large.png")
        imageArray(6) = clsCommon.GetImageFromFile("img_num6_large.png")
        imageArray(7) = clsCommon.GetImageFromFile("img_num7_large.png")
        imageArray(8) = clsCommon.GetImageFromFile("img_num8_large.png")
        imageArray(9) = clsCommon.GetImageFromFile("img_num9_large.png")
        Dim ParcentImage As Image = clsCommon.GetImageFromFile("img_nump_large.png")
        bg.SetNumberImageList(imageArray, ParcentImage)
        ' CInt rounds to the nearest integer, with halves going to the even value, so 72.5 draws
        ' 72 and 73.5 draws 74.
        bg.WriteGraph(CInt(_StartMenu.Exam.GetAnswerRate()))
    End Sub

    '試験結果項目の作成
    Private Sub _MakeStandard()
        ' The row count comes from clsMos.StandardList.Length, so GetStandardCountList must return
        ' at least that many entries or the indexing below throws.
        Dim StandardList As ucResultStandard() = New ucResultStandard(clsMos.StandardList.Length - 1) {}
        Dim StandartCountList As List(Of clsStandard) = _StartMenu.Exam.GetStandardCountList
        ' Rows are added from last to first and the header is added last. Docking to Top lays out
        ' the most recently added control first, so the header ends up at the very top with rows
        ' 1..N beneath it in order.
        For i = StandardList.Length - 1 To 0 Step -1
            StandardList(i) = New ucResultStandard
            StandardList(i).SetData(StandartCountList(i))
            StandardList(i).Dock = DockStyle.Top
            ' The header has TabIndex 0 and the rows have i + 1, so the tab order follows the
            ' visual top-down order.
            StandardList(i).TabIndex = i + 1
            StandardList(i).Name = "ucResultStandard" & (i + 1).ToString
            pnlStandardList.Controls.Add(StandardList(i))
        Next
        Dim StandardListHeader As New ucResultStandardHeader
        StandardListHeader.Dock = DockStyle.Top
        StandardListHeader.TabIndex = 0
        pnlStandardList.Controls.Add(StandardListHeader)
    End Sub

    ''' <summary>
    ''' Stacks the question list by hand. Whenever a question starts a category, a category header
    ''' is placed first, then the question row; Location accumulates control heights so each control
    ''' starts where the previous one ended.
    ''' </summary>
    Private Sub _MakeQuest()
        Dim Location As Integer = 0

        Dim ExamQuestHeader As New ucResultQuestExamHeader()
        ExamQuestHeader.Location = New Point(0, 0)
        ExamQuestHeader.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
        ' The random-exam text has no placeholder, so ExamNo is ignored in that branch.
        If Not _StartMenu.Exam.IsRandom Then
            ExamQuestHeader.lblText.Text = String.Format("第{0}回模擬試験", _StartMenu.Exam.ExamNo)
        Else
            ExamQuestHeader.lblText.Text = String.Format("ランダム試験", _StartMenu.Exam.ExamNo)
        End If
        Dim dpiScale As Single = clsCommon.GetDpi().x / 96.0F

        ExamQuestHeader.Width = pnlQuestListHeader.ClientSize.Width
        pnlQuestListHeader.Controls.Add(ExamQuestHeader)
        ' The exam header's review box is the parent of every other review box: each category
        ' header and each question row adds its pcpReview to ExamQuestHeader.ChildReviewList.
        AddHandler ExamQuestHeader.UserAnswerClick, AddressOf ucQuestAnswer_Click

        '再挑戦セットエリア用ヘッダー
        Dim RStsetHeader As ucResultQuestCategoryHeader = Nothing
        ucRQCHeaderList = New List(Of ucResultQuestCategoryHeader)
        ' Counts headers, starting at 1, and passes that count to SetData as the displayed set
        ' number.
        Dim questNo As Integer = 0
        For iQuestIndex As Integer = 0 To _StartMenu.Exam.QuestList.Count - 1
            Dim lower As New clsExamQuestCategoryList
            Dim StartCategory As clsExamQuestCategory
            lower.SetCategoryList(_StartMenu.Exam.QuestList(iQuestIndex).ExamNo)
            ' A category is returned for the question at which a new header starts; for other
            ' questions it is Nothing, and only the row is added.
            StartCategory = lower.GetCategory(_StartMenu.Exam.QuestList(iQuestIndex).QuestNo, True)
            If Not IsNothing(StartCategory) Then
                questNo += 1
                RStsetHeader = New ucResultQuestCategoryHeader
                RStsetHeader.Location = New Point(0, Location)
                RStsetHeader.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
                RStsetHeader.Width = pnlQuestList.ClientSize.Width
                ' ucQuestAnswer_Click later repeats this same category lookup, starting from the
                ' header's StartQuestIndex.
                RStsetHeader.SetData(iQuestIndex, StartCategory, questNo)
                Location += RStsetHeader.Height
                pnlQuestList.Controls.Add(RStsetHeader)
                ucRQCHeaderList.Add(RStsetHeader)
                AddHandler RStsetHeader.UserAnswerClick, AddressOf ucQuestAnswer_Click
                RStsetHeader.ParentHeader = ExamQuestHeader
                ExamQuestHeader.ChildReviewList.Add(RStsetHeader.pcpReview)
            End If

            Dim category As New clsExamQuestCategoryList
            Dim RQuest As New ucResultQuest
            RQuest.Location = New Point(1, Location)
            RQuest.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
            ' The last argument is True for every question except the final one in the list.
            RQuest.SetData(iQuestIndex, iQuestIndex, _StartMenu.Exam.QuestList(iQuestIndex), iQuestIndex < _StartMenu.Exam.QuestList.Count - 1)
            RQuest.Width = pnlQuestList.ClientSize.Width
            Location += RQuest.Height
            Dim gb_point As Point = RQuest.picStandardNo.Location
            Dim defalutcheckposition As Integer = gb_point.X - 8
            pnlQuestList.Controls.Add(RQuest)
            AddHandler RQuest.UserAnswerClick, AddressOf ucQuestAnswer_Click
            ExamQuestHeader.ChildReviewList.Add(RQuest.pcpReview)
            ' RStsetHeader keeps its value across iterations, so each question attaches to the
            ' most recent header. Questions before the first header have only the exam header as
            ' parent; for example, with a header at question 3, questions 1 and 2 get no category
            ' parent.
            If Not IsNothing(RStsetHeader) Then
                RQuest.ParentHeader = RStsetHeader
                RStsetHeader.ChildReviewList.Add(RQuest.pcpReview)
            End If
        Next
        ' RefreshCheck runs only after the loop, so each header sees its complete list of child
        ' review boxes.
        For Each ucRstsetHeader As ucResultQuestCategoryHeader In ucRQCHeaderList
            ucRstsetHeader.RefreshCheck()
        Next
    End Sub


    ''' <summary>
    ''' Closing the visible form asks for confirmation if the Result folder exists, deletes the
    ''' working folders, and closes the start-menu form; a hidden instance closes without any of
    ''' this.
    ''' </summary>
    Private Sub velrovikResult_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        logger.Info("F04E14")
        If Me.Visible = True Then
            ' OrElse skips the question when the Result folder is absent; otherwise the user must
            ' answer Yes, and any other answer cancels the close.
            If Directory.Exists(_ResultFilePath) = False OrElse dlgMessage.ShowDialog("模擬試験プログラムを終了します。" & vbCrLf & "画面を切り替えると、操作ファイルは削除されます。このまま処理を続けますか？", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then
                Try
                    DeleteBackUpDirectory()
                    _StartMenu.Close()
                    ' If the start-menu form reports MutexClosed as False after its Close, this
                    ' form cancels its own close and stays open.
                    If _StartMenu.MutexClosed = False Then
                        e.Cancel = True
                    End If
                Catch ioex As IOException
                    Dim ret1 As DialogResult = dlgMessage.ShowDialog(
                    "操作ファイルが開いています。" & vbCrLf & "操作ファイルを閉じてから、この処理を行ってください。",
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                    e.Cancel = True
                End Try
            Else
                e.Cancel = True
            End If
        End If
    End Sub

    '試験結果画面を閉じた時にバックアップファイルを削除します。
    Private Sub DeleteBackUpDirectory()
        ' Start date and time down to the second, as 14 digits; this names the per-exam folders
        ' under the history folder.
        Dim ExamDateString As String = _StartMenu.Exam.StartDate.ToString("yyyyMMddHHmmss")
        Dim fldHistory As String = Path.Combine(clsMosBase.GetHistoyFolderPath, ExamDateString)
        If Directory.Exists(fldHistory) = True Then
            Directory.Delete(fldHistory, True)
        End If
        Dim fldReviewBackup As String = Path.Combine(clsMosBase.GetHistoyFolderPath, "reviewbackup")
        If Directory.Exists(fldReviewBackup) = True Then
            Directory.Delete(fldReviewBackup, True)
        End If
        If Directory.Exists(_ResultFilePath) = True Then
            Directory.Delete(_ResultFilePath, True)
        End If
        Dim fldSave As String = Path.Combine(clsMosBase.GetHistoyFolderPath, ExamDateString)
        If Directory.Exists(fldSave) = True Then
            Directory.Delete(fldSave, True)
        End If
        Dim fldSettingFolder As String = Path.Combine(clsMosBase.GetHistoyFolderPath, "settingBackup", ExamDateString)
        If Directory.Exists(fldSettingFolder) = True Then
            Directory.Delete(fldSettingFolder, True)
        End If

    End Sub

    ''' <summary>
    ''' Expands the user's checks to whole projects, so that re-trying any question of a project
    ''' re-tries all of it, then opens the exam form in project review mode. Random exams group
    ''' questions by ProjectIndex, fixed exams by ProjectNo.
    ''' </summary>
    Private Sub pbpReviewProject_Click(sender As Object, e As EventArgs) Handles pbpReviewProject.Click
        logger.Info("F04E01")
        Dim projectchk As Boolean
        Dim _SaveProject As New List(Of Integer)(New Integer() {})

        ' Example: three questions with ProjectIndex 0, 0, 1 and only the second checked. The
        ' first pass flags project 0, and the second pass checks both questions whose index is 0.
        If _StartMenu.Exam.IsRandom Then
            For i As Integer = 0 To _StartMenu.Exam.QuestList.Count - 1
                If _StartMenu.Exam.QuestList(i).Check Then
                    _ListProject(_StartMenu.Exam.QuestList(i).ProjectIndex) = True
                    projectchk = True
                End If
            Next

            For i As Integer = 0 To _ListProject.Count - 1
                If _ListProject(i) Then
                    For j As Integer = 0 To _StartMenu.Exam.QuestList.Count - 1
                        If i = _StartMenu.Exam.QuestList(j).ProjectIndex Then
                            _StartMenu.Exam.QuestList(j).Check = True
                        End If
                    Next
                End If
            Next
            ' ReviewMode is shared on the exam form and is set before ChangeForm, so the exam form
            ' opens in that mode; its ExamTime is then paused and restarted.
            If projectchk Then
                velrovikExam.ReviewMode = velrovikExam.ReviewModes.Project
                _StartMenu.ChangeForm(Me, GetType(velrovikExam))
                velrovikExam.ExamTime.Pause()
                velrovikExam.ExamTime.Restart()
            Else
                ' Same project expansion, driven by IsCheckOnExist; _SaveProject records projects
                ' already expanded, so each project's questions are visited once.
                If _StartMenu.Exam.IsCheckOnExist Then
                    For i As Integer = 0 To _StartMenu.Exam.QuestList.Count - 1
                        If _StartMenu.Exam.QuestList(i).Check Then
                            If _SaveProject.IndexOf(_StartMenu.Exam.QuestList(i).ProjectIndex) = -1 Then
                                For j As Integer = 0 To _StartMenu.Exam.QuestList.Count - 1
                                    If _StartMenu.Exam.QuestList(i).ProjectIndex = _StartMenu.Exam.QuestList(j).ProjectIndex Then
                                        _StartMenu.Exam.QuestList(j).Check = True
                                    End If
                                Next
                                _SaveProject.Add(_StartMenu.Exam.QuestList(i).ProjectIndex)
                            End If
                        End If
                    Next

                    velrovikExam.ReviewMode = velrovikExam.ReviewModes.Project
                    _StartMenu.ChangeForm(Me, GetType(velrovikExam))
                    velrovikExam.ExamTime.Pause()
                    velrovikExam.ExamTime.Restart()
                Else
                    ' With no check at all, nothing changes and the user is asked to pick a
                    ' project.
                    dlgMessage.ShowDialog("再挑戦するプロジェクトを選択してください。", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                End If
            End If
        Else
            ' Same flow as the random branch, grouping by ProjectNo instead of ProjectIndex.
            For i As Integer = 0 To _StartMenu.Exam.QuestList.Count - 1
                If _StartMenu.Exam.QuestList(i).Check Then

                    _ListProject(_StartMenu.Exam.QuestList(i).ProjectNo) = True
                    projectchk = True
                End If
            Next

            For i As Integer = 0 To _ListProject.Count - 1
                If _ListProject(i) Then
                    For j As Integer = 0 To _StartMenu.Exam.QuestList.Count - 1
                        If i = _StartMenu.Exam.QuestList(j).ProjectNo Then
                            _StartMenu.Exam.QuestList(j).Check = True
                        End If
                    Next
                End If
            Next
            If projectchk Then
                velrovikExam.ReviewMode = velrovikExam.ReviewModes.Project
                _StartMenu.ChangeForm(Me, GetType(velrovikExam))
                velrovikExam.ExamTime.Pause()
                velrovikExam.ExamTime.Restart()
            Else
                If _StartMenu.Exam.IsCheckOnExist Then
                    For i As Integer = 0 To _StartMenu.Exam.QuestList.Count - 1
                        If _StartMenu.Exam.QuestList(i).Check Then
                            If _SaveProject.IndexOf(_StartMenu.Exam.QuestList(i).ProjectNo) = -1 Then
                                For j As Integer = 0 To _StartMenu.Exam.QuestList.Count - 1
                                    If _StartMenu.Exam.QuestList(i).ProjectNo = _StartMenu.Exam.QuestList(j).ProjectNo Then
                                        _StartMenu.Exam.QuestList(j).Check = True
                                    End If
                                Next
                                _SaveProject.Add(_StartMenu.Exam.QuestList(i).ProjectNo)
                            End If
                        End If
                    Next

                    velrovikExam.ReviewMode = velrovikExam.ReviewModes.Project
                    _StartMenu.ChangeForm(Me, GetType(velrovikExam))
                    velrovikExam.ExamTime.Pause()
                    velrovikExam.ExamTime.Restart()
                Else
                    dlgMessage.ShowDialog("再挑戦するプロジェクトを選択してください。", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Re-tries only the checked questions, one task at a time; at least one question must be
    ''' checked.
    ''' </summary>
    Private Sub pbpReviewTask_Click(sender As Object, e As EventArgs) Handles pbpReviewTask.Click
        logger.Info("F04E02")
        If _StartMenu.Exam.IsCheckOnExist Then
            velrovikExam.ReviewMode = velrovikExam.ReviewModes.Pertask
            _StartMenu.ChangeForm(Me, GetType(velrovikExam))
            velrovikExam.ExamTime.Pause()
            velrovikExam.ExamTime.Restart()
        Else
            dlgMessage.ShowDialog("再挑戦する問題を選択してください。", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If
    End Sub

    ''' <summary>
    ''' Opens a review of the marked questions; it needs at least one marked question and otherwise
    ''' only shows a message.
    ''' </summary>
    Private Sub pbpReviewTag_Click(sender As Object, e As EventArgs)
        logger.Info("F04E03")
        If _StartMenu.Exam.IsMarkExist Then
            velrovikExam.ReviewMode = velrovikExam.ReviewModes.Mark
            _StartMenu.ChangeForm(Me, GetType(velrovikExam))
            velrovikExam.ExamTime.Pause()
            velrovikExam.ExamTime.Restart()
        Else
            dlgMessage.ShowDialog("付箋が付いている問題はありません。", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If
    End Sub

    ''' <summary>
    ''' Re-tries the wrong answers; when every answer is right there is nothing to review, so only a
    ''' message is shown.
    ''' </summary>
    Private Sub pbpReviewMiss_Click(sender As Object, e As EventArgs) Handles pbpReviewMiss.Click
        logger.Info("F04E04")
        If Not _StartMenu.Exam.IsAllRight Then
            velrovikExam.ReviewMode = velrovikExam.ReviewModes.Miss
            _StartMenu.ChangeForm(Me, GetType(velrovikExam))
            velrovikExam.ExamTime.Pause()
            velrovikExam.ExamTime.Restart()
        Else
            dlgMessage.ShowDialog("すべて正解です。不正解の問題はありません。", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If
    End Sub

    ''' <summary>
    ''' Asks for a name and then acts on the dialog result: Yes prints, Retry saves a CSV, No saves
    ''' a PDF, and any other result does nothing. The printer check comes first for all three.
    ''' </summary>
    Private Sub pbpPrint_Click(sender As Object, e As EventArgs) Handles pbpPrint.Click
        logger.Info("F04E05")
        Dim Print As New clsPrint
        If clsPrint.IsSetPrinter = False Then
            dlgMessage.ShowDialog("プリンタがセットアップされていません。", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Dim velrovikInputName As New dlgInputName
        velrovikInputName.ShowDialog()
        If velrovikInputName.DialogResult = Windows.Forms.DialogResult.Yes Then
            logger.Info("F04E06")
            Me.Cursor = Cursors.WaitCursor
            Dim strName As String = velrovikInputName.tbxName.Text
            ' The print form is shown at zero opacity and moved just off-screen by its own size,
            ' so pnlPrint exists and can be rendered without being seen. The later Opacity of 100
            ' is clamped by WinForms to fully opaque.
            velrovikPrintResult.lblName.Text = strName
            velrovikPrintResult.Visible = False
            velrovikPrintResult.Opacity = 0
            velrovikPrintResult.Show()
            velrovikPrintResult.Left = velrovikPrintResult.Width * -1
            velrovikPrintResult.Top = velrovikPrintResult.Height * -1
            velrovikPrintResult.SendToBack()
            velrovikPrintResult.Opacity = 100
            Me.Cursor = Cursors.Default
            ' The form is closed right after printing; the next use creates it again.
            Print.PrintControl(velrovikPrintResult.pnlPrint)
            velrovikPrintResult.Close()
        ElseIf velrovikInputName.DialogResult = System.Windows.Forms.DialogResult.Retry Then
            logger.Info("F04E07")
            Me.Cursor = Cursors.WaitCursor
            Dim strName As String = velrovikInputName.tbxName.Text
            Dim SaveDialog As New SaveFileDialog()
            SaveDialog.Filter = "CSVファイル(*.csv)|*.csv|すべてのファイル(*.*)|*.*"
            SaveDialog.Title = "保存先のファイルを選択してください"
            SaveDialog.RestoreDirectory = True
            SaveDialog.OverwritePrompt = True
            SaveDialog.CheckPathExists = True

            ' The wait cursor is reset before the save dialog opens and set again only while the
            ' file is written.
            Me.Cursor = Cursors.Default
            If SaveDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                Me.Cursor = Cursors.WaitCursor
                ' "Select" is the one saveType for which setExamResultCsv uses the chosen path.
                setExamResultCsv(strName, SaveDialog.FileName, "Select")
                Me.Cursor = Cursors.Default
            End If
        ElseIf velrovikInputName.DialogResult = System.Windows.Forms.DialogResult.No Then
            logger.Info("F04E08")
            Me.Cursor = Cursors.WaitCursor
            Dim strName As String = velrovikInputName.tbxName.Text
            velrovikPrintResult.lblName.Text = strName
            velrovikPrintResult.Visible = False
            velrovikPrintResult.Opacity = 0
            velrovikPrintResult.Show()
            velrovikPrintResult.Left = velrovikPrintResult.Width * -1
            velrovikPrintResult.Top = velrovikPrintResult.Height * -1
            velrovikPrintResult.SendToBack()
            velrovikPrintResult.Opacity = 100

            'Graphicsオブジェクト取り出し
            Dim printWidth As Integer = velrovikPrintResult.pnlPrint.ClientRectangle.Width
            Dim printHeight As Integer = velrovikPrintResult.pnlPrint.ClientRectangle.Height
            Dim ctLayer As Graphics = velrovikPrintResult.pnlPrint.CreateGraphics

            'Imageの作成
            Dim sampleImage As New Bitmap(printWidth, printHeight, ctLayer)
            'ImageにDrawToBitmap
            velrovikPrintResult.pnlPrint.DrawToBitmap(sampleImage, _
                New Rectangle(0, 0, printWidth, printHeight))
            ctLayer.Dispose()

            Dim saveDialog As New SaveFileDialog()
            saveDialog.Filter = "PDFファイル(*.pdf)|*.pdf|すべてのファイル(*.*)|*.*"
            saveDialog.Title = "保存先のファイルを選択してください"
            saveDialog.RestoreDirectory = True
            saveDialog.OverwritePrompt = True
            saveDialog.CheckPathExists = True
            Me.Cursor = Cursors.Default
            ' If the dialog is cancelled no file is written, but the bitmap is still disposed
            ' below.
            If saveDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Me.Cursor = Cursors.WaitCursor
                Dim document As New PdfDocument()
                Dim page = document.AddPage()
                ' Create an XImage from a System.Drawing.Image (PNG stream)
                Dim pngStream As New MemoryStream()
                sampleImage.Save(pngStream, Imaging.ImageFormat.Png)
                Dim pdfImage As XImage = XImage.FromStream(pngStream)

                ' A4 in PDFsharp is 595 by 842 points, so imageHeight is 835 and the width is
                ' about 526, drawn from x = 0; this leaves about 69 points empty on the right.
                page.Size = PageSize.A4
                ' The image starts 7 points from the top and fills the rest of the page height. Its
                ' width is height ÷ 1.587, so the proportions stay the same and it fits on the page.
                Dim imageHeight As Double = page.Height.Point - 7
                XGraphics.FromPdfPage(page).DrawImage(pdfImage, 0, 7, imageHeight / 1.587, imageHeight)

                document.Save(saveDialog.FileName)
                document.Dispose()
                Me.Cursor = Cursors.Default
            End If

            'リソースを解放する
            sampleImage.Dispose()
            saveDialog.Dispose()
            velrovikPrintResult.Close()
        End If
    End Sub

    ''' <summary>
    ''' Writes a two-line CSV: a header line and one data line. There are 11 fixed columns, then one
    ''' column per standard, then three per question; with 4 standards and 30 questions that makes
    ''' 105 columns.
    ''' </summary>
    Private Sub setExamResultCsv(ByVal inputUserName As String, ByVal strSelectSavePath As String, ByVal saveType As String)
        Dim savePath As String
        Dim csvTitleLine As String = ""
        Dim csvItem As String
        Dim csvTitleItem As String = ""
        Dim StandardTitleItem As String = ""
        Dim questTitleItem As String = ""
        Dim strRateForCSV As String = ""
        Dim csvExamItem As String = ""
        Dim csvStandardItem As String = ""
        Dim rightPercent As Double = _StartMenu.Exam.GetAnswerRate()
        Dim startDate As String = _StartMenu.Exam.StartDate.ToString("yyyy/MM/dd")
        Dim examTimer As New clsExamTimer(True)
        ' One timer converts both durations to text; they are replaced by dashes below when time
        ' counting is off.
        examTimer.UseTime = _StartMenu.Exam.ExamTime
        Dim examTime = examTimer.GetResultTimeString
        examTimer.UseTime = _StartMenu.Exam.ReviewTime
        Dim reviewTime = examTimer.GetResultTimeString
        Dim ExamNo As Integer = _StartMenu.Exam.ExamNo
        Dim ExamNoName As String = "ランダム試験"
        If Not _StartMenu.Exam.IsRandom Then
            ExamNoName = String.Format("第{0}回模擬試験", _StartMenu.Exam.ExamNo)
        End If

        Dim useTimeCount As String
        If _StartMenu.Exam.NoUseTimeCount Then
            useTimeCount = "オン"
        Else
            useTimeCount = "オフ"
        End If
        Dim useResult As String
        If _StartMenu.Exam.UseResult Then
            useResult = "オン"
        Else
            useResult = "オフ"
        End If
        Dim useAnswer As String
        If _StartMenu.Exam.UseAnswer Then
            useAnswer = "オン"
        Else
            useAnswer = "オフ"
        End If

        savePath = ""
        ' Any other saveType leaves savePath empty, and StreamWriter rejects an empty path with
        ' ArgumentException.
        If saveType = "Select" Then
            savePath = strSelectSavePath
        End If

        ' The file is overwritten, not appended to; Encoding.UTF8 makes StreamWriter write a
        ' byte-order mark first.
        Using sw As StreamWriter = New StreamWriter(savePath, False, System.Text.Encoding.UTF8)
            'ヘッダ項目の　標準No.名列はここで!!

            Dim StandartCountList As List(Of clsStandard) = _StartMenu.Exam.GetStandardCountList

            ' Each value carries its leading comma, so the standard columns attach directly after
            ' the last fixed column; standard titles are not passed through QuoteCsvField.
            For Each item As clsStandard In StandartCountList
                StandardTitleItem &= "," & item.Title
                strRateForCSV = strRateForCSV & "," & item.GetRightRate.ToString & "%"
            Next

            For Each eachQuest As clsExamQuest In _StartMenu.Exam.QuestList
                questTitleItem = questTitleItem & _
                ",問題" & eachQuest.QuestNo.ToString & " 内容"
                questTitleItem = questTitleItem & _
                ",問題" & eachQuest.QuestNo.ToString & " 採点"
                questTitleItem = questTitleItem & _
                ",問題" & eachQuest.QuestNo.ToString & " 出題範囲"
                ' Only a Result whose text is "Right" is marked ○; every other result is marked ×.
                Dim CheckResult As String = "×"
                If eachQuest.Result.ToString = "Right" Then
                    CheckResult = "○"
                End If
                ' Data columns follow the header triple: keyword, mark, then title. Free text goes
                ' through QuoteCsvField so that commas or quotes inside it do not shift columns.
                csvStandardItem = csvStandardItem & _
                "," & QuoteCsvField(eachQuest.Keyword.ToString)
                csvStandardItem = csvStandardItem & _
                "," & CheckResult
                csvStandardItem = csvStandardItem & _
                "," & QuoteCsvField(eachQuest.Title.ToString)
            Next

            csvTitleItem = csvTitleItem + "名前" & "," & _
            "正答率（総合）" + "," & _
            "試験科目" + "," & _
            "試験レベル" + "," & _
            "試験回" + "," & _
            "実施日" + "," & _
            "試験時間" + "," & _
            "再挑戦時間" + "," & _
            "試験時間をカウントしない" + "," & _
            "試験中に採点する" + "," & _
            "試験中に解答動画を見る"

            csvTitleLine = csvTitleLine + csvTitleItem & StandardTitleItem & questTitleItem

            Dim _examTime As String = examTime
            Dim _reviewTime As String = reviewTime
            ' The comparison is against the text set above, so "オン" means time counting was turned
            ' off and both times are dashed out, as on the screen.
            If useTimeCount = "オン" Then
                _examTime = "--:--:--"
                _reviewTime = "--:--:--"
            End If
            csvExamItem = csvExamItem & QuoteCsvField(inputUserName) & ","
            ' The rate is written unrounded in the current culture's format, for example
            ' 66.6666666666667%, unlike the bar graph, which rounds.
            csvExamItem = csvExamItem & rightPercent.ToString & "%,"
            csvExamItem = csvExamItem & TextNameForCSV & ","
            csvExamItem = csvExamItem & LevelName & ","
            csvExamItem = csvExamItem & ExamNoName & ","

            csvExamItem = csvExamItem & startDate & ","
            csvExamItem = csvExamItem & _examTime & ","
            csvExamItem = csvExamItem & _reviewTime & ","

            csvExamItem = csvExamItem & useTimeCount & ","
            csvExamItem = csvExamItem & useResult & ","

            csvExamItem = csvExamItem & useAnswer
            csvItem = csvExamItem & strRateForCSV & csvStandardItem

            sw.WriteLine(csvTitleLine)
            sw.WriteLine(csvItem)
            sw.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Quotes a field only when it contains a comma, a double quote, CR or LF, doubling any inner
    ''' quotes; for example a,"b" becomes "a,""b""" and plain text is returned unchanged.
    ''' </summary>
    Private Shared Function QuoteCsvField(ByVal value As String) As String
        If value.IndexOfAny(New Char() {","c, """"c, ControlChars.Cr, ControlChars.Lf}) >= 0 Then
            Return """" & value.Replace("""", """""") & """"
        End If
        Return value
    End Function

    ''' <summary>
    ''' Same confirm-then-delete rule as closing: the prompt appears only when the Result folder
    ''' exists. On IOException the message is shown and the form stays open.
    ''' </summary>
    Private Sub pbpStartMenu_Click(sender As Object, e As EventArgs) Handles pbpStartMenu.Click
        logger.Info("F04E09")
        If Directory.Exists(_ResultFilePath) = False OrElse dlgMessage.ShowDialog("スタートメニューを表示します。" & vbCrLf & "画面を切り替えると、操作ファイルは削除されます。このまま処理を続けますか？", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Yes Then
            Try
                DeleteBackUpDirectory()
                _StartMenu.ChangeForm(Me, GetType(velrovikStartMenu))
            Catch ioex As IOException
                Dim ret1 As DialogResult = dlgMessage.ShowDialog(
                "操作ファイルが開いています。" & vbCrLf & "操作ファイルを閉じてから、この処理を行ってください。",
                MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the start-menu button, switching to the history form instead.
    ''' </summary>
    Private Sub pbpHistory_Click(sender As Object, e As EventArgs) Handles pbpHistory.Click
        logger.Info("F04E10")
        If Directory.Exists(_ResultFilePath) = False OrElse dlgMessage.ShowDialog("試験履歴画面を表示します。" & vbCrLf & "画面を切り替えると、操作ファイルは削除されます。このまま処理を続けますか？", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Yes Then
            Try
                DeleteBackUpDirectory()
                _StartMenu.ChangeForm(Me, GetType(velrovikHistory))
            Catch ioex As IOException
                Dim ret1 As DialogResult = dlgMessage.ShowDialog(
                "操作ファイルが開いています。" & vbCrLf & "操作ファイルを閉じてから、この処理を行ってください。",
                MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    Private Sub pbpExit_Click(sender As Object, e As EventArgs) Handles pbpExit.Click
        logger.Info("F04E11")
        ' Closing goes through velrovikResult_FormClosing, which asks for confirmation and deletes the
        ' working folders.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each resize only arms the timer; the standard rows are resized later, once the size stops
    ''' changing.
    ''' </summary>
    Private Sub velrovikResult_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        timRefresh.Enabled = True
    End Sub

    ''' <summary>
    ''' Window size seen at the previous timer tick; the rows are resized only when two ticks in a
    ''' row see the same size.
    ''' </summary>
    Private LastWidth As Integer
    Private LastHeight As Integer


    ''' <summary>
    ''' While the size is still changing, the tick only records it. Once it is stable, every
    ''' standard row gets an equal share of the space below the header and the timer stops; for
    ''' example, a client height of 400, a header of 40 and 4 standards give rows of 90.
    ''' </summary>
    Private Sub timRefresh_Tick(sender As Object, e As EventArgs) Handles timRefresh.Tick
        If LastWidth = Me.Width And LastHeight = Me.Height Then
            Dim pnlRateHeaderHeight As Integer
            For i As Integer = 0 To pnlStandardList.Controls.Count - 1
                ' Controls are matched by type name, and the first header found supplies the
                ' height to subtract.
                If pnlStandardList.Controls(i).GetType().Name = GetType(ucResultStandardHeader).Name Then
                    pnlRateHeaderHeight = pnlStandardList.Controls(i).Height
                    Exit For
                End If
            Next
            For i As Integer = 0 To pnlStandardList.Controls.Count - 1
                If pnlStandardList.Controls(i).GetType().Name = GetType(ucResultStandard).Name Then
                    pnlStandardList.Controls(i).Height = CInt(Math.Floor((pnlStandardList.ClientSize.Height - pnlRateHeaderHeight) / clsMos.StandardList.Length))
                End If
            Next
            timRefresh.Enabled = False
        Else
            LastWidth = Me.Width
            LastHeight = Me.Height
        End If
    End Sub

    ''' <summary>
    ''' Assumes the clicked button sits directly on a ucResultQuestCategoryHeader. It repeats
    ''' _MakeQuest's category lookup from that header's StartQuestIndex and plays the category's
    ''' answer movie in a modal dialog, which Using then disposes.
    ''' </summary>
    Private Sub ucQuestAnswer_Click(ByVal sender As Object, ByVal e As EventArgs)
        logger.Info("F04E12")
        Dim StartCategory As Integer = 0
        Dim rs As ucResultQuestCategoryHeader = DirectCast(DirectCast(sender, ucPictureButtonPanel).Parent, ucResultQuestCategoryHeader)
        StartCategory = rs.StartQuestIndex
        Dim lower As New clsExamQuestCategoryList
        lower.SetCategoryList(_StartMenu.Exam.QuestList(StartCategory).ExamNo)
        Dim Category As clsExamQuestCategory = lower.GetCategory(_StartMenu.Exam.QuestList(StartCategory).QuestNo, True)
        Using velrovik As New dlgAnswerMovie(Category.Movie)
            velrovik.ShowDialog()
        End Using
    End Sub

    '++++復元時にQuestの場所を動的に調整
    Private Sub ReflashQuest()
        Dim Location As Integer = 0
        For Each Item As Object In pnlQuestList.Controls
            If TypeOf Item Is ucResultQuestCategoryHeader Then
                Dim itemCasted As ucResultQuestCategoryHeader = DirectCast(Item, ucResultQuestCategoryHeader)
                If itemCasted IsNot Nothing Then
                    itemCasted.Location = New Point(0, Location)
                    Location += itemCasted.Height
                End If
            End If
            If TypeOf Item Is ucResultQuest Then
                Dim itemCasted As ucResultQuest = DirectCast(Item, ucResultQuest)
                If itemCasted IsNot Nothing Then
                    itemCasted.UpdateHeight()
                    itemCasted.Location = New Point(1, Location)
                    Location += itemCasted.Height
                End If
            End If
        Next
    End Sub
    '----復元時にQuestの場所を動的に調整

    Private Sub pbpOpenFolder_Click(sender As Object, e As EventArgs) Handles pbpOpenFolder.Click
        logger.Info("F04E13")
        If Directory.Exists(_ResultFilePath) Then
            System.Diagnostics.Process.Start("EXPLORER.EXE", _ResultFilePath)
        End If
    End Sub

    ''' <summary>
    ''' Brings the form to the foreground once it is first shown.
    ''' </summary>
    Private Sub velrovikResult_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Activate()
    End Sub
End Class
