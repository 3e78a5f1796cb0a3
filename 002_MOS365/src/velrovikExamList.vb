''' <summary>
''' Shows a scrollable list of exam questions grouped by section, with a header row for each section
''' and one row per question, plus an exit button that defers to the exam screen. The caller creates
''' the form, calls SetData with the exam screen and the question containers, and then shows it,
''' because the Load handler measures and centers the row controls that SetData has already placed
''' in pnlExamList. SetData builds either a list keyed by exam number times 1000 plus question
''' number, or a plain list of question numbers, depending on the start menu's IsRandom flag. Both
''' SetData and Load read the default instance of velrovikStartMenu for the question list.
''' </summary>
Public Class velrovikExamList

  '=================================
  ' フォーム変数
  '=================================
  Private velrovikExam As velrovikExam
  ''' <summary>
  ''' Default instance of the start menu, whose Exam holds QuestList and IsRandom; it is assigned in
  ''' both Load and SetData, so it is set whichever of them runs first.
  ''' </summary>
  Private _StartMenu As velrovikStartMenu
  ''' <summary>
  ''' Logger for this screen; the exit handler writes event code F03E01 to it.
  ''' </summary>
  Private logger As log4net.ILog = log4net.LogManager.GetLogger("LF03")

  '=================================
  ' フォームロード
  '=================================
  Public Sub New()
    ' この呼び出しはデザイナで必要です。
    InitializeComponent()

    ' InitializeComponent() 呼び出しの後で初期化を追加します。

    Me.DoubleBuffered = True

    'デフォルトのマウススクロールイベント無効化
    pnlExamList.SyncMouseWheel(False)

    pbpExit.SetImageFiles("btn_exam_exit_high.png", "btn_exam_exit_on_high.png", False)

    ' パネルの背景色設定
    ' RGB(68, 114, 196)
    pnlButtom.BackColor = Color.FromArgb(68, 114, 196)
    ' RGB(37, 94, 188)
    pnlHead.BackColor = Color.FromArgb(37, 94, 188)
    ' RGB(227, 235, 249)
    Me.BackColor = Color.FromArgb(227, 235, 249)

  End Sub

  Private Sub velrovikExam_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    'フォームサイズ設定を行う
    Dim rectScreen = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea
    ' The form fills the primary screen's working area, which leaves taskbars uncovered, and the
    ' list panel is then centered horizontally within that width.
    Me.Size = New Size(rectScreen.Width, rectScreen.Height)
    Me.Location = New Point(rectScreen.Left, rectScreen.Top)

    'アプリウィンドウの位置
    pnlExamList.Left = CInt(rectScreen.Width / 2 - pnlExamList.Width / 2)

    ' This uses the default instance of velrovikStartMenu, whose Exam supplies the question list and
    ' the random flag.
    _StartMenu = velrovikStartMenu

    Dim sList As New List(Of String)

    sList.Add(pnlExamList.Name)

    clsCommon.AdjustFont(Me, sList)

    Dim ql As Integer
    Dim qc As Integer
    Dim mc As Integer
    Dim fc As Integer
    Dim fm As Integer

    ' The mark icons of each question row are centered in their column panels, and the column
    ' widths are kept for aligning the header labels. ql, qc and mc end with the values of the
    ' last matching row, and stay 0 if SetData added no rows. Example: pnlFinish 80 wide and
    ' finmark 24 wide put finmark at Floor(56 / 2) = 28.
    For Each ec As Control In pnlExamList.Controls
      If ec.Name = "ucExamListQuest" Then
        ql = CTypeDynamic(Of ucExamListQuest)(ec).lblExam.Left - CTypeDynamic(Of ucExamListQuest)(ec).Margin.Left
        qc = CTypeDynamic(Of ucExamListQuest)(ec).pnlFinish.ClientSize.Width
        fm = CTypeDynamic(Of ucExamListQuest)(ec).finmark.ClientSize.Width
        CTypeDynamic(Of ucExamListQuest)(ec).finmark.Left = CInt(Math.Floor((qc - fm) / 2))
        mc = CTypeDynamic(Of ucExamListQuest)(ec).pnlMark.ClientSize.Width
        fc = CTypeDynamic(Of ucExamListQuest)(ec).mark.ClientSize.Width
        CTypeDynamic(Of ucExamListQuest)(ec).mark.Left = CInt(Math.Floor((mc - fc) / 2))
      End If
    Next

    '"問題","見直し","解答済み"を中央に配置するため移動
    Dim sv As Integer
    ' When the list scrolls, the scrollbar takes width from the right side of the list, so the
    ' right-aligned header labels are moved left by its width.
    If pnlExamList.VerticalScroll.Visible = True Then
      sv = SystemInformation.VerticalScrollBarWidth
    End If
    ' Label1 lines up with the question text: the text's offset inside a row plus the list panel's
    ' offset from the header panel.
    pnlHeadLabel1.Left = CInt(ql + (pnlExamList.Left - pnlHead.Left))
    ' Label3 is centered over the finish column, which sits just left of the mark column at the
    ' right edge, and Label2 over the mark column. Example with pnlHead 730 wide, qc = mc = 80,
    ' label widths 60 and 40 and no scrollbar: Label3 at 730 - 80 - 10 - 60 = 580, Label2 at 730 -
    ' 20 - 40 = 670.
    pnlHeadLabel3.Left = CInt(pnlHead.ClientSize.Width - mc - ((qc - pnlHeadLabel3.ClientSize.Width) / 2) - pnlHeadLabel3.ClientSize.Width - sv)
    pnlHeadLabel2.Left = CInt(pnlHead.ClientSize.Width - ((mc - pnlHeadLabel2.ClientSize.Width) / 2) - pnlHeadLabel2.ClientSize.Width - sv)

    ' With a scrollbar, the header is fixed at 730 by 33 and the AppPanels are shown; without one,
    ' a 1-pixel line is drawn under the last row instead.
    If pnlExamList.VerticalScroll.Visible = True Then
      AppPanel1.Visible = True
      AppPanel2.Visible = True
      pnlHead.MaximumSize = New Size(730, 33)
      pnlHead.Size = New Size(730, 33)
    Else
      AppPanel1.Visible = False
      AppPanel2.Visible = False
      Dim ch As Integer = 0
      ' Only header and question rows are summed, so divider labels added by SetData do not move
      ' the bottom line. Because SetData stacks rows from Y = 0 with no gaps, ch is the Y just
      ' below the last row.
      For i As Integer = 0 To pnlExamList.Controls.Count - 1
        If pnlExamList.Controls(i).Name = "ucExamListHeader" Or pnlExamList.Controls(i).Name = "ucExamListQuest" Then
          ch = ch + pnlExamList.Controls(i).Height
        End If
      Next

      Dim lbl As New Label
      lbl.Dock = DockStyle.None
      lbl.BackColor = SystemColors.ControlDark
      lbl.Location = New Point(0, ch)
      lbl.Margin = New Padding(0)
      lbl.MaximumSize = New Size(0, 1)
      lbl.MinimumSize = New Size(0, 1)
      lbl.Size = New Size(pnlExamList.ClientSize.Width, 1)
      pnlExamList.Controls.Add(lbl)
    End If

  End Sub

  ''' <summary>
  ''' Rows are added in display order, and each row's height is added to sumYp so that the next row
  ''' starts directly below it.
  ''' </summary>
  Public Sub SetData(ByVal velrovikExam As velrovikExam, ByVal questContainerList As List(Of clsExamQuestContainer))

    '全コンテナを探して項目表示

    Dim sumYp As Integer = 0    '総出力基点Y座標
    ' hcnt counts the section headers placed so far and is passed to every question row that
    ' follows.
    Dim hcnt As Integer = 0     '項目カウント
    Dim settop As Boolean = False
    Dim setbtm As Boolean = False
    Dim sqn As Integer = 0

    Me.velrovikExam = velrovikExam
    _StartMenu = velrovikStartMenu

    'ランダムリスト作成
    Dim randomList As New ArrayList
    Dim randomIndexList As New Hashtable
    Dim headers As New ArrayList
    Dim QuestNos As New ArrayList
    Dim qCategoryList As New clsExamQuestCategoryList
    ' In random mode each key is ExamNo * 1000 + QuestNo, so questions from different exams stay
    ' distinct. For each container, every question number of each section containing it is added,
    ' so whole sections are listed rather than only the given questions. Example: a container for
    ' exam 2, question 5, in a section running from 3 to 6, adds keys 2003, 2004, 2005 and 2006.
    If _StartMenu.Exam.IsRandom = True Then
      '問題集
      For i2 = 0 To questContainerList.Count - 1
        qCategoryList.SetCategoryList(questContainerList(i2).ExamQuest.ExamNo)
        For icl0 = 1 To qCategoryList.CategoryList.Count
          For iqno2 = qCategoryList.CategoryList(CShort(icl0)).StartQuestNo To qCategoryList.CategoryList(CShort(icl0)).EndQuestNo
            If qCategoryList.CategoryList(CShort(icl0)).StartQuestNo <= questContainerList(i2).ExamQuest.QuestNo AndAlso questContainerList(i2).ExamQuest.QuestNo <= qCategoryList.CategoryList(CShort(icl0)).EndQuestNo Then
              ' The IndexOf check keeps keys unique when several containers share a section.
              If randomList.IndexOf(questContainerList(i2).ExamQuest.ExamNo * 1000 + iqno2) = -1 Then
                randomList.Add(questContainerList(i2).ExamQuest.ExamNo * 1000 + iqno2)
              End If
            End If
          Next
        Next
        ' QuestNos records the keys of the containers themselves, so their rows can later be told
        ' apart from the other questions of their sections.
        QuestNos.Add(questContainerList(i2).ExamQuest.ExamNo * 1000 + questContainerList(i2).ExamQuest.QuestNo)
      Next

      Dim randomNo As Integer = 0
      For I = 0 To randomList.Count - 1
        ' Splits the key back into its parts; key 2003 gives exam 2 and question 3.
        Dim xExamNo As Integer = CInt(randomList(I) / 1000)
        Dim xQuestNo As Integer = CInt(randomList(I) Mod 1000)
        ' The category list is reloaded for each key's exam, because keys from different exams can
        ' follow one another.
        qCategoryList.SetCategoryList(CShort(xExamNo))
        'このセクション内の最初の項目か？
        Dim wCategory As clsExamQuestCategory = qCategoryList.GetCategory(xQuestNo, True)
        If IsNothing(wCategory) = False Then
          '最初の項目なので、ヘッダーをセット
          hcnt = hcnt + 1

          Dim ucEQH = New ucExamListHeader
          ucEQH.Location = New Point(0, sumYp)
          ucEQH.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
          ucEQH.Width = pnlExamList.ClientSize.Width + 0
          ' A header is added for each QuestList entry that matches both numbers, using that
          ' entry's ProjectIndex. With no match, no header is added and sumYp does not move,
          ' although hcnt has already been raised.
          For j = 0 To _StartMenu.Exam.QuestList.Count - 1
            If xExamNo = _StartMenu.Exam.QuestList(j).ExamNo AndAlso xQuestNo = _StartMenu.Exam.QuestList(j).QuestNo Then
              ucEQH.SetData(wCategory, _StartMenu.Exam.QuestList(j).ProjectIndex)
              sumYp = sumYp + ucEQH.Height
              pnlExamList.Controls.Add(ucEQH)
              headers.Add(sqn)
            End If
          Next
        End If

        Dim ucQuest = New ucExamListQuest

        '上下フラグを設定
        settop = False
        setbtm = False
        If i + 1 < questContainerList.Count Then
          If i = 0 Then
            setbtm = True
          End If
          If i > 0 Then
            Dim wcurCate As clsExamQuestCategory = qCategoryList.GetCategory(questContainerList(i).ExamQuest.QuestNo, True)
            If qCategoryList.GetCategory(questContainerList(i - 1).ExamQuest.QuestNo, True) Is Nothing And IsNothing(wcurCate) = False Then
              setbtm = True
            End If
          End If
          If IsNothing(qCategoryList.GetCategory(questContainerList(i + 1).ExamQuest.QuestNo, True)) = False Then
            settop = True
          End If
        ElseIf i + 1 = questContainerList.Count Then
          settop = True
        ElseIf i + 1 = 35 Then
          settop = True
        End If

        ucQuest = New ucExamListQuest
        Dim qno As Integer = 0
        ucQuest.Location = New Point(0, sumYp)
        ucQuest.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        ucQuest.Width = pnlExamList.ClientSize.Width + 0
        ' qno ends as the last QuestList index that matches both numbers, or 0 if none matches.
        For k = 0 To _StartMenu.Exam.QuestList.Count - 1
          If xExamNo = _StartMenu.Exam.QuestList(k).ExamNo AndAlso xQuestNo = _StartMenu.Exam.QuestList(k).QuestNo Then
            qno = k
          End If
        Next
        ' Rows for the given containers are numbered consecutively by randomNo and passed True.
        ' The other questions of their sections get their position in randomList, False, and
        ' 1-pixel lines drawn at their top and bottom edges.
        If QuestNos.IndexOf(randomList(I)) >= 0 Then
          ucQuest.SetData(randomNo, velrovikExam, _StartMenu.Exam.QuestList(qno), hcnt, settop, setbtm, True)
          randomNo = randomNo + 1
        Else
          ucQuest.SetData(I, velrovikExam, _StartMenu.Exam.QuestList(qno), hcnt, settop, setbtm, False)

          Dim yq1 As Integer = sumYp + ucQuest.Height
          Dim line1 = New Label
          line1.Dock = DockStyle.None
          line1.BackColor = SystemColors.ControlDark
          line1.Location = New Point(0, yq1)
          line1.Margin = New Padding(0)
          line1.MaximumSize = New Size(0, 1)
          line1.MinimumSize = New Size(0, 1)
          line1.Size = New Size(pnlExamList.ClientSize.Width, 1)
          pnlExamList.Controls.Add(line1)

          Dim yq2 As Integer = sumYp
          Dim line2 = New Label
          line2.Dock = DockStyle.None
          line2.BackColor = SystemColors.ControlDark
          line2.Location = New Point(0, yq2)
          line2.Margin = New Padding(0)
          line2.MaximumSize = New Size(0, 1)
          line2.MinimumSize = New Size(0, 1)
          line2.Size = New Size(pnlExamList.ClientSize.Width, 1)
          pnlExamList.Controls.Add(line2)
        End If
        ' Advancing sumYp by the row height makes the next header or row start right below this
        ' one.
        sumYp = sumYp + ucQuest.Height
        pnlExamList.Controls.Add(ucQuest)
      Next
    Else

      ' Without random order, randomList holds bare question numbers and the same section
      ' expansion is done. The condition also requires that the container's QuestIndex does not
      ' exceed the section end.
      For i = 0 To questContainerList.Count - 1
        qCategoryList.SetCategoryList(questContainerList(i).ExamQuest.ExamNo)
        For icl = 1 To qCategoryList.CategoryList.Count
          For iqno = qCategoryList.CategoryList(CShort(icl)).StartQuestNo To qCategoryList.CategoryList(CShort(icl)).EndQuestNo
            If qCategoryList.CategoryList(CShort(icl)).StartQuestNo <= questContainerList(i).ExamQuest.QuestNo AndAlso questContainerList(i).QuestIndex <= qCategoryList.CategoryList(CShort(icl)).EndQuestNo AndAlso questContainerList(i).ExamQuest.QuestNo <= qCategoryList.CategoryList(CShort(icl)).EndQuestNo Then
              '既に登録済の場合はスキップ
              If randomList.IndexOf(iqno) = -1 Then
                randomList.Add(iqno)
              End If
            End If
          Next
        Next
        QuestNos.Add(questContainerList(i).ExamQuest.QuestNo)
      Next

      For i = 0 To randomList.Count - 1
        ' Question number N is read from QuestList(N - 1), so QuestList must be ordered by
        ' question number starting at 1. Example: question 4 uses QuestList(3).
        qCategoryList.SetCategoryList(_StartMenu.Exam.QuestList(CInt(randomList(i) - 1)).ExamNo)
        Dim wCategory As clsExamQuestCategory = qCategoryList.GetCategory(randomList(i), True)
        If IsNothing(wCategory) = False Then
          'このセクション内の最初の項目なので、ヘッダーをセットする
          hcnt = hcnt + 1

          Dim ucEQH = New ucExamListHeader
          ucEQH.Location = New Point(0, sumYp)
          ucEQH.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
          ucEQH.Width = pnlExamList.ClientSize.Width + 0
          ' Unlike random mode, the header here receives the entry's ProjectNo.
          ucEQH.SetData(wCategory, _StartMenu.Exam.QuestList(CInt(randomList(i) - 1)).ProjectNo)
          sumYp = sumYp + ucEQH.Height
          pnlExamList.Controls.Add(ucEQH)
          headers.Add(sqn)
        End If

        Dim ucQuest = New ucExamListQuest

        '上下フラグを設定
        settop = False
        setbtm = False
        If i + 1 < questContainerList.Count Then
          If i = 0 Then
            setbtm = True
          End If
          If i > 0 Then
            Dim wcurCate As clsExamQuestCategory = qCategoryList.GetCategory(questContainerList(i).ExamQuest.QuestNo, True)
            If qCategoryList.GetCategory(questContainerList(i - 1).ExamQuest.QuestNo, True) Is Nothing And IsNothing(wcurCate) = False Then
              setbtm = True
            End If
          End If
          If IsNothing(qCategoryList.GetCategory(questContainerList(i + 1).ExamQuest.QuestNo, True)) = False Then
            settop = True
          End If
        ElseIf i + 1 = questContainerList.Count Then
          settop = True
        ElseIf i + 1 = 35 Then
          settop = True
        End If

        ucQuest = New ucExamListQuest
        ucQuest.Location = New Point(0, sumYp)
        ucQuest.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        ucQuest.Width = pnlExamList.ClientSize.Width + 0
        ' ArrayList.IndexOf matches with Equals on boxed values, and a boxed Integer never equals
        ' a boxed Short, so the cast decides which stored entries can match. A matching row is
        ' numbered by its container's position in QuestNos; otherwise it is numbered by its
        ' question number.
        If QuestNos.IndexOf(CType(randomList(i), Short)) >= 0 Then
          ucQuest.SetData(QuestNos.IndexOf(CType(randomList(i), Short)), velrovikExam, _StartMenu.Exam.QuestList(CInt(randomList(i) - 1)), hcnt, settop, setbtm, True)
        Else
          ucQuest.SetData(CInt(randomList(i)), velrovikExam, _StartMenu.Exam.QuestList(CInt(randomList(i) - 1)), hcnt, settop, setbtm, False)

          Dim yq1 As Integer = sumYp + ucQuest.Height
          Dim line1 = New Label
          line1.Dock = DockStyle.None
          line1.BackColor = SystemColors.ControlDark
          line1.Location = New Point(0, yq1)
          line1.Margin = New Padding(0)
          line1.MaximumSize = New Size(0, 1)
          line1.MinimumSize = New Size(0, 1)
          line1.Size = New Size(pnlExamList.ClientSize.Width, 1)
          pnlExamList.Controls.Add(line1)

          Dim yq2 As Integer = sumYp
          Dim line2 = New Label
          line2.Dock = DockStyle.None
          line2.BackColor = SystemColors.ControlDark
          line2.Location = New Point(0, yq2)
          line2.Margin = New Padding(0)
          line2.MaximumSize = New Size(0, 1)
          line2.MinimumSize = New Size(0, 1)
          line2.Size = New Size(pnlExamList.ClientSize.Width, 1)
          pnlExamList.Controls.Add(line2)
        End If
        sumYp = sumYp + ucQuest.Height
        pnlExamList.Controls.Add(ucQuest)
      Next
    End If

  End Sub

  '=================================
  ' 終了
  '=================================
  Private Sub pbpExit_Click(sender As Object, e As EventArgs) Handles pbpExit.Click
    logger.Info("F03E01")
    ' The exam screen handles the exit, and this page closes only if it sets bReturn. velrovikExam is
    ' set by SetData, so SetData must have been called first.
    Me.velrovikExam.pbpExit_Click(sender, e)

    If Me.velrovikExam.bReturn = True Then
      Me.Close()
    End If
  End Sub
  ''' <summary>
  ''' Adds class style &amp;H200, the Win32 CS_NOCLOSE flag, which disables Close on the window menu
  ''' and the title-bar close button.
  ''' </summary>
  Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
    Get
      Dim cp As CreateParams = MyBase.CreateParams
      cp.ClassStyle = cp.ClassStyle Or &H200
      Return cp
    End Get
  End Property

End Class
