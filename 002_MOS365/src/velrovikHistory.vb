' Shows the user's exam history as a scrollable list and lets them open a past result, refresh the
' list after a delete, return to the start menu or quit. The constructor sets colours, images and
' button images, and the Load event builds the list through _MakeResult. A delete click reruns
' _MakeResult to rebuild the list. A row click loads that exam into the start-menu form's Exam
' property, clears the backup folder and switches to the result form. Closing a visible history
' form also closes the start menu, and the close is cancelled unless the start menu reports
' MutexClosed.
Imports log4net

Public Class velrovikHistory

    ''' <summary>
    ''' The start-menu form, used to hand over the chosen exam, to switch forms and to close the
    ''' application.
    ''' </summary>
    Private _StartMenu As velrovikStartMenu     'スタートメニューフォーム
    ''' <summary>
    ''' Replaced on every _MakeResult call, so a row click reads through the instance from the
    ''' latest rebuild.
    ''' </summary>
    Private _Data As clsHistory            '履歴データ
    ''' <summary>
    ''' Each handler below logs a fixed event code through this logger before acting.
    ''' </summary>
    Private logger As ILog = LogManager.GetLogger("LF06")

    Public Sub New()
        Me.InitializeComponent()

        Me.Icon = clsMosBase.GetMainIcon()

        '---------------------------------------
        ' タイトル表示
        '---------------------------------------
        Me.Text = clsMos.AppConstName

        ' This is the default instance of the start-menu form, shared with the velrovikStartMenu
        ' references below.
        _StartMenu = velrovikStartMenu

        Me.pnlHeader.BackColor = Color.White
        Me.lblHeadLine.BackColor = Color.FromArgb(&HFF90B2E2)
        picTitle.Image = clsCommon.GetImageFromFile("bg_history_title.png")
        pnlResultListHeader.BackgroundImage = clsCommon.GetImageFromFile("bg_result_panel_header.png")
        lblExamNo.BackgroundImage = clsCommon.GetImageFromFile("bg_result_panel_header.png")
        lblCount.BackgroundImage = clsCommon.GetImageFromFile("bg_result_panel_header.png")
        lblStartDate.BackgroundImage = clsCommon.GetImageFromFile("bg_result_panel_header.png")
        lblRate.BackgroundImage = clsCommon.GetImageFromFile("bg_result_panel_header.png")

        Me.pnlResultList.BackColor = Color.FromArgb(&HFFDCE6F5)
        Me.BackColor = Color.FromArgb(&HFFDCE6F5)
        Me.pnlFooter.BackColor = Color.FromArgb(68, 114, 196)

        'フッダボタン
        pbpStartMenu.SetImageFiles("btn_to_start_menu.png", "btn_to_start_menu_on.png", "btn_to_start_menu_on.png", "btn_to_start_menu_on.png")

        pbpExit.SetImageFiles("btn_exit.png", "btn_exit_on.png", "btn_exit_on.png", "btn_exit_on.png")

        'マウスホイールの設定
        pnlResultList.SyncMouseWheel(True)
    End Sub

    '===========================================================================
    ' フォームロード
    '===========================================================================
    Private Sub velrovikHistory_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The list is built here, not in the constructor, so rows are created once the form is
        ' about to show.
        _MakeResult()
    End Sub

    '===========================================================================
    ' フォームサイズ変更
    '===========================================================================
    Private Sub velrovikHistory_sizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
        'スクロールバーの表示による結果部分サイズ調整
        If Me.pnlResultList.VerticalScroll.Visible = True Then
            ' When the list's vertical scrollbar is showing, appPanel1 is shown and the column
            ' header widens from 1097 to 1098. The end of _MakeResult repeats this rule, so keep
            ' the two in step.
            Me.appPanel1.Visible = True
            Me.pnlResultListHeader.Size = New Size(1098, 30)
        Else
            Me.appPanel1.Visible = False
            Me.pnlResultListHeader.Size = New Size(1097, 30)
        End If
    End Sub

    '===========================================================================
    ' 結果データ作成
    '===========================================================================
    Private Sub _MakeResult()

        ' A new history object is read on every rebuild, so the list after a delete reflects what
        ' ReadListXml returns at that moment.
        _Data = New clsHistory()

        _Data.ReadListXml()

        ' The old rows are copied into an array before Clear, because Clear only detaches
        ' controls. Each one is then disposed from the copy rather than from the live collection.
        ' With no controls the array bound is -1 and the loop does nothing.
        Dim oldControls(Me.pnlResultList.Controls.Count - 1) As Control
        Me.pnlResultList.Controls.CopyTo(oldControls, 0)
        Me.pnlResultList.Controls.Clear()
        For Each oldControl In oldControls
            oldControl.Dispose()
        Next

        Dim dpi = clsCommon.GetDpi().x
        ' For example, 144 dpi gives 1.5, so the 9 point fonts become Floor(9/1.5)=6 and the 11.25
        ' point title becomes Floor(7.5)=7. At 96 dpi they stay 9 and 11.
        Dim zoomRate As Double = dpi / 96.0F

        ' A running row number across all exams, passed to SetData and used for TabIndex as
        ' recCount+1.
        Dim recCount As Integer = 1
        For Each examNo In _Data.ExamList.Items.Keys
            ' cnt starts at the exam's attempt count and drops by one per row. With three
            ' attempts, the rows read 3回目, 2回目 and 1回目, and only the last row (cnt=1) gets a
            ' header panel.
            Dim cnt = _Data.ExamList.Items(examNo).Count

            For Each key In _Data.ExamList.Items(examNo).Keys
                Dim pnlR As New Panel
                Dim ucRes As New ucResultExam
                ' A width of 0 in both limits leaves the width free for docking while pinning the
                ' height to the control's designed height.
                ucRes.MinimumSize = New Size(0, ucRes.Height)
                ucRes.MaximumSize = New Size(0, ucRes.Height)
                ucRes.TabStop = False
                ucRes.Dock = DockStyle.Top
                ucRes.SetData(recCount, _Data.ExamList.Items(examNo)(key))

                ' Only the final row of each exam builds the title panel. The other rows hide
                ' their exam-number label instead.
                If cnt <= 1 Then
                    pnlR.BackgroundImage = clsCommon.GetImageFromFile("bg_history_exam_header_title.png")
                    pnlR.Width = pnlR.BackgroundImage.Width
                    pnlR.Height = pnlR.BackgroundImage.Height
                    pnlR.TabStop = False
                    pnlR.MinimumSize = New Size(0, pnlR.Height)
                    pnlR.MaximumSize = New Size(0, pnlR.Height)
                    pnlR.Dock = DockStyle.Top
                    pnlR.TabIndex = 0

                    ' Two 1-pixel labels draw the left and right borders of the title panel. The
                    ' right one copies the row's lblRight position so the borders line up.
                    Dim lblL As New Label
                    lblL.Location = New Point(0, 0)
                    lblL.Size = New Size(1, 34)
                    lblL.Anchor = AnchorStyles.Left
                    lblL.BackColor = Color.FromArgb(&HFF90B2F2)
                    lblL.Visible = True
                    pnlR.Controls.Add(lblL)

                    Dim lblR As New Label
                    lblR.Location = ucRes.lblRight.Location
                    lblR.Size = New Size(1, 34)
                    lblR.Anchor = AnchorStyles.Right
                    lblR.BackColor = Color.FromArgb(&HFF90B2F2)
                    lblR.BringToFront()
                    lblR.Visible = True
                    pnlR.Controls.Add(lblR)

                    ' The bottom 1-pixel line is docked, with its height pinned to 1 so docking
                    ' cannot stretch it.
                    Dim linePnl As New Label
                    linePnl.BackColor = Color.FromArgb(&HFF90B2F2)
                    linePnl.Dock = DockStyle.Bottom
                    linePnl.ForeColor = SystemColors.ControlText
                    linePnl.Location = New Point(0, 25)
                    linePnl.Margin = New Padding(0)
                    linePnl.MaximumSize = New Size(0, 1)
                    linePnl.MinimumSize = New Size(0, 1)
                    linePnl.Size = New Size(1097, 1)

                    pnlR.Controls.Add(linePnl)

                    Dim lblNo As New Label
                    lblNo.Location = New Point(42, 9)
                    lblNo.Size = New Size(142, 17)
                    ' The random-exam number gets its own caption. Any other number is shown as
                    ' the ordinal of the practice exam.
                    If CInt(examNo) = clsMosBase.ExamRandomNo Then
                        lblNo.Text = $"ランダム試験"
                    Else
                        lblNo.Text = $"第{CInt(examNo)}回模擬試験"
                    End If
                    lblNo.Font = New Font("メイリオ", CSng(Math.Floor(11.25 / zoomRate)), FontStyle.Bold)
                    lblNo.BackColor = Color.White
                    lblNo.Visible = True

                    pnlR.Controls.Add(lblNo)
                Else
                    ucRes.lblExamNo.Visible = False
                End If

                ucRes.lblCount.Text = $"{CStr(cnt)}回目"

                ucRes.TabIndex = recCount + 1
                ' Both row events go to this form. A delete click ends in a full rebuild, which
                ' disposes this row.
                AddHandler ucRes.UserResultClick, AddressOf ucResultExam_MouseUp
                AddHandler ucRes.UserDeleteClick, AddressOf ucDeleteExam_MouseUp
                Me.pnlResultList.Controls.Add(ucRes)

                If cnt <= 1 Then
                    ' A Top-docked control added later stacks above those added before it. Adding
                    ' the title panel after the exam's last row therefore places it above that
                    ' exam's rows.
                    Me.pnlResultList.Controls.Add(pnlR)
                End If

                cnt -= 1
                recCount += 1

                ucRes.lblCount.Font = New Font("メイリオ", CSng(Math.Floor(9 / zoomRate)), FontStyle.Bold)
                ucRes.lblStartDate.Font = New Font("メイリオ", CSng(Math.Floor(9 / zoomRate)), FontStyle.Bold)

            Next

        Next

        'ヘッダーサイズ調整
        Me.pnlResultList.VerticalScroll.Value = Me.pnlResultList.VerticalScroll.Minimum
        ' The scroll position is reset first, then the header width and appPanel1 follow the same
        ' scrollbar rule as the SizeChanged handler.
        If pnlResultList.VerticalScroll.Visible Then
            appPanel1.Visible = True
            pnlResultListHeader.Size = New Size(1098, 30)
        Else
            appPanel1.Visible = False
            pnlResultListHeader.Size = New Size(1097, 30)
        End If

        ' The column-header labels use the same DPI division as the row fonts.
        Me.lblCount.Font = New Font("メイリオ", Math.Floor(9 / zoomRate), FontStyle.Regular, GraphicsUnit.Point, 128)
        Me.lblStartDate.Font = New Font("メイリオ", Math.Floor(9 / zoomRate), FontStyle.Regular, GraphicsUnit.Point, 128)
        Me.lblRate.Font = New Font("メイリオ", Math.Floor(9 / zoomRate), FontStyle.Regular, GraphicsUnit.Point, 128)
        Me.lblExamNo.Font = New Font("メイリオ", Math.Floor(9 / zoomRate), FontStyle.Regular, GraphicsUnit.Point, 128)
    End Sub

    '===========================================================================
    ' 結果クリック
    '===========================================================================
    Public Sub ucResultExam_MouseUp(sender As Object, e As EventArgs)
        logger.Info("F06E01")
        ' Exam is cleared before loading. If ReadExamXml returns Nothing, Exam stays empty and the
        ' form does not switch, but the backup folder is still cleared.
        _StartMenu.Exam = Nothing
        _StartMenu.Exam = _Data.ReadExamXml(CType(sender, ucResultExam).XmlIndex)
        _clearBackupDirectory()

        If IsNothing(_StartMenu.Exam) = False Then
            ' Called on the default start-menu instance, the same object held in _StartMenu.
            velrovikStartMenu.ChangeForm(Me, velrovikResult.GetType)
        End If
    End Sub

    '--------------------------------------------------------------------------------------------------------------
    ' バックアップフォルダのファイルを削除
    '--------------------------------------------------------------------------------------------------------------
    Private Sub _clearBackupDirectory()

        Dim path = IO.Path.Combine(clsMosBase.GetHistoyFolderPath, "backup")
        If IO.Directory.Exists(path) Then
            ' Every file in the backup tree is deleted first, then the folder and its subfolders
            ' are removed recursively.
            For Each filename In IO.Directory.GetFiles(path, "*", IO.SearchOption.AllDirectories)
                IO.File.Delete(filename)
            Next

            IO.Directory.Delete(path, True)
        End If

    End Sub

    '===========================================================================
    ' 結果削除クリック
    '===========================================================================
    Public Sub ucDeleteExam_MouseUp(sender As Object, e As EventArgs)
        logger.Info("F06E02")
        ' Nothing is deleted here. The list is hidden while _MakeResult rebuilds it from the XML,
        ' with appPanel1 hidden and restored around the rebuild when the scrollbar is showing.
        Me.Cursor = Cursors.WaitCursor
        Me.pnlResultList.Visible = False
        If Me.pnlResultList.VerticalScroll.Visible = True Then Me.appPanel1.Visible = False
        _MakeResult()
        Me.pnlResultList.Visible = True
        If Me.pnlResultList.VerticalScroll.Visible = True Then Me.appPanel1.Visible = True

        Me.Cursor = Cursors.Default
    End Sub

    '===========================================================================
    ' スタートメニュー戻る
    '===========================================================================
    Private Sub pbpStartMenu_Click(sender As Object, e As EventArgs) Handles pbpStartMenu.Click
        logger.Info("F06E03")
        ' Hands control back to the start-menu form through its form-switching method.
        _StartMenu.ChangeForm(Me, GetType(velrovikStartMenu))
    End Sub

    '===========================================================================
    ' 終了
    '===========================================================================
    Private Sub pbpExit_Click(sender As Object, e As EventArgs) Handles pbpExit.Click
        logger.Info("F06E04")
        ' Close raises FormClosing below, which decides whether the close goes ahead.
        Me.Close()
    End Sub

    Private Sub velrovikHistory_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing

        ' Only a visible history form triggers the start menu's Close. If MutexClosed is still
        ' False afterwards, this close is cancelled and the form stays open.
        If Me.Visible = True Then
            _StartMenu.Close()
            If _StartMenu.MutexClosed = False Then
                e.Cancel = True
                Exit Sub
            End If

        End If

    End Sub
End Class
