''' <summary>
''' Builds a printable exam result sheet from the exam held by the start menu form. On load it reads
''' that exam and fills a stacked list of per-standard result rows. It lays out the questions, with
''' category header rows, across two panels, fills the exam summary labels, and draws a radar chart
''' of the per-standard correct rates. _MakeQuest also stores, in public fields, where the question
''' list splits between the left and right columns, worked out from project numbers and question
''' positions. All of this runs in the Load handler; the constructor only sets titles and header
''' colors.
''' </summary>
Public Class velrovikPrintResult
    Private _StartMenu As velrovikStartMenu

    ''' <summary>
    ''' _MakeQuest sets these when a question's row (question number plus project number) reaches 21
    ''' or 22. proCase is the project count before the split, leftTaskCount and rightTaskCount are
    ''' the tasks per column and add up to 35, and leftLastRowExists tells whether the left column
    ''' uses a 22nd row.
    ''' </summary>
    Public proCase As Integer = 0
    Public leftTaskCount As Integer = 0
    Public rightTaskCount As Integer = 0
    Public leftLastRowExists As Boolean = False
    Public rightLastRowExists As Boolean = False

    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.Text = clsMos.AppConstName
        lblAppName.Text = clsMos.PrintTitleName
        lblTextName.Text = clsMos.CourseName
        lblLevelName.Text = clsMos.LevelName

        pnlQuestListHeader.BackColor = Color.FromArgb(CInt(37), CInt(94), CInt(188))
        pnlQuestListHeader2.BackColor = Color.FromArgb(CInt(37), CInt(94), CInt(188))

    End Sub

    Private Sub velrovikResult_Load(sender As Object, e As EventArgs) Handles MyBase.Load


        ' The start menu form's default instance supplies the exam, and each _Make method below
        ' reads it through this field, so it must be set before they run.
        _StartMenu = velrovikStartMenu

        Dim standardList As List(Of clsStandard) = _StartMenu.Exam.GetStandardCountList()
        ' Holds one rate per standard, in list order, for the radar chart; an empty standard list
        ' gives an empty array.
        Dim standardRateList(standardList.Count - 1) As Integer
        For category_index As Integer = 0 To standardRateList.Length - 1
            standardRateList(category_index) = standardList(category_index).GetRightRate()
        Next

        _MakeStandard()
        _MakeQuest()
        _MakeExam()

        ' The chart draws the rates in the same order GetStandardCountList returned the standards.
        Dim radar As New clsRadarChart(picRadar)
        radar.IsLergeThumbnail = False
        radar.Radius = 80
        radar.WriteChart(standardRateList)


        ' ラベルのフォントサイズを調整する
        Dim lstPanelName As New List(Of String)
        lstPanelName.Add("pnlStandardList")
        clsCommon.AdjustFont(Me, lstPanelName)
    End Sub

    ''' <summary>
    ''' The time labels show dashes when time counting is off. The review time also shows dashes
    ''' when it was never set (DateTime.MinValue). One clsExamTimer formats both times by
    ''' reassigning UseTime before each call.
    ''' </summary>
    Private Sub _MakeExam()

        If _StartMenu.Exam.IsRandom Then
            lblSelectExam.Text = "ランダム試験"
        Else
            lblSelectExam.Text = String.Format("第{0}回模擬試験", _StartMenu.Exam.ExamNo)
        End If

        Dim timer As New clsExamTimer(True)

        lblStartDate.Text = _StartMenu.Exam.StartDate.ToString("yyyy.MM.dd")
        If _StartMenu.Exam.NoUseTimeCount Then
            lblExamTime.Text = "--:--:--"
        Else
            timer.UseTime = _StartMenu.Exam.ExamTime
            lblExamTime.Text = timer.GetResultTimeString
        End If

        If _StartMenu.Exam.NoUseTimeCount Or _StartMenu.Exam.ReviewTime = DateTime.MinValue Then
            lblReviewTime.Text = "--:--:--"
        Else
            timer.UseTime = _StartMenu.Exam.ReviewTime
            lblReviewTime.Text = timer.GetResultTimeString
        End If

        chkUseTimeCount.Checked = _StartMenu.Exam.NoUseTimeCount
        chkUseResult.Checked = _StartMenu.Exam.UseResult
        chkUseAnswer.Checked = _StartMenu.Exam.UseAnswer

        ' If the rate is fractional, CInt rounds it to the nearest whole number, with halves going
        ' to even, instead of truncating it.
        lblExamRate.Text = CStr(CInt(_StartMenu.Exam.GetAnswerRate()))

    End Sub

    ''' <summary>
    ''' Creates one row control per entry in clsMos.StandardList and stacks them top-down by adding
    ''' each height to setY. standard(i) is read by position, so the exam's standard list needs at
    ''' least that many entries.
    ''' </summary>
    Private Sub _MakeStandard()
        Dim ctr(clsMos.StandardList.Length - 1) As ucPrintResultStandard
        Dim setY As Integer = 0

        Dim standard As List(Of clsStandard) = _StartMenu.Exam.GetStandardCountList

        For i As Integer = 0 To ctr.Length - 1
            ctr(i) = New ucPrintResultStandard
            ctr(i).Location = New Point(0, setY)

            ctr(i).SetData(standard(i))
            setY = setY + ctr(i).Height
        Next
        pnlStandardList.Controls.AddRange(ctr)

    End Sub

    ''' <summary>
    ''' Works in three passes. The first computes the public column-split fields. The second creates
    ''' a header row before each question that opens a category and a row for every question. The
    ''' last places the rows in two panels.
    ''' </summary>
    Private Sub _MakeQuest()
        Dim categorylist As New clsExamQuestCategoryList

        If _StartMenu.Exam.ExamNo <> 99 Then
            categorylist.SetCategoryList(_StartMenu.Exam.ExamNo)
        End If

        Dim questlist As New List(Of ucPrintResultQuest)
        Dim questcount As Integer = 0
        Dim tasklist As New List(Of Integer)
        ' 現在の大問
        Dim current_quest_no As Integer = 1
        ' 現在のカテゴリー最大値
        Dim current_category As Integer
        ' 修正開始時大問
        Dim category_set_task_no As Integer = 35

        ' 起点
        Dim start_pos_task_cnt As Integer = 0

        Dim is_over As Boolean = False

        ' current_category is the project of QuestList(34), the 35th question, which matches
        ' category_set_task_no.
        If _StartMenu.Exam.IsRandom Then
            current_category = (_StartMenu.Exam.QuestList(34).ProjectIndex)
        Else
            current_category = (_StartMenu.Exam.QuestList(34).ProjectNo)
        End If

        '各課題のLabelの作成

        For j As Integer = 0 To CType(_StartMenu.Exam.QuestList.Count - 1, Integer)

            Dim project_no As Integer
            If _StartMenu.Exam.IsRandom Then
                project_no = CType(_StartMenu.Exam.QuestList(j).ProjectIndex, Integer)
                ' tasklist collects the Task of each question whose next question belongs to a
                ' different project, and for the 35th question it adds that question's Task once
                ' more when the count differs from current_category.
                If j < 34 Then
                    current_quest_no = CType(_StartMenu.Exam.QuestList(j + 1).ProjectIndex, Integer)
                Else
                    If tasklist.Count <> current_category Then
                        tasklist.Add(_StartMenu.Exam.QuestList(34).Task)
                    End If
                End If

                If project_no <> current_quest_no Then
                    tasklist.Add(_StartMenu.Exam.QuestList(j).Task)
                End If
            Else
                project_no = CType(_StartMenu.Exam.QuestList(j).ProjectNo, Integer)
                If j < 34 Then
                    current_quest_no = CType(_StartMenu.Exam.QuestList(j + 1).ProjectNo, Integer)
                Else
                    If tasklist.Count <> current_category Then
                        tasklist.Add(_StartMenu.Exam.QuestList(34).Task)
                    End If
                End If

                If project_no <> current_quest_no Then
                    tasklist.Add(_StartMenu.Exam.QuestList(j).Task)
                End If
            End If

            '実質2列目となる大問番号の出現を確認し、その時の状態を保持
            If project_no + (j + 1) = 21 AndAlso _StartMenu.Exam.QuestList(j).ProjectNo <> _StartMenu.Exam.QuestList(j + 1).ProjectNo Then
                proCase = current_quest_no - 1
                leftTaskCount = 21 - proCase
                leftLastRowExists = False

                start_pos_task_cnt = current_category - proCase
                rightTaskCount = current_category + category_set_task_no - (proCase + leftTaskCount) - (start_pos_task_cnt)

                is_over = True
            ElseIf project_no + (j + 1) = 21 AndAlso _StartMenu.Exam.QuestList(j).ProjectNo = _StartMenu.Exam.QuestList(j + 1).ProjectNo Then
                proCase = current_quest_no
                leftTaskCount = 22 - proCase
                leftLastRowExists = True

                start_pos_task_cnt = current_category - proCase
                rightTaskCount = current_category + category_set_task_no - (proCase + leftTaskCount) - (start_pos_task_cnt)

                is_over = True
            ElseIf project_no + (j + 1) = 22 AndAlso is_over = False AndAlso _StartMenu.Exam.QuestList(j).ProjectNo <> _StartMenu.Exam.QuestList(j + 1).ProjectNo Then
                proCase = current_quest_no - 1
                leftTaskCount = 22 - proCase
                leftLastRowExists = True

                start_pos_task_cnt = current_category - proCase
                rightTaskCount = current_category + category_set_task_no - (proCase + leftTaskCount) - (start_pos_task_cnt)

            ElseIf project_no + (j + 1) = 22 AndAlso is_over = False AndAlso _StartMenu.Exam.QuestList(j).ProjectNo = _StartMenu.Exam.QuestList(j + 1).ProjectNo Then
                proCase = current_quest_no
                leftTaskCount = 22 - proCase
                leftLastRowExists = True

                start_pos_task_cnt = current_category - proCase
                rightTaskCount = current_category + category_set_task_no - (proCase + leftTaskCount) - (start_pos_task_cnt)

            End If

        Next

        For i As Integer = 0 To CType(_StartMenu.Exam.QuestList.Count - 1, Integer)
            Dim categoryList2 As New clsExamQuestCategoryList

            categoryList2.SetCategoryList(_StartMenu.Exam.QuestList(i).ExamNo)
            ' GetCategory returns an object only for a question that opens a category. In that
            ' case a header row numbered by questcount goes in before the question's own row,
            ' which is numbered i + 1.
            Dim Category As clsExamQuestCategory = categoryList2.GetCategory(_StartMenu.Exam.QuestList(i).QuestNo, True)
            If Not IsNothing(Category) Then
                questcount = questcount + 1
                Dim ctrlCategory As New ucPrintResultQuest
                ctrlCategory.SetCategoryData(CType(questcount, Short), Category.Title)
                questlist.Add(ctrlCategory)
            End If
            Dim ctrl1 As New ucPrintResultQuest

            ctrl1.SetData(i + 1, _StartMenu.Exam.QuestList(i))
            questlist.Add(ctrl1)
        Next

        '大問作成とPanelDockのコントロール追加
        Dim question_height_array(1) As Integer

        Dim pnlControlArray As Panel()
        pnlControlArray = New Panel() {pnlQuestList, pnlQuestList2}

        Dim pnlDockIndex As Integer = 0
        Dim quest_cnt As Integer = 1
        Dim category_cnt As Integer = 0
        'カテゴリのタスクの開始番号（人間向け）
        Dim CATEGORY_BOTTOM_TASK_NO As New List(Of Integer)
        Dim category_task_no_array As Integer
        Dim category_task_no As Integer = 0
        Dim quest_total As Integer = questlist.Count

        ' Records the 1-based positions of header rows, which the next loop uses to find the
        ' position of the header that follows each header.
        For i As Integer = 0 To questlist.Count - 1
            If questlist(i).IsCategory Then
                CATEGORY_BOTTOM_TASK_NO.Add(i + 1)
            End If
        Next

        For i As Integer = 0 To quest_total - 1
            If questlist(i).IsCategory Then
                category_cnt = category_cnt + 1
                category_task_no = i + 1
                For k As Integer = 1 To CATEGORY_BOTTOM_TASK_NO.Count - 1
                    If CATEGORY_BOTTOM_TASK_NO(k - 1) = category_task_no Then
                        category_task_no_array = CATEGORY_BOTTOM_TASK_NO(k)
                    End If
                Next
            End If

            ' AndAlso binds tighter than OrElse. The list switches to the second panel before the
            ' 22nd row when that row is a header, and otherwise before the 23rd, so the left
            ' column does not end on a header at row 22. Only index 1 is ever set, so later resets
            ' keep all remaining rows in the second panel.
            If quest_cnt = 22 AndAlso questlist(21).IsCategory OrElse quest_cnt = 23 Then
                pnlDockIndex = 1
                quest_cnt = 1
            End If

            If pnlDockIndex >= 2 Then Exit For
            ' Each panel stacks its rows from the top using its own running height in
            ' question_height_array.
            questlist(i).Location = New Point(0, question_height_array(pnlDockIndex))
            pnlControlArray(pnlDockIndex).Controls.Add(questlist(i))
            question_height_array(pnlDockIndex) += questlist(i).Height
            quest_cnt = quest_cnt + 1
        Next

        ' Places each closing label directly under the last row of its column.
        Label15.Location = New Point(0, question_height_array(0))
        Label15.Visible = True
        Label20.Location = New Point(0, question_height_array(1))
        Label20.Visible = True
    End Sub


    Private Sub pnlPrint_Paint(sender As Object, e As PaintEventArgs) Handles pnlPrint.Paint

    End Sub

End Class
