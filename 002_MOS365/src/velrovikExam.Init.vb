' Builds the exam toolbar window's state and lays out its controls when the form is created.
' Fields hold the list of question containers with the indices into it, timing marks, per-instance
' holder objects, and folder paths read once while fields are initialised. The constructor scales
' each control by a factor taken from the display's DPI and picks button image sets by that
' factor. It then places the command buttons right to left from the top-right corner and centres
' the numbered tab panels and the two status buttons. Widths are set before the positions that
' subtract them, and the tab widths are set before they are summed.
Option Explicit On
Option Infer Off

Imports log4net

Partial Public Class velrovikExam
    Inherits System.Windows.Forms.Form

    Private logger As ILog = LogManager.GetLogger("LF02")

    Private _IsTimeOutChecked As Boolean = False

    ''' <summary>
    ''' Holds Date.MinValue until _SetNextBackupTime runs.
    ''' </summary>
    Private _nextBackupTime As Date = Date.MinValue

    ''' <summary>
    ''' Each call moves the next backup moment to one minute after the time of the call, whatever
    ''' value was there before.
    ''' </summary>
    Private Sub _SetNextBackupTime()
        _nextBackupTime = Date.Now + New TimeSpan(0, 1, 0)
    End Sub

    Public IsFormLoaded As Boolean = False
    Public ExamEnd As Boolean = False

#Region "Reviewモードの場合の表示用"
    Public ReadOnly Property IsReview() As Boolean
        Get
            ' True for every review mode except None.
            Return ReviewMode <> ReviewModes.None
        End Get
    End Property

    '項目ごと
    Public ReadOnly Property IsSeparate() As Boolean
        Get
            ' True for review modes other than None and Number. Number counts as review but not as
            ' per-item; None is neither.
            Return ReviewMode <> ReviewModes.None And ReviewMode <> ReviewModes.Number
        End Get
    End Property
#End Region

    Private ReadOnly Property _NowQuest() As clsExamQuest
        Get
            ' Reads the container at _QuestContainerIndex. The List indexer throws
            ' ArgumentOutOfRangeException if the list is empty or the index is past its end, so
            ' the index must be kept inside the list.
            Return _QuestContainerList(_QuestContainerIndex).ExamQuest
        End Get
    End Property

    Private ReadOnly Property _NowCategoryQuest() As clsExamQuest
        Get
            ' Uses _QuestStartNum directly as a zero-based list index, so it has the same range
            ' rule as _QuestContainerIndex.
            Return _QuestContainerList(_QuestStartNum).ExamQuest
        End Get
    End Property

    Private ReadOnly Property Dpi() As Double
        Get
            ' Horizontal DPI over 96, truncated to two decimals and recomputed on every read. For
            ' example, 120 dpi gives 1.25, 144 gives 1.5, and 134 gives 1.3958, which becomes
            ' 139.58, then 139, then 1.39.
            Return Math.Truncate(clsCommon.GetDpi().x / 96.0F * 100.0R) / 100.0R
        End Get
    End Property

    Private _ProgressBarForm As New velrovikExamProgressBar
    Public ExamListForm As velrovikExamList = New velrovikExamList
    Private _QuestContainerList As New List(Of clsExamQuestContainer)
    ''' <summary>
    ''' Position in _QuestContainerList of the question now shown; _NowQuest reads through it.
    ''' </summary>
    Private _QuestContainerIndex As Integer = 0
    Private _QuestStartTime As Date = Date.MinValue                             '問題を開始した時間
    Private _QuestTimeBackup As Date = Date.MinValue                            '問題バックアップ時間
    Private _QuestCategoryList As New clsExamQuestCategoryList
    Private _QuestStartNum As Integer = 0                                       'スタートの問題番号
    Private _QuestEndNum As Integer = 0                                         'エンドの問題番号
    Private _QuestCurrentNum As Integer = 0                                     '現在の問題番号
    Private _QuestCurrentCnt As Integer = 0                                     '現在の問題カウント

    Public ProjectCnt As Integer = 1											'確認用プロジェクトのカウント
    Friend bReturn As Boolean = False
    Public bUcpicture As Boolean = False
    Public IsReset As Boolean = False
    Public ReviewMode As ReviewModes = ReviewModes.None

    Public ReviewClick As Boolean = False
    Private _IsResize As Boolean = False
    Private _AllProjectCount As Integer = 0
    Private ReadOnly _QuestToolTip As New System.Windows.Controls.ToolTip() With {
        .Content = "クリックすると、文字列をコピーできます。"
    }
    Private exambackup As String = ""
    Private _TmpInternetExplorerTypedUrls As New clsOfficeQuest.InternetExplorerTypedURLs
    Private _MacroRegValues As New clsWordQuest.MacroRegValues
    Private _SymbolMruRegValues As New clsWordQuest.SymbolMruRegValues
    Private _EscapeListGal As New clsOfficeQuest.EscapeFile()
    Private _EscapeSourcesXml As New clsOfficeQuest.EscapeFile()
    Private _EscapeAutoCorrect As New clsOfficeQuest.EscapeFile()
    Private _EscapeNormal As New clsOfficeQuest.EscapeFile()
    ''' <summary>
    ''' ReadOnly initialisers run before the constructor body, so these paths are fixed once per
    ''' form instance.
    ''' </summary>
    Private ReadOnly _ThemePath As String = clsMos.GetTemplatesDocumentThemesFolderPath()
    Private ReadOnly _BuildingBlocksPath As String = clsMos.GetDocumentBuildingBlocksFolderPath()
    '#2429 グラフテンプレートパス定義
    Private ReadOnly _ChartsPath As String = clsMos.GetTemplatesChartsFolderPath()
    Private ReadOnly _ThemeColorsPath As String = clsMos.GetDocumentThemesThemeColorsPath()
    Private ReadOnly _ThemeFontsPath As String = clsMos.GetDocumentThemesThemeFontsPath()
    Private ReadOnly _QuickStylesPath As String = clsMos.GetQuickStylesPath()

    Public Sub New()
        InitializeComponent()

        Me.Icon = clsMosBase.GetMainIcon
        Text = clsMos.AppConstName

        DefaultInstructionFormHeight = 0


        'OfficeのインスタンスはExcel優先で作成
        _OfcApp = CType(System.Activator.CreateInstance(clsMos.GetOfficeType()), clsOfficeWindow)

        ' Must be set before the Exam flags are read further down to choose the button layout.
        _StartMenu = velrovikStartMenu
        ' Scaled with CInt, which rounds half to even: at 1.25, 150 gives 187.5, which rounds to
        ' 188.
        Me.Height = CInt(Dpi * 150)

        Dim scr As Rectangle = Screen.PrimaryScreen.WorkingArea

        ' Width is pinned to the primary screen's working-area width; only the height can vary,
        ' between 150 and 300 scaled pixels.
        MaximumSize = New Size(scr.Width, CInt(Dpi * 300))
        MinimumSize = New Size(scr.Width, CInt(Dpi * 150))

#Region "パネルの位置設定"
        pnlQuest.Height = CInt(Dpi * 124)
        pnlQuest.Location = New Point(0, CInt(Dpi * 34))

        lblTime.Height = CInt(Dpi * 20)
        lblTime.Width = CInt(Dpi * 98)
        pbpExamList.Height = CInt(Dpi * 20)

        ' Factors other than the four standard steps get 10 extra pixels. For example, 1.39 gives
        ' 132 + 10 = 142.
        If Me.Dpi <> 1 And Me.Dpi <> 1.25 And Me.Dpi <> 1.5 And Me.Dpi <> 1.75 Then
            pbpExamList.Width = CInt(Dpi * 95) + 10
        Else
            pbpExamList.Width = CInt(Dpi * 95)
        End If

        lblTime.Location = New Point(CInt(Dpi * 17), CInt(Dpi * 8))
        pbpExamList.Location = New Point(CInt(Dpi * 120), CInt(Dpi * 8))

        TimeBorder.Height = lblTime.Height + 2
        TimeBorder.Width = lblTime.Width + 2
        TimeBorder.Location = New Point(lblTime.Location.X - 1, lblTime.Location.Y - 1)
#End Region

#Region "FontSetの位置設定"
        UcPictureButtonPanel1.Width = CInt(Dpi * 20)
        UcPictureButtonPanel1.Height = CInt(Dpi * 20)
        ResetForm.Width = CInt(Dpi * 20)
        ResetForm.Height = CInt(Dpi * 20)

        FontSet.Width = CInt(Dpi * 30)
        FontSet.Height = CInt(Dpi * 40)
        FontSet.MaximumSize = New Drawing.Size(CInt(Dpi * 30), CInt(Dpi * 50))
        FontSet.MinimumSize = New Drawing.Size(CInt(Dpi * 30), CInt(Dpi * 50))
        FontSet.BackgroundImageLayout = ImageLayout.None
        ' A factor from 1.25 up to just below 1.5 uses the _125 images, and anything from 1.5 up
        ' uses the _150 set. A factor below 1 matches no branch and keeps the images the buttons
        ' already have.
        If Me.Dpi >= 1 And Me.Dpi < 1.25 Then
            UcPictureButtonPanel1.SetImageFiles("button_down.png", "button_down_on.png", False)
            ResetForm.SetImageFiles("button_dock.png", "button_dock_on.png", False)
            FontSet.SetImageFiles("font_set.png", "font_set_on.png", False)
        ElseIf Me.Dpi >= 1.25 And Me.Dpi < 1.5 Then
            UcPictureButtonPanel1.SetImageFiles("button_down_125.png", "button_down_on_125.png", False)
            ResetForm.SetImageFiles("button_dock_125.png", "button_dock_125_on.png", False)
            FontSet.SetImageFiles("font_set_125.png", "font_set_125_on.png", False)
        ElseIf Me.Dpi = 1.5 Then
            UcPictureButtonPanel1.SetImageFiles("button_down_150.png", "button_down_on_150.png", False)
            ResetForm.SetImageFiles("button_dock_150.png", "button_dock_150_on.png", False)
            FontSet.SetImageFiles("font_set_150.png", "font_set_150_on.png", False)
        ElseIf Me.Dpi > 1.5 Then
            UcPictureButtonPanel1.SetImageFiles("button_down_150.png", "button_down_on_150.png", False)
            ResetForm.SetImageFiles("button_dock_150.png", "button_dock_150_on.png", False)
            FontSet.SetImageFiles("font_set_150.png", "font_set_150_on.png", False)
        End If

        ' At factor 1 the designer positions are kept.
        If Me.Dpi <> 1 Then
            ResetForm.Location = New Point(Me.Width - (ResetForm.Width + 20), CInt(Dpi * 6))
            UcPictureButtonPanel1.Location = New Point(Me.Width - (UcPictureButtonPanel1.Width + ResetForm.Width + 25), CInt(Dpi * 6))

            FontSet.Location = New Point(0, CInt(Dpi * 80))
        End If
#End Region

        pbpSaiten.Height = CInt(Dpi * 20)
        pbpAnime.Height = CInt(Dpi * 20)
        pbpStop.Height = CInt(Dpi * 20)
        pbpExit.Height = CInt(Dpi * 20)
        pbpReset.Height = CInt(Dpi * 20)
        pbpExamNext.Height = CInt(Dpi * 20)
        NextFont.Height = CInt(Dpi * 20)

        Label2.Height = CInt(Dpi * 20)
        Label2.Width = CInt(Dpi * 50)

        ' Up to 1.5, only non-standard factors get the extra 10 pixels on the two Next controls.
        ' Above 1.5, the five command buttons are also widened to 90 scaled pixels. At factor 1
        ' neither branch runs.
        If Me.Dpi <> 1 And Me.Dpi <= 1.5 Then
            If Me.Dpi <> 1 And Me.Dpi <> 1.25 And Me.Dpi <> 1.5 Then
                pbpExamNext.Width = CInt(Dpi * 104) + 10
                NextFont.Width = CInt(Dpi * 104) + 10
            Else
                pbpExamNext.Width = CInt(Dpi * 104)
                NextFont.Width = CInt(Dpi * 104)
            End If

        ElseIf Me.Dpi <> 1 And Me.Dpi > 1.5 Then
            pbpExamNext.Width = CInt(Dpi * 104)
            NextFont.Width = CInt(Dpi * 104)
            pbpSaiten.Width = CInt(Dpi * 90)
            pbpAnime.Width = CInt(Dpi * 90)
            pbpStop.Width = CInt(Dpi * 90)
            pbpExit.Width = CInt(Dpi * 90)
            pbpReset.Width = CInt(Dpi * 90)
        End If

        ' Buttons are placed right to left, each left edge being the previous left minus the
        ' button's own width and a 5-pixel gap. For example, panel X 1800 and Next width 104 give
        ' NextLeft 1691.
        Dim NextLeft As Integer = UcPictureButtonPanel1.Location.X - (pbpExamNext.Width + 5)

        Dim ResetLeft As Integer = NextLeft - (pbpReset.Width + 5)
        Dim ExitLeft As Integer = ResetLeft - (pbpExit.Width + 5)
        Dim StopLeft As Integer = ExitLeft - (pbpStop.Width + 5)

        ' With answers off and results on, the animation button is hidden and the scoring button
        ' takes the slot just left of Stop. Otherwise scoring sits left of the animation button,
        ' and Label2 is always left of scoring.
        If Not (_StartMenu.Exam.UseAnswer) AndAlso _StartMenu.Exam.UseResult Then
            pbpAnime.Visible = False
            pbpSaiten.Visible = True
            Dim AnimeLeft As Integer = StopLeft - (pbpAnime.Width + 5)
            Dim SaitenLeft As Integer = StopLeft - (pbpSaiten.Width + 5)
            Dim AnsLeft As Integer = SaitenLeft - (Label2.Width + 5)

            pbpSaiten.Location = New Point(SaitenLeft, CInt(Dpi * 7))
            pbpAnime.Location = New Point(AnimeLeft, CInt(Dpi * 7))
            Label2.Location = New Point(AnsLeft, CInt(Dpi * 7))
        Else
            Dim AnimeLeft As Integer = StopLeft - (pbpAnime.Width + 5)
            Dim SaitenLeft As Integer = AnimeLeft - (pbpSaiten.Width + 5)
            Dim AnsLeft As Integer = SaitenLeft - (Label2.Width + 5)

            pbpSaiten.Location = New Point(SaitenLeft, CInt(Dpi * 7))
            pbpAnime.Location = New Point(AnimeLeft, CInt(Dpi * 7))
            Label2.Location = New Point(AnsLeft, CInt(Dpi * 7))
        End If

        pbpStop.Location = New Point(StopLeft, CInt(Dpi * 7))
        pbpExit.Location = New Point(ExitLeft, CInt(Dpi * 7))
        pbpReset.Location = New Point(ResetLeft, CInt(Dpi * 7))
        pbpExamNext.Location = New Point(NextLeft, CInt(Dpi * 7))
        NextFont.Location = New Point(NextLeft, CInt(Dpi * 7))

        PanelLeft.Height = CInt(Dpi * 124)
        PanelRight.Height = CInt(Dpi * 124)
        ' Offset from a 125-pixel baseline of the left panel's width, used to shift the
        ' previous-item buttons.
        Dim bufPreNext As Integer = PanelLeft.Width - 125
        If Me.Dpi <> 1 Then
            PanelRight.Location = New Point(Me.Width - PanelRight.Width, 0)
        End If

        pbpPreOverview.Height = CInt(Dpi * 15)
        pbpPreOverview.Width = CInt(Dpi * 50)
        pbpPreTask.Height = CInt(Dpi * 20)
        pbpPreTask.Width = CInt(Dpi * 50)
        pbpNextOverview.Height = CInt(Dpi * 15)
        pbpNextOverview.Width = CInt(Dpi * 50)
        pbpNextTask.Height = CInt(Dpi * 20)
        pbpNextTask.Width = CInt(Dpi * 50)

        If Me.Dpi <> 1 Then
            pbpPreTask.Location = New Point(135 + bufPreNext - 1, CInt(Dpi * 4))
            pbpPreOverview.Location = New Point(135 + bufPreNext, CInt(Dpi * 4))
        End If
        pbpNextOverview.BringToFront()
        pbpPreOverview.BringToFront()
        ' Right-aligns pbpPreTask 10 pixels inside PanelLeft, using pbpNextTask's width, which is
        ' set equal to pbpPreTask's above.
        pbpPreTask.Location = New Point(PanelLeft.Right - 10 - pbpNextTask.Width, CInt(Dpi * 4))
        pbpNextTask.Location = New Point(PanelRight.Left + 5, CInt(Dpi * 4))

        upt1.Width = CInt(Dpi * 100)
        upt2.Width = CInt(Dpi * 100)
        upt3.Width = CInt(Dpi * 100)
        upt4.Width = CInt(Dpi * 100)
        upt5.Width = CInt(Dpi * 100)
        upt6.Width = CInt(Dpi * 100)
        upt7.Width = CInt(Dpi * 100)
        upt8.Width = CInt(Dpi * 100)

        Dim wsum As Integer = 0
        ' Sums the widths of the ucPictureTabPanel controls in Controls order. Between two
        ' adjacent tab panels the gap is the larger of the first one's right margin and the next
        ' one's left margin, not their sum.
        For c As Integer = 0 To Controls.Count - 1
            If Controls(c).GetType().Name = "ucPictureTabPanel" Then
                wsum += Controls(c).Width
                If Controls(c + 1).GetType().Name = "ucPictureTabPanel" Then
                    If Controls(c).Margin.Right > Controls(c + 1).Margin.Left Then
                        wsum += Controls(c).Margin.Right
                    Else
                        wsum += Controls(c + 1).Margin.Left
                    End If
                End If
            End If
        Next

        ' Left offset that centres the tab strip. For example, a form width of 1920 and wsum of
        ' 808 give 556.
        Dim stLeft As Integer = (Me.Width - wsum) / 2

        ' Uses the same gap rule as the summing pass, so the laid-out strip spans exactly wsum
        ' pixels starting at stLeft.
        For c As Integer = 0 To Controls.Count - 1
            If Controls(c).GetType().Name = "ucPictureTabPanel" Then
                Controls(c).Left = stLeft
                stLeft += Controls(c).Width
                If Controls(c + 1).GetType().Name = "ucPictureTabPanel" Then
                    If Controls(c).Margin.Right > Controls(c + 1).Margin.Left Then
                        stLeft += Controls(c).Margin.Right
                    Else
                        stLeft += Controls(c + 1).Margin.Left
                    End If
                End If
            End If
        Next

        ' Only Y is set here; X comes from the centring pass above.
        upt1.Location = New Point(upt1.Location.X, CInt(Dpi * 37))
        upt2.Location = New Point(upt2.Location.X, CInt(Dpi * 37))
        upt3.Location = New Point(upt3.Location.X, CInt(Dpi * 37))
        upt4.Location = New Point(upt4.Location.X, CInt(Dpi * 37))
        upt5.Location = New Point(upt5.Location.X, CInt(Dpi * 37))
        upt6.Location = New Point(upt6.Location.X, CInt(Dpi * 37))
        upt7.Location = New Point(upt7.Location.X, CInt(Dpi * 37))
        upt8.Location = New Point(upt8.Location.X, CInt(Dpi * 37))

        labelBase.Height = CInt(Dpi * 62)
        ' The backing label spans the whole tab strip and starts at upt1's left edge.
        labelBase.Width = wsum
        labelBase.Location = New Point(upt1.Left, CInt(Dpi * 31))

        pbpKanryo.Height = CInt(Dpi * 18)
        pbpKanryo.Width = CInt(Dpi * 160)
        pbpHusen.Height = CInt(Dpi * 18)
        pbpHusen.Width = CInt(Dpi * 160)

        PinBlue.Width = CInt(Dpi * 15)
        PinBlue.Height = CInt(Dpi * 15)
        CheckBlue.Width = CInt(Dpi * 15)
        CheckBlue.Height = CInt(Dpi * 15)

        KanryoBorder.Height = pbpKanryo.Height + 2
        KanryoBorder.Width = pbpKanryo.Width + 2
        HusenBorder.Height = pbpKanryo.Height + 2
        HusenBorder.Width = pbpKanryo.Width + 2

        ' Extra icon width beyond 15 pixels after scaling. It is 0 at factor 1; at 1.5, CInt(22.5)
        ' gives 22, so the extra is 7.
        Dim BlueWidthBuff As Integer = CheckBlue.Width - 15

        Dim pnlWidth As Integer = KanryoBorder.Width + HusenBorder.Width
        ' The two bordered status buttons are centred as a pair, each border 2 pixels larger than
        ' its button.
        Dim AllLeft As Integer = (Me.Width - pnlWidth) / 2

        pbpKanryo.Location = New Point(AllLeft + 1, CInt(Dpi * 95))
        KanryoBorder.Location = New Point(AllLeft, CInt(Dpi * 95) - 1)

        ' Left padding keeps the button text clear of the check icon drawn over it.
        pbpKanryo.Padding = New Windows.Forms.Padding(CInt(Dpi * 15) + BlueWidthBuff, 0, 0, 0)

        pbpHusen.Location = New Point(pbpKanryo.Right + 1, CInt(Dpi * 95))
        HusenBorder.Location = New Point(pbpKanryo.Right, CInt(Dpi * 95) - 1)
        pbpHusen.Padding = New Windows.Forms.Padding(CInt(Dpi * 15) + BlueWidthBuff, 0, 0, 0)

        ' Icons sit 25 pixels plus the extra width in from each button's left edge, matching the
        ' padding above.
        PinBlue.Location = New Point(pbpHusen.Left + 25 + BlueWidthBuff, CInt(Dpi * 97))
        CheckBlue.Location = New Point(pbpKanryo.Left + 25 + BlueWidthBuff, CInt(Dpi * 97))

        ' The 150 images are used at every DPI factor; the PictureBox size set above bounds them.
        PinBlue.Image = clsCommon.GetImageFromFile("pin_blue_150.png")
        CheckBlue.Image = clsCommon.GetImageFromFile("check_blue_150.png")

        ' Each icon's background is matched to the button under it so the icon blends in.
        PinBlue.BackColor = pbpHusen.BackColor
        CheckBlue.BackColor = pbpKanryo.BackColor

        ' Each tab gets a full-width digit label plus the right and miss images.
        upt1.init("１", "btn_result_quest_case_right.png", "btn_result_quest_case_miss.png", False, False)
        upt2.init("２", "btn_result_quest_case_right.png", "btn_result_quest_case_miss.png", False, False)
        upt3.init("３", "btn_result_quest_case_right.png", "btn_result_quest_case_miss.png", False, False)
        upt4.init("４", "btn_result_quest_case_right.png", "btn_result_quest_case_miss.png", False, False)
        upt5.init("５", "btn_result_quest_case_right.png", "btn_result_quest_case_miss.png", False, False)
        upt6.init("６", "btn_result_quest_case_right.png", "btn_result_quest_case_miss.png", False, False)
        upt7.init("７", "btn_result_quest_case_right.png", "btn_result_quest_case_miss.png", False, False)
        upt8.init("８", "btn_result_quest_case_right.png", "btn_result_quest_case_miss.png", False, False)

        _StartMenu = velrovikStartMenu

        pbpExamList.Visible = True

    End Sub

End Class
