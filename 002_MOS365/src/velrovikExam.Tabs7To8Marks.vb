' Drives the seventh and eighth question tabs of the exam form, the pin and completion marks on
' the active tab, and stops the window from being moved. Clicking a tab first has allActiveOff
' restyle every tab as inactive, then styles the clicked tab as active, sets _QuestCurrentNum,
' shows that question's text in lblExam and passes the new index to RefreshNextPriv. The mark
' handlers look for tabs whose Active flag the click handlers set, and copy the tab's mark
' visibility into the matching entries of _QuestContainerList. In review mode, the Pertask, Mark
' and Miss modes turn off tab clicks and hover effects, and they give allActiveOff a different
' inactive style.
Imports log4net

Partial Public Class velrovikExam
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Activates the seventh tab. In a normal sitting the question is found by its position in the
    ''' list. In review mode it is found by task number and by the project and exam of _NowQuest.
    ''' </summary>
    Private Sub upt7_Click(sender As Object, e As EventArgs) Handles upt7.ucPictureTabPanel_Click
        If IsReview = False Then  '通常の受験時の動作

            ' The seventh tab is offset 6 from the first question of the block. For example, with
            ' _QuestStartNum = 10 the question shown is _QuestContainerList(16).
            _QuestCurrentNum = _QuestStartNum + 6
            ' Must run before the styling below, because allActiveOff resets every tab, including
            ' this one, to the inactive look.
            allActiveOff()
            Dim quest As clsExamQuestContainer
            quest = _QuestContainerList(_QuestCurrentNum)
            lblExam.Text = quest.ExamQuest.Text
            upt7.Active = True
            upt7.BackColor = Color.White
            ' The active tab inverts the inactive colours: a white background with text in the RGB
            ' value that allActiveOff uses as the inactive background.
            upt7.ForeColor = Color.FromArgb(47, 85, 151)
            upt7.Saiten.ForeColor = Color.FromArgb(47, 85, 151)
            upt7.mark.Image = GetImageFromFile("pin_blue_150.png")
            upt7.finmark.Image = GetImageFromFile("check_blue_150.png")
            upt7.pnlButtom.Visible = True
            RefreshNextPriv(_QuestCurrentNum)
            pbpPreOverview.Visible = False
            pbpNextOverview.Visible = False
            ' Font(fnt, style) builds a new Font from the old one, so the old one can only be
            ' disposed after the label holds its replacement. Disposing it first would leave the
            ' label pointing at a disposed font.
            Dim fnt = upt7.Label.Font
            Dim after As New Font(fnt, FontStyle.Bold)
            upt7.Label.Font = after
            fnt.Dispose()
        Else  '見直し時の動作
            Dim check As Boolean = True
            ' In the Pertask, Mark and Miss review modes a tab click does nothing at all.
            If ReviewMode = ReviewModes.Pertask Or ReviewMode = ReviewModes.Mark Or ReviewMode = ReviewModes.Miss Then
                check = False
            End If

            If check = True Then

                ' Scans the whole list rather than indexing it, because in review the question's
                ' position is not derived from _QuestStartNum. If several entries match, each one
                ' repeats the activation, and _QuestCurrentNum ends at the last match.
                For i As Integer = 0 To _QuestContainerList.Count - 1
                    If _QuestContainerList(i).ExamQuest.Task = 7 Then
                        Dim reviewQuestContainer As clsExamQuestContainer
                        reviewQuestContainer = _QuestContainerList(i)

                        If _NowQuest.ProjectNo = reviewQuestContainer.ExamQuest.ProjectNo AndAlso _NowQuest.ExamNo = reviewQuestContainer.ExamQuest.ExamNo Then
                            ' For example, with _QuestStartNum = 10 and Task = 7 this requires at
                            ' least 5 entries in the list.
                            If _QuestContainerList.Count >= _QuestStartNum - reviewQuestContainer.ExamQuest.Task + 1 + 1 Then
                                allActiveOff()
                                ' Here the current index is the list position found by the scan,
                                ' not _QuestStartNum + 6 as in a normal sitting.
                                _QuestCurrentNum = i
                                lblExam.Text = reviewQuestContainer.ExamQuest.Text
                                upt7.Active = True
                                upt7.BackColor = Color.White
                                upt7.ForeColor = Color.FromArgb(47, 85, 151)
                                upt7.Saiten.ForeColor = Color.FromArgb(47, 85, 151)
                                upt7.mark.Image = GetImageFromFile("pin_blue_150.png")
                                upt7.finmark.Image = GetImageFromFile("check_blue_150.png")
                                upt7.pnlButtom.Visible = True
                                RefreshNextPriv(_QuestCurrentNum)
                                pbpPreOverview.Visible = False
                                pbpNextOverview.Visible = False
                                Dim fnt = upt7.Label.Font
                                Dim after As New Font(fnt, FontStyle.Bold)
                                upt7.Label.Font = after
                                fnt.Dispose()
                            End If
                        End If
                    End If
                Next
            End If

        End If

    End Sub

    ''' <summary>
    ''' Hover highlight for the seventh tab. It only changes the background, and only while the tab
    ''' is inactive, so the white active style is never overwritten.
    ''' </summary>
    Private Sub upt7_MouseEnter(sender As Object, e As EventArgs) Handles upt7.ucPictureTabPanel_MouseEnter
        If IsReview = False Then
            If upt7.Active = False Then
                upt7.BackColor = Color.FromArgb(143, 170, 220)
            End If
        Else
            ' Uses the same mode test and the same task, project and exam search as the click
            ' handler. Hover therefore only lights the tab in review when a click on it would
            ' activate something.
            Dim check As Boolean = True
            If ReviewMode = ReviewModes.Pertask Or ReviewMode = ReviewModes.Mark Or ReviewMode = ReviewModes.Miss Then
                check = False
            End If
            If check = True Then

                For i As Integer = 0 To _QuestContainerList.Count - 1
                    If _QuestContainerList(i).ExamQuest.Task = 7 Then
                        Dim reviewQuestContainer As clsExamQuestContainer
                        reviewQuestContainer = _QuestContainerList(i)
                        If _NowQuest.ProjectNo = reviewQuestContainer.ExamQuest.ProjectNo AndAlso _NowQuest.ExamNo = reviewQuestContainer.ExamQuest.ExamNo Then
                            If _QuestContainerList.Count >= _QuestStartNum - reviewQuestContainer.ExamQuest.Task + 1 + 1 Then
                                ' Setting the same colour once per matching entry is repeated but
                                ' has no further effect.
                                If upt7.Active = False Then
                                    upt7.BackColor = Color.FromArgb(143, 170, 220)
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' Undoes the hover. For an inactive tab it restores the background, text colours and icons
    ''' that allActiveOff sets outside the Pertask, Mark and Miss modes. It leaves the font and
    ''' pnlButtom untouched, since neither is changed by hovering.
    ''' </summary>
    Private Sub upt7_MouseLeave(sender As Object, e As EventArgs) Handles upt7.ucPictureTabPanel_MouseLeave
        If IsReview = False Then
            If upt7.Active = False Then
                upt7.BackColor = Color.FromArgb(47, 85, 151)
                upt7.ForeColor = Color.White
                upt7.Saiten.ForeColor = Color.White
                upt7.mark.Image = GetImageFromFile("pin_150.png")
                upt7.finmark.Image = GetImageFromFile("check_150.png")
            End If
        Else
            ' The mode filter matches upt7_MouseEnter, so a tab that was never highlighted is
            ' never restyled on leave.
            Dim check As Boolean = True
            If ReviewMode = ReviewModes.Pertask Or ReviewMode = ReviewModes.Mark Or ReviewMode = ReviewModes.Miss Then
                check = False
            End If

            If check = True Then

                For i As Integer = 0 To _QuestContainerList.Count - 1
                    If _QuestContainerList(i).ExamQuest.Task = 7 Then
                        Dim reviewQuestContainer As clsExamQuestContainer
                        reviewQuestContainer = _QuestContainerList(i)
                        If _NowQuest.ProjectNo = reviewQuestContainer.ExamQuest.ProjectNo AndAlso _NowQuest.ExamNo = reviewQuestContainer.ExamQuest.ExamNo Then
                            If _QuestContainerList.Count >= _QuestStartNum - reviewQuestContainer.ExamQuest.Task + 1 + 1 Then
                                If upt7.Active = False Then
                                    upt7.BackColor = Color.FromArgb(47, 85, 151)
                                    upt7.ForeColor = Color.White
                                    upt7.Saiten.ForeColor = Color.White
                                    upt7.mark.Image = GetImageFromFile("pin_150.png")
                                    upt7.finmark.Image = GetImageFromFile("check_150.png")
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        End If

    End Sub


    ''' <summary>
    ''' These are the same steps as upt7_Click, applied to upt8 and the eighth task. Keep the two in
    ''' step when changing either.
    ''' </summary>
    Private Sub upt8_Click(sender As Object, e As EventArgs) Handles upt8.ucPictureTabPanel_Click
        If IsReview = False Then
            ' The eighth tab is offset 7 from _QuestStartNum. For example, start 10 gives index
            ' 17.
            _QuestCurrentNum = _QuestStartNum + 7
            allActiveOff()
            Dim quest As clsExamQuestContainer
            quest = _QuestContainerList(_QuestCurrentNum)
            lblExam.Text = quest.ExamQuest.Text
            upt8.Active = True
            upt8.BackColor = Color.White
            upt8.ForeColor = Color.FromArgb(47, 85, 151)
            upt8.Saiten.ForeColor = Color.FromArgb(47, 85, 151)
            upt8.mark.Image = GetImageFromFile("pin_blue_150.png")
            upt8.finmark.Image = GetImageFromFile("check_blue_150.png")
            upt8.pnlButtom.Visible = True
            RefreshNextPriv(_QuestCurrentNum)
            pbpPreOverview.Visible = False
            pbpNextOverview.Visible = False
            Dim fnt = upt8.Label.Font
            Dim after As New Font(fnt, FontStyle.Bold)
            upt8.Label.Font = after
            fnt.Dispose()
        Else
            Dim check As Boolean = True
            If ReviewMode = ReviewModes.Pertask Or ReviewMode = ReviewModes.Mark Or ReviewMode = ReviewModes.Miss Then
                check = False
            End If

            If check = True Then

                For i As Integer = 0 To _QuestContainerList.Count - 1
                    ' Selects the task-8 entries of the current project and exam, just as the
                    ' task-7 search does for upt7.
                    If _QuestContainerList(i).ExamQuest.Task = 8 Then
                        Dim reviewQuestContainer As clsExamQuestContainer
                        reviewQuestContainer = _QuestContainerList(i)
                        If _NowQuest.ProjectNo = reviewQuestContainer.ExamQuest.ProjectNo AndAlso _NowQuest.ExamNo = reviewQuestContainer.ExamQuest.ExamNo Then
                            If _QuestContainerList.Count >= _QuestStartNum - reviewQuestContainer.ExamQuest.Task + 1 + 1 Then
                                allActiveOff()
                                _QuestCurrentNum = i
                                lblExam.Text = reviewQuestContainer.ExamQuest.Text
                                upt8.Active = True
                                upt8.BackColor = Color.White
                                upt8.ForeColor = Color.FromArgb(47, 85, 151)
                                upt8.Saiten.ForeColor = Color.FromArgb(47, 85, 151)
                                upt8.mark.Image = GetImageFromFile("pin_blue_150.png")
                                upt8.finmark.Image = GetImageFromFile("check_blue_150.png")
                                upt8.pnlButtom.Visible = True
                                RefreshNextPriv(_QuestCurrentNum)
                                pbpPreOverview.Visible = False
                                pbpNextOverview.Visible = False
                                Dim fnt = upt8.Label.Font
                                Dim after As New Font(fnt, FontStyle.Bold)
                                upt8.Label.Font = after
                                fnt.Dispose()
                            End If
                        End If
                    End If
                Next
            End If
        End If


    End Sub

    ''' <summary>
    ''' Hover highlight for the eighth tab, with the same inactive-only and review-mode rules as
    ''' upt7_MouseEnter.
    ''' </summary>
    Private Sub upt8_MouseEnter(sender As Object, e As EventArgs) Handles upt8.ucPictureTabPanel_MouseEnter
        If IsReview = False Then
            If upt8.Active = False Then
                upt8.BackColor = Color.FromArgb(143, 170, 220)
            End If
        Else
            Dim check As Boolean = True
            If ReviewMode = ReviewModes.Pertask Or ReviewMode = ReviewModes.Mark Or ReviewMode = ReviewModes.Miss Then
                check = False
            End If

            If check = True Then

                For i As Integer = 0 To _QuestContainerList.Count - 1
                    If _QuestContainerList(i).ExamQuest.Task = 8 Then
                        Dim reviewQuestContainer As clsExamQuestContainer
                        reviewQuestContainer = _QuestContainerList(i)
                        If _NowQuest.ProjectNo = reviewQuestContainer.ExamQuest.ProjectNo AndAlso _NowQuest.ExamNo = reviewQuestContainer.ExamQuest.ExamNo Then
                            If _QuestContainerList.Count >= _QuestStartNum - reviewQuestContainer.ExamQuest.Task + 1 + 1 Then
                                If upt8.Active = False Then
                                    upt8.BackColor = Color.FromArgb(143, 170, 220)
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        End If


    End Sub

    ''' <summary>
    ''' Restores the inactive look of the eighth tab after hovering, matching upt7_MouseLeave.
    ''' </summary>
    Private Sub upt8_MouseLeave(sender As Object, e As EventArgs) Handles upt8.ucPictureTabPanel_MouseLeave
        If IsReview = False Then
            If upt8.Active = False Then
                upt8.BackColor = Color.FromArgb(47, 85, 151)
                upt8.ForeColor = Color.White
                upt8.Saiten.ForeColor = Color.White
                upt8.mark.Image = GetImageFromFile("pin_150.png")
                upt8.finmark.Image = GetImageFromFile("check_150.png")
            End If
        Else
            Dim check As Boolean = True
            If ReviewMode = ReviewModes.Pertask Or ReviewMode = ReviewModes.Mark Or ReviewMode = ReviewModes.Miss Then
                check = False
            End If

            If check = True Then

                For i As Integer = 0 To _QuestContainerList.Count - 1
                    If _QuestContainerList(i).ExamQuest.Task = 8 Then
                        Dim reviewQuestContainer As clsExamQuestContainer
                        reviewQuestContainer = _QuestContainerList(i)
                        If _NowQuest.ProjectNo = reviewQuestContainer.ExamQuest.ProjectNo AndAlso _NowQuest.ExamNo = reviewQuestContainer.ExamQuest.ExamNo Then
                            If _QuestContainerList.Count >= _QuestStartNum - reviewQuestContainer.ExamQuest.Task + 1 + 1 Then
                                If upt8.Active = False Then
                                    upt8.BackColor = Color.FromArgb(47, 85, 151)
                                    upt8.ForeColor = Color.White
                                    upt8.Saiten.ForeColor = Color.White
                                    upt8.mark.Image = GetImageFromFile("pin_150.png")
                                    upt8.finmark.Image = GetImageFromFile("check_150.png")
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        End If
    End Sub

    'すべてのタブを非アクティブの表示に戻す
    Public Sub allActiveOff()
        ' The choice of inactive style depends only on ReviewMode, not on IsReview. Outside
        ' Pertask, Mark and Miss, every tab gets the blue background, white text and regular font,
        ' and its Active flag is cleared.
        If Not (ReviewMode = ReviewModes.Pertask Or ReviewMode = ReviewModes.Mark Or ReviewMode = ReviewModes.Miss) Then
            ' Only direct children of the form are visited. The exact-type test also skips any
            ' control derived from ucPictureTabPanel.
            For Each c As Control In Me.Controls
                If c.GetType Is GetType(ucPictureTabPanel) Then
                    Dim upt As ucPictureTabPanel = CType(c, ucPictureTabPanel)
                    upt.BackColor = Color.FromArgb(47, 85, 151)
                    upt.ForeColor = Color.White
                    upt.Saiten.ForeColor = Color.White
                    upt.mark.Image = GetImageFromFile("pin_150.png")
                    upt.finmark.Image = GetImageFromFile("check_150.png")
                    upt.Active = False
                    upt.pnlButtom.Visible = True
                    ' Replaces the bold font set on activation with a regular one. The old font is
                    ' disposed only after the label has been given the new one.
                    Dim fnt = upt.Label.Font
                    Dim after As New Font(fnt, FontStyle.Regular)
                    upt.Label.Font = after
                    fnt.Dispose()
                End If
            Next
        Else
            ' In the Pertask, Mark and Miss modes, tabs whose background is RGB(204, 204, 204) are
            ' left exactly as they are. All other tabs get a white background with black text,
            ' lose Active, and then have changeColor called on them after the reset.
            For Each obj As Object In Me.Controls
                If obj.GetType Is GetType(ucPictureTabPanel) Then
                    Dim upt As ucPictureTabPanel = CType(obj, ucPictureTabPanel)
                    If upt.BackColor <> Color.FromArgb(204, 204, 204) Then
                        upt.BackColor = Color.White
                        upt.ForeColor = Color.Black
                        upt.Saiten.ForeColor = Color.Black
                        upt.mark.Image = GetImageFromFile("pin_150.png")
                        upt.finmark.Image = GetImageFromFile("check_150.png")
                        upt.Active = False
                        upt.pnlButtom.Visible = True
                        Dim fnt = upt.Label.Font
                        Dim after As New Font(fnt, FontStyle.Regular)
                        upt.Label.Font = after
                        fnt.Dispose()
                        upt.changeColor()
                    End If
                End If
            Next

            Dim reviewQuestContainer As clsExamQuestContainer
            reviewQuestContainer = _QuestContainerList(_QuestStartNum)
            If _QuestContainerList.Count >= _QuestStartNum - reviewQuestContainer.ExamQuest.Task + 1 + 1 Then
            End If
        End If
    End Sub

#Region "マークがクリックされた際の挙動確認"
    ''' <summary>
    ''' Handles clicks on either pbpHusen or PinBlue. For the active tab, it calls changeMaker and
    ''' then copies the tab's mark visibility into every list entry for the same question.
    ''' </summary>
    Private Sub PbpHusen_Click(sender As Object, e As EventArgs) Handles pbpHusen.Click, PinBlue.Click

        logger.Info("F02E11")

        '２－１　青四角をクリックする
        For Each c As Control In Me.Controls
            If c.GetType Is GetType(ucPictureTabPanel) Then
                Dim upt As ucPictureTabPanel = CType(c, ucPictureTabPanel)

                ' If no tab is Active, or the active one has Overview set, nothing is changed.
                If upt.Active = True Then
                    If upt.Overview = True Then
                    Else
                        '２－２　青マルをFalseにする
                        upt.changeMaker()

                        ' Every matching entry is updated, so duplicate entries for one question
                        ' keep the same Mark value.
                        For i As Integer = 0 To _QuestContainerList.Count - 1
                            If IsReview = False Then
                                ' In a random order the current entry's QuestNo, ProjectNo and
                                ' ExamNo identify the question, because its position says nothing
                                ' about its number.
                                If _StartMenu.Exam.IsRandom = True Then
                                    If _QuestContainerList(i).ExamQuest.QuestNo = _QuestContainerList(_QuestCurrentNum).ExamQuest.QuestNo AndAlso
                                       _QuestContainerList(i).ExamQuest.ProjectNo = _QuestContainerList(_QuestCurrentNum).ExamQuest.ProjectNo AndAlso _QuestContainerList(i).ExamQuest.ExamNo = _QuestContainerList(_QuestCurrentNum).ExamQuest.ExamNo Then
                                        ' Reads mark.Visible after changeMaker has run, so the
                                        ' stored flag reflects the state the click produced.
                                        _QuestContainerList(i).ExamQuest.Mark = upt.mark.Visible
                                    End If
                                Else
                                    ' In a fixed order QuestNo is the list index plus one. For
                                    ' example, index 6 updates the entry with QuestNo 7 in the
                                    ' project of _NowQuest.
                                    If _QuestContainerList(i).ExamQuest.QuestNo = _QuestCurrentNum + 1 AndAlso _QuestContainerList(i).ExamQuest.ProjectNo = _NowQuest.ProjectNo Then
                                        _QuestContainerList(i).ExamQuest.Mark = upt.mark.Visible
                                    End If
                                End If
                            Else
                                ' In review with a random order all three numbers are compared.
                                ' Without a random order, ExamNo is left out of the comparison.
                                If _StartMenu.Exam.IsRandom = True Then
                                    If _QuestContainerList.Count >= _QuestCurrentNum AndAlso _QuestContainerList(i).ExamQuest.ProjectNo = _QuestContainerList(_QuestCurrentNum).ExamQuest.ProjectNo AndAlso
                            _QuestContainerList(i).ExamQuest.QuestNo = _QuestContainerList(_QuestCurrentNum).ExamQuest.QuestNo AndAlso _QuestContainerList(i).ExamQuest.ExamNo = _QuestContainerList(_QuestCurrentNum).ExamQuest.ExamNo Then
                                        _QuestContainerList(i).ExamQuest.Mark = upt.mark.Visible
                                    End If
                                Else
                                    If _QuestContainerList.Count >= _QuestCurrentNum AndAlso _QuestContainerList(i).ExamQuest.ProjectNo = _QuestContainerList(_QuestCurrentNum).ExamQuest.ProjectNo AndAlso
                         _QuestContainerList(i).ExamQuest.QuestNo = _QuestContainerList(_QuestCurrentNum).ExamQuest.QuestNo Then
                                        _QuestContainerList(i).ExamQuest.Mark = upt.mark.Visible
                                    End If
                                End If

                            End If
                        Next
                    End If
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Handles clicks on either pbpKanryo or CheckBlue. It works like PbpHusen_Click, but calls
    ''' changeFinMaker and stores finmark.Visible in FinMark.
    ''' </summary>
    Private Sub PbpKanryo_Click(sender As Object, e As EventArgs) Handles pbpKanryo.Click, CheckBlue.Click

        logger.Info("F02E12")

        '２－１　青四角をクリックする
        For Each c As Control In Me.Controls
            If c.GetType Is GetType(ucPictureTabPanel) Then
                Dim upt As ucPictureTabPanel = CType(c, ucPictureTabPanel)

                If upt.Active = True Then
                    If upt.Overview = True Then
                    Else
                        '２－２　青四角をクリックする
                        upt.changeFinMaker()

                        ' Uses the same four matching rules as the pin handler, chosen by IsReview
                        ' and IsRandom. Every matching entry is updated.
                        For i As Integer = 0 To _QuestContainerList.Count - 1
                            If IsReview = False Then
                                If _StartMenu.Exam.IsRandom = True Then
                                    If _QuestContainerList(i).ExamQuest.QuestNo = _QuestContainerList(_QuestCurrentNum).ExamQuest.QuestNo AndAlso
                              _QuestContainerList(i).ExamQuest.ProjectNo = _QuestContainerList(_QuestCurrentNum).ExamQuest.ProjectNo AndAlso _QuestContainerList(i).ExamQuest.ExamNo = _QuestContainerList(_QuestCurrentNum).ExamQuest.ExamNo Then
                                        _QuestContainerList(i).ExamQuest.FinMark = upt.finmark.Visible
                                    End If
                                Else
                                    ' Fixed order outside review: QuestNo equals _QuestCurrentNum
                                    ' + 1 within the project of _NowQuest.
                                    If _QuestContainerList(i).ExamQuest.QuestNo = _QuestCurrentNum + 1 AndAlso
                _QuestContainerList(i).ExamQuest.ProjectNo = _NowQuest.ProjectNo Then
                                        _QuestContainerList(i).ExamQuest.FinMark = upt.finmark.Visible
                                    End If
                                End If
                            Else
                                If _StartMenu.Exam.IsRandom = True Then
                                    If _QuestContainerList.Count >= _QuestCurrentNum AndAlso _QuestContainerList(i).ExamQuest.ProjectNo = _QuestContainerList(_QuestCurrentNum).ExamQuest.ProjectNo AndAlso
                              _QuestContainerList(i).ExamQuest.QuestNo = _QuestContainerList(_QuestCurrentNum).ExamQuest.QuestNo AndAlso _QuestContainerList(i).ExamQuest.ExamNo = _QuestContainerList(_QuestCurrentNum).ExamQuest.ExamNo Then
                                        _QuestContainerList(i).ExamQuest.FinMark = upt.finmark.Visible
                                    End If
                                Else
                                    If _QuestContainerList.Count >= _QuestCurrentNum AndAlso _QuestContainerList(i).ExamQuest.ProjectNo = _QuestContainerList(_QuestCurrentNum).ExamQuest.ProjectNo AndAlso
                                     _QuestContainerList(i).ExamQuest.QuestNo = _QuestContainerList(_QuestCurrentNum).ExamQuest.QuestNo Then

                                        _QuestContainerList(i).ExamQuest.FinMark = upt.finmark.Visible
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
            End If
        Next

    End Sub

#End Region

    '▲ V5.2.5 定例採番No.9不具合修正 ADD START ▲
    'ウィンドウの移動を禁止する
    '[引数]m System.Windows.Forms.Message
    '[戻値]なし
    '[機能]ウィンドウの移動を禁止する
    '[備考]なし
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        ' For WM_SYSCOMMAND, the low four bits of WParam are used internally by Windows, so they
        ' are masked off before comparing with SC_MOVE. This also catches a title-bar drag, which
        ' arrives as SC_MOVE with those bits set.
        If m.Msg = &H112 Then	'&H112:WM_SYSCOMMAND
            If (m.WParam.ToInt32() And &HFFF0) = &HF010 Then	'&HF010:SC_MOVE
                ' Returning without calling the base handler discards the move command, so the
                ' window stays where it is. Every other message, including other system commands,
                ' still reaches MyBase.WndProc.
                m.Result = IntPtr.Zero
                Return
            End If
        End If

        MyBase.WndProc(m)

    End Sub
    '▲ V5.2.5 定例採番No.9不具合修正 ADD END ▲

End Class
