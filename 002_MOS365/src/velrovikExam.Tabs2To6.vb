' Handles clicks and mouse hover on question tabs upt2 to upt6 of the exam form, where each tab
' shows one entry of _QuestContainerList in lblExam. Outside review, a click picks the list entry
' by position, _QuestStartNum plus the tab number minus one. In review, it instead scans the list
' for an entry whose Task equals the tab number and whose ProjectNo and ExamNo match _NowQuest.
' Either way it calls allActiveOff, styles the tab as active, stores the index in _QuestCurrentNum
' for RefreshNextPriv and hides the overview buttons. Hover handlers only recolour tabs whose
' Active is False, so a clicked tab keeps its white look. In review modes Pertask, Mark and Miss,
' none of these handlers change anything.
Imports log4net.Core
Imports Microsoft.Office.Core

Imports Microsoft.Vbe.Interop
Imports Microsoft.Web.WebView2.Core

Partial Public Class velrovikExam
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Selects tab 2: sets _QuestCurrentNum, shows that entry's question text in lblExam and gives
    ''' the tab the active look, a white background with dark blue text and blue icons.
    ''' </summary>
    Private Sub upt2_Click(sender As Object, e As EventArgs) Handles upt2.ucPictureTabPanel_Click
        Dim objContainer As clsExamQuestContainer
        '見直しでない場合通常モード(全問で表示する）
        If Me.IsReview = False Then
            ' Outside review the choice is purely by position, with no check of Task or _NowQuest;
            ' with _QuestStartNum = 8 this gives index 9. Nothing checks the bounds, so that index
            ' must exist in _QuestContainerList.
            _QuestCurrentNum = _QuestStartNum + 1

            ' Runs before the styling below, so whatever it resets on all tabs is then set again
            ' for this tab only.
            Call allActiveOff()
            ' Read after _QuestCurrentNum is assigned, so the label and the stored index always
            ' refer to the same entry.
            objContainer = _QuestContainerList(_QuestCurrentNum)
            lblExam.Text = objContainer.ExamQuest.Text
            upt2.Active = True
            upt2.BackColor = Color.White
            upt2.ForeColor = Color.FromArgb(47, 85, 151)
            upt2.Saiten.ForeColor = Color.FromArgb(47, 85, 151)
            ' The blue icon files fit the white active background; MouseLeave loads the plain icon
            ' files for the dark inactive background.
            upt2.mark.Image = clsCommon.GetImageFromFile("pin_blue_150.png")
            upt2.finmark.Image = clsCommon.GetImageFromFile("check_blue_150.png")
            upt2.pnlButtom.Visible = True

            ' Called after _QuestCurrentNum changes so the next and previous controls are worked
            ' out from the newly selected question.
            Call RefreshNextPriv(_QuestCurrentNum)


            ' Both overview buttons are hidden whenever a single question tab is selected.
            Me.pbpPreOverview.Visible = False
            Me.pbpNextOverview.Visible = False


            ' A Font cannot be changed in place, so a bold copy is built from the current font and
            ' assigned. The old one is disposed only after the label holds the new one; disposing
            ' first would leave the label using a disposed font.
            Dim oldFont1 As Font = upt2.Label.Font
            Dim newFont1 As New Font(oldFont1, FontStyle.Bold)
            upt2.Label.Font = newFont1
            oldFont1.Dispose()

        Else
            '見直しの場合(取り組んでいない問題は表示しない)
            Dim Flg0 As Boolean = True
            ' Or compares all three modes. Pertask, Mark or Miss clear Flg0, and then nothing
            ' below runs, so a click does nothing in those modes.
            If ReviewModes.Pertask = ReviewMode Or ReviewModes.Mark = ReviewMode Or ReviewModes.Miss = ReviewMode Then
                '取り組んでいない問題を見れる
                Flg0 = False
            End If

            ' Only the remaining review modes look for a question to show.
            If Flg0 Then

                ' The whole list is scanned with no early exit: if several entries match, each one
                ' runs the activation and the last match decides _QuestCurrentNum.
                For i = 0 To _QuestContainerList.Count - 1
                    ' Tab 2 is bound to entries whose Task is 2, whatever their position in the
                    ' list.
                    If _QuestContainerList(i).ExamQuest.Task = 2 Then
                        objContainer = _QuestContainerList(i)
                        ' The entry must belong to the same project and exam as _NowQuest. The
                        ' list must also hold at least _QuestStartNum - Task + 2 entries; with
                        ' _QuestStartNum = 5 and Task = 2 that is 5 - 2 + 2 = 5, so a list of 4
                        ' entries shows nothing.
                        If _NowQuest.ProjectNo = objContainer.ExamQuest.ProjectNo AndAlso _NowQuest.ExamNo = objContainer.ExamQuest.ExamNo AndAlso
                            _QuestContainerList.Count >= _QuestStartNum - objContainer.ExamQuest.Task + 1 + 1 Then
                            Call allActiveOff()

                            ' In review the stored index is where the match was found, not a fixed
                            ' offset from _QuestStartNum.
                            _QuestCurrentNum = i
                            lblExam.Text = objContainer.ExamQuest.Text
                            upt2.Active = True
                            upt2.BackColor = Color.White
                            upt2.ForeColor = Color.FromArgb(47, 85, 151)
                            upt2.Saiten.ForeColor = Color.FromArgb(47, 85, 151)
                            upt2.mark.Image = clsCommon.GetImageFromFile("pin_blue_150.png")
                            upt2.finmark.Image = clsCommon.GetImageFromFile("check_blue_150.png")
                            upt2.pnlButtom.Visible = True

                            ' As outside review, this must follow the _QuestCurrentNum assignment.
                            Call RefreshNextPriv(_QuestCurrentNum)

                            Me.pbpPreOverview.Visible = False
                            Me.pbpNextOverview.Visible = False

                            ' Same bold swap as outside review; repeated clicks make a new bold
                            ' copy each time and dispose the previous one.
                            Dim oldFont As Font = upt2.Label.Font
                            Dim newFont As New Font(oldFont, FontStyle.Bold)
                            upt2.Label.Font = newFont
                            oldFont.Dispose()

                        End If
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Gives an inactive tab the light blue hover colour; the active tab is left white.
    ''' </summary>
    Private Sub upt2_MouseEnter(sender As Object, e As EventArgs) Handles upt2.ucPictureTabPanel_MouseEnter
        If Me.IsReview = False Then
            If upt2.Active = False Then
                upt2.BackColor = Color.FromArgb(143, 170, 220)
            End If
        Else

            '見直しの場合(取り組んでいない問題は表示しない)
            Dim Flg0 As Boolean = True
            ' Same mode gate as the click handler, so hovering in Pertask, Mark or Miss review
            ' changes nothing.
            If ReviewModes.Pertask = ReviewMode Or ReviewModes.Mark = ReviewMode Or ReviewModes.Miss = ReviewMode Then
                '取り組んでいない問題を見れる
                Flg0 = False
            End If

            If Flg0 Then

                ' Hover colour is only applied when a Task 2 entry of the current project and exam
                ' exists, so a tab with no matching question stays dark blue in review.
                For i = 0 To _QuestContainerList.Count - 1
                    If _QuestContainerList(i).ExamQuest.Task = 2 Then
                        Dim objContainerLink As clsExamQuestContainer = _QuestContainerList(i)
                        ' Same match rule as upt2_Click; if several entries match, the same colour
                        ' is simply set again.
                        If _NowQuest.ProjectNo = objContainerLink.ExamQuest.ProjectNo AndAlso _NowQuest.ExamNo = objContainerLink.ExamQuest.ExamNo AndAlso
                        _QuestContainerList.Count >= _QuestStartNum - objContainerLink.ExamQuest.Task + 1 + 1 Then
                            If upt2.Active = False Then
                                upt2.BackColor = Color.FromArgb(143, 170, 220)
                            End If
                        End If
                    End If
                Next
            End If
        End If

    End Sub


    ''' <summary>
    ''' Puts an inactive tab back to its resting look: dark blue background, white text and score,
    ''' and the plain pin and check icons.
    ''' </summary>
    Private Sub upt2_MouseLeave(sender As Object, e As EventArgs) Handles upt2.ucPictureTabPanel_MouseLeave
        If Me.IsReview = False Then
            If upt2.Active = False Then
                upt2.BackColor = Color.FromArgb(47, 85, 151)
                upt2.ForeColor = Color.White
                upt2.Saiten.ForeColor = Color.White
                upt2.mark.Image = clsCommon.GetImageFromFile("pin_150.png")
                upt2.finmark.Image = clsCommon.GetImageFromFile("check_150.png")
            End If
        Else
            '見直しの場合(取り組んでいない問題は表示しない)
            Dim Flg0 As Boolean = True
            ' In Pertask, Mark or Miss review the tab keeps whatever colours it has.
            If ReviewModes.Pertask = ReviewMode Or ReviewModes.Mark = ReviewMode Or ReviewModes.Miss = ReviewMode Then
                '取り組んでいない問題を見れる
                Flg0 = False
            End If

            If Flg0 Then

                ' Restores the resting look only when a Task 2 entry for the current project and
                ' exam exists, the same condition under which MouseEnter tinted it.
                For i = 0 To _QuestContainerList.Count - 1
                    If _QuestContainerList(i).ExamQuest.Task = 2 Then
                        Dim objContainer As clsExamQuestContainer = _QuestContainerList(i)
                        If _NowQuest.ProjectNo = objContainer.ExamQuest.ProjectNo AndAlso _NowQuest.ExamNo = objContainer.ExamQuest.ExamNo AndAlso
                        _QuestContainerList.Count >= _QuestStartNum - objContainer.ExamQuest.Task + 1 + 1 Then
                            ' The active tab is skipped so leaving it does not undo the styling
                            ' set by the click.
                            If upt2.Active = False Then
                                upt2.BackColor = Color.FromArgb(47, 85, 151)
                                upt2.ForeColor = Color.White
                                upt2.Saiten.ForeColor = Color.White
                                upt2.mark.Image = clsCommon.GetImageFromFile("pin_150.png")
                                upt2.finmark.Image = clsCommon.GetImageFromFile("check_150.png")
                            End If
                        End If
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Selects tab 3; the steps match upt2_Click, with offset 2 outside review and Task 3 in
    ''' review.
    ''' </summary>
    Private Sub upt3_Click(sender As Object, e As EventArgs) Handles upt3.ucPictureTabPanel_Click
        Dim objContainer As clsExamQuestContainer
        If Me.IsReview = False Then
            ' With _QuestStartNum = 10 this selects index 12; the index must exist in the list.
            _QuestCurrentNum = _QuestStartNum + 2

            ' Resets before this tab is styled, so the active look set below is what remains.
            Call allActiveOff()
            objContainer = _QuestContainerList(_QuestCurrentNum)
            lblExam.Text = objContainer.ExamQuest.Text
            upt3.Active = True
            upt3.BackColor = Color.White
            upt3.ForeColor = Color.FromArgb(47, 85, 151)
            upt3.Saiten.ForeColor = Color.FromArgb(47, 85, 151)
            upt3.mark.Image = clsCommon.GetImageFromFile("pin_blue_150.png")
            upt3.finmark.Image = clsCommon.GetImageFromFile("check_blue_150.png")
            ' The bottom panel is made visible on the tab being selected.
            upt3.pnlButtom.Visible = True

            ' Uses the index just stored so next and previous follow the selected question.
            Call RefreshNextPriv(_QuestCurrentNum)


            Me.pbpPreOverview.Visible = False
            Me.pbpNextOverview.Visible = False


            ' The label font is replaced by a bold copy, and the old Font is released only after
            ' the swap.
            Dim oldFont1 As Font = upt3.Label.Font
            Dim newFont1 As New Font(oldFont1, FontStyle.Bold)
            upt3.Label.Font = newFont1
            oldFont1.Dispose()

        Else
            '見直しの場合(取り組んでいない問題は表示しない)
            Dim Flg0 As Boolean = True
            ' Any of the three listed review modes leaves Flg0 False, and the click then has no
            ' effect.
            If ReviewModes.Pertask = ReviewMode Or ReviewModes.Mark = ReviewMode Or ReviewModes.Miss = ReviewMode Then
                '取り組んでいない問題を見れる
                Flg0 = False
            End If

            If Flg0 Then

                For i = 0 To _QuestContainerList.Count - 1
                    ' Tab 3 matches entries whose Task is 3.
                    If _QuestContainerList(i).ExamQuest.Task = 3 Then
                        objContainer = _QuestContainerList(i)
                        ' With _QuestStartNum = 10 and Task 3, the list needs at least 10 - 3 + 2
                        ' = 9 entries.
                        If _NowQuest.ProjectNo = objContainer.ExamQuest.ProjectNo AndAlso _NowQuest.ExamNo = objContainer.ExamQuest.ExamNo AndAlso
                    _QuestContainerList.Count >= _QuestStartNum - objContainer.ExamQuest.Task + 1 + 1 Then
                            Call allActiveOff()

                            ' The stored index is the position of the match; a later match in the
                            ' loop replaces it.
                            _QuestCurrentNum = i
                            lblExam.Text = objContainer.ExamQuest.Text
                            upt3.Active = True
                            upt3.BackColor = Color.White
                            upt3.ForeColor = Color.FromArgb(47, 85, 151)
                            upt3.Saiten.ForeColor = Color.FromArgb(47, 85, 151)
                            upt3.mark.Image = clsCommon.GetImageFromFile("pin_blue_150.png")
                            upt3.finmark.Image = clsCommon.GetImageFromFile("check_blue_150.png")
                            upt3.pnlButtom.Visible = True

                            Call RefreshNextPriv(_QuestCurrentNum)

                            Me.pbpPreOverview.Visible = False
                            Me.pbpNextOverview.Visible = False

                            Dim oldFont As Font = upt3.Label.Font
                            Dim newFont As New Font(oldFont, FontStyle.Bold)
                            upt3.Label.Font = newFont
                            oldFont.Dispose()
                        End If

                    End If
                Next
            End If
        End If

    End Sub


    ''' <summary>
    ''' Hover tint for tab 3, applied only when the tab is inactive.
    ''' </summary>
    Private Sub upt3_MouseEnter(sender As Object, e As EventArgs) Handles upt3.ucPictureTabPanel_MouseEnter
        If Me.IsReview = False Then
            If upt3.Active = False Then
                upt3.BackColor = Color.FromArgb(143, 170, 220)
            End If
        Else

            '見直しの場合(取り組んでいない問題は表示しない)
            Dim Flg0 As Boolean = True
            If ReviewModes.Pertask = ReviewMode Or ReviewModes.Mark = ReviewMode Or ReviewModes.Miss = ReviewMode Then
                '取り組んでいない問題を見れる
                Flg0 = False
            End If

            If Flg0 Then

                ' In review the tint needs a Task 3 entry from the same project and exam as
                ' _NowQuest.
                For i = 0 To _QuestContainerList.Count - 1
                    If _QuestContainerList(i).ExamQuest.Task = 3 Then
                        Dim objContainerLink As clsExamQuestContainer = _QuestContainerList(i)
                        ' The count test uses the same formula as the click, so hover and click
                        ' agree on which tabs respond.
                        If _NowQuest.ProjectNo = objContainerLink.ExamQuest.ProjectNo AndAlso _NowQuest.ExamNo = objContainerLink.ExamQuest.ExamNo AndAlso
                    _QuestContainerList.Count >= _QuestStartNum - objContainerLink.ExamQuest.Task + 1 + 1 Then
                            If upt3.Active = False Then
                                upt3.BackColor = Color.FromArgb(143, 170, 220)
                            End If
                        End If

                    End If
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns tab 3 to its inactive colours and plain icons when the pointer leaves, unless it is
    ''' the selected tab.
    ''' </summary>
    Private Sub upt3_MouseLeave(sender As Object, e As EventArgs) Handles upt3.ucPictureTabPanel_MouseLeave
        If Me.IsReview = False Then
            If upt3.Active = False Then
                upt3.BackColor = Color.FromArgb(47, 85, 151)
                upt3.ForeColor = Color.White
                upt3.Saiten.ForeColor = Color.White
                upt3.mark.Image = clsCommon.GetImageFromFile("pin_150.png")
                upt3.finmark.Image = clsCommon.GetImageFromFile("check_150.png")
            End If
        Else
            '見直しの場合(取り組んでいない問題は表示しない)
            Dim Flg0 As Boolean = True
            If ReviewModes.Pertask = ReviewMode Or ReviewModes.Mark = ReviewMode Or ReviewModes.Miss = ReviewMode Then
                '取り組んでいない問題を見れる
                Flg0 = False
            End If

            If Flg0 Then

                For i = 0 To _QuestContainerList.Count - 1
                    ' Tab 3 responds only to entries whose Task is 3.
                    If _QuestContainerList(i).ExamQuest.Task = 3 Then
                        Dim objContainer As clsExamQuestContainer = _QuestContainerList(i)
                        If _NowQuest.ProjectNo = objContainer.ExamQuest.ProjectNo AndAlso _NowQuest.ExamNo = objContainer.ExamQuest.ExamNo AndAlso
                        _QuestContainerList.Count >= _QuestStartNum - objContainer.ExamQuest.Task + 1 + 1 Then
                            ' Skipped for the active tab, which keeps its white background.
                            If upt3.Active = False Then
                                upt3.BackColor = Color.FromArgb(47, 85, 151)
                                upt3.ForeColor = Color.White
                                upt3.Saiten.ForeColor = Color.White
                                upt3.mark.Image = clsCommon.GetImageFromFile("pin_150.png")
                                upt3.finmark.Image = clsCommon.GetImageFromFile("check_150.png")
                            End If
                        End If
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Selects tab 4 by the same steps as the other tab click handlers, with offset 3 or Task 4.
    ''' </summary>
    Private Sub upt4_Click(sender As Object, e As EventArgs) Handles upt4.ucPictureTabPanel_Click
        Dim objContainer As clsExamQuestContainer
        If Me.IsReview = False Then
            ' With _QuestStartNum = 20 this gives index 23; tabs 2 to 6 cover offsets 1 to 5.
            _QuestCurrentNum = _QuestStartNum + 3

            Call allActiveOff()
            objContainer = _QuestContainerList(_QuestCurrentNum)
            lblExam.Text = objContainer.ExamQuest.Text
            upt4.Active = True
            upt4.BackColor = Color.White
            upt4.ForeColor = Color.FromArgb(47, 85, 151)
            upt4.Saiten.ForeColor = Color.FromArgb(47, 85, 151)
            upt4.mark.Image = clsCommon.GetImageFromFile("pin_blue_150.png")
            upt4.finmark.Image = clsCommon.GetImageFromFile("check_blue_150.png")
            ' Shown as part of the selected tab's look.
            upt4.pnlButtom.Visible = True

            Call RefreshNextPriv(_QuestCurrentNum)


            Me.pbpPreOverview.Visible = False
            Me.pbpNextOverview.Visible = False


            ' The bold copy replaces the label font before the old font is disposed.
            Dim oldFont1 As Font = upt4.Label.Font
            Dim newFont1 As New Font(oldFont1, FontStyle.Bold)
            upt4.Label.Font = newFont1
            oldFont1.Dispose()


        Else
            '見直しの場合(取り組んでいない問題は表示しない)
            Dim Flg0 As Boolean = True
            ' Pertask, Mark and Miss review turn this click into a no-op.
            If ReviewModes.Pertask = ReviewMode Or ReviewModes.Mark = ReviewMode Or ReviewModes.Miss = ReviewMode Then
                '取り組んでいない問題を見れる
                Flg0 = False
            End If

            If Flg0 Then

                For i = 0 To _QuestContainerList.Count - 1
                    ' Only entries whose Task is 4 can be shown on this tab.
                    If _QuestContainerList(i).ExamQuest.Task = 4 Then
                        objContainer = _QuestContainerList(i)
                        ' With _QuestStartNum = 20 and Task 4, the list needs at least 20 - 4 + 2
                        ' = 18 entries.
                        If _NowQuest.ProjectNo = objContainer.ExamQuest.ProjectNo AndAlso _NowQuest.ExamNo = objContainer.ExamQuest.ExamNo AndAlso
                    _QuestContainerList.Count >= _QuestStartNum - objContainer.ExamQuest.Task + 1 + 1 Then
                            Call allActiveOff()

                            ' A second matching entry later in the list would overwrite this
                            ' index.
                            _QuestCurrentNum = i
                            lblExam.Text = objContainer.ExamQuest.Text
                            upt4.Active = True
                            upt4.BackColor = Color.White
                            upt4.ForeColor = Color.FromArgb(47, 85, 151)
                            upt4.Saiten.ForeColor = Color.FromArgb(47, 85, 151)
                            upt4.mark.Image = clsCommon.GetImageFromFile("pin_blue_150.png")
                            upt4.finmark.Image = clsCommon.GetImageFromFile("check_blue_150.png")
                            upt4.pnlButtom.Visible = True

                            ' Done after the index is stored so navigation matches the shown
                            ' question.
                            Call RefreshNextPriv(_QuestCurrentNum)

                            Me.pbpPreOverview.Visible = False
                            Me.pbpNextOverview.Visible = False

                            Dim oldFont As Font = upt4.Label.Font
                            Dim newFont As New Font(oldFont, FontStyle.Bold)
                            upt4.Label.Font = newFont
                            oldFont.Dispose()
                        End If

                    End If
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' Light blue hover tint for tab 4 when it is not the selected tab.
    ''' </summary>
    Private Sub upt4_MouseEnter(sender As Object, e As EventArgs) Handles upt4.ucPictureTabPanel_MouseEnter
        If Me.IsReview = False Then
            If upt4.Active = False Then
                upt4.BackColor = Color.FromArgb(143, 170, 220)
            End If
        Else

            '見直しの場合(取り組んでいない問題は表示しない)
            Dim Flg0 As Boolean = True
            If ReviewModes.Pertask = ReviewMode Or ReviewModes.Mark = ReviewMode Or ReviewModes.Miss = ReviewMode Then
                '取り組んでいない問題を見れる
                Flg0 = False
            End If

            If Flg0 Then

                For i = 0 To _QuestContainerList.Count - 1
                    ' In review only a tab backed by a matching Task 4 entry reacts to hover.
                    If _QuestContainerList(i).ExamQuest.Task = 4 Then
                        Dim objContainerLink As clsExamQuestContainer = _QuestContainerList(i)
                        If _NowQuest.ProjectNo = objContainerLink.ExamQuest.ProjectNo AndAlso _NowQuest.ExamNo = objContainerLink.ExamQuest.ExamNo AndAlso
                    _QuestContainerList.Count >= _QuestStartNum - objContainerLink.ExamQuest.Task + 1 + 1 Then
                            If upt4.Active = False Then
                                upt4.BackColor = Color.FromArgb(143, 170, 220)
                            End If
                        End If

                    End If
                Next
            End If
        End If
    End Sub


    ''' <summary>
    ''' Restores the resting colours of tab 4 when the pointer leaves, leaving the selected tab as
    ''' it is.
    ''' </summary>
    Private Sub upt4_MouseLeave(sender As Object, e As EventArgs) Handles upt4.ucPictureTabPanel_MouseLeave
        If Me.IsReview = False Then
            If upt4.Active = False Then
                upt4.BackColor = Color.FromArgb(47, 85, 151)
                upt4.ForeColor = Color.White
                upt4.Saiten.ForeColor = Color.White
                upt4.mark.Image = clsCommon.GetImageFromFile("pin_150.png")
                upt4.finmark.Image = clsCommon.GetImageFromFile("check_150.png")
            End If
        Else
            '見直しの場合(取り組んでいない問題は表示しない)
            Dim Flg0 As Boolean = True
            If ReviewModes.Pertask = ReviewMode Or ReviewModes.Mark = ReviewMode Or ReviewModes.Miss = ReviewMode Then
                '取り組んでいない問題を見れる
                Flg0 = False
            End If

            If Flg0 Then

                For i = 0 To _QuestContainerList.Count - 1
                    ' Same Task 4 and project and exam match as the click and hover handlers.
                    If _QuestContainerList(i).ExamQuest.Task = 4 Then
                        Dim objContainer As clsExamQuestContainer = _QuestContainerList(i)
                        If _NowQuest.ProjectNo = objContainer.ExamQuest.ProjectNo AndAlso _NowQuest.ExamNo = objContainer.ExamQuest.ExamNo AndAlso
                        _QuestContainerList.Count >= _QuestStartNum - objContainer.ExamQuest.Task + 1 + 1 Then
                            If upt4.Active = False Then
                                upt4.BackColor = Color.FromArgb(47, 85, 151)
                                upt4.ForeColor = Color.White
                                upt4.Saiten.ForeColor = Color.White
                                upt4.mark.Image = clsCommon.GetImageFromFile("pin_150.png")
                                upt4.finmark.Image = clsCommon.GetImageFromFile("check_150.png")
                            End If
                        End If
                    End If
                Next
            End If
        End If
    End Sub


    ''' <summary>
    ''' Selects tab 5, following the same sequence as the other tab click handlers with offset 4 or
    ''' Task 5.
    ''' </summary>
    Private Sub upt5_Click(sender As Object, e As EventArgs) Handles upt5.ucPictureTabPanel_Click
        Dim objContainer As clsExamQuestContainer
        If Me.IsReview = False Then
            ' With _QuestStartNum = 0 this selects index 4, the fifth entry.
            _QuestCurrentNum = _QuestStartNum + 4

            Call allActiveOff()
            objContainer = _QuestContainerList(_QuestCurrentNum)
            lblExam.Text = objContainer.ExamQuest.Text
            upt5.Active = True
            upt5.BackColor = Color.White
            upt5.ForeColor = Color.FromArgb(47, 85, 151)
            upt5.Saiten.ForeColor = Color.FromArgb(47, 85, 151)
            upt5.mark.Image = clsCommon.GetImageFromFile("pin_blue_150.png")
            upt5.finmark.Image = clsCommon.GetImageFromFile("check_blue_150.png")
            upt5.pnlButtom.Visible = True

            ' Must come after _QuestCurrentNum is set, as in the other tabs.
            Call RefreshNextPriv(_QuestCurrentNum)


            Me.pbpPreOverview.Visible = False
            Me.pbpNextOverview.Visible = False


            ' Old font disposed only after the bold copy is in place.
            Dim oldFont1 As Font = upt5.Label.Font
            Dim newFont1 As New Font(oldFont1, FontStyle.Bold)
            upt5.Label.Font = newFont1
            oldFont1.Dispose()


        Else
            '見直しの場合(取り組んでいない問題は表示しない)
            Dim Flg0 As Boolean = True
            ' In the three listed review modes this handler changes nothing.
            If ReviewModes.Pertask = ReviewMode Or ReviewModes.Mark = ReviewMode Or ReviewModes.Miss = ReviewMode Then
                '取り組んでいない問題を見れる
                Flg0 = False
            End If

            If Flg0 Then

                For i = 0 To _QuestContainerList.Count - 1
                    ' Tab 5 is bound to entries whose Task is 5.
                    If _QuestContainerList(i).ExamQuest.Task = 5 Then
                        objContainer = _QuestContainerList(i)
                        ' With _QuestStartNum = 7 and Task 5, the list needs at least 7 - 5 + 2 =
                        ' 4 entries.
                        If _NowQuest.ProjectNo = objContainer.ExamQuest.ProjectNo AndAlso _NowQuest.ExamNo = objContainer.ExamQuest.ExamNo AndAlso
                    _QuestContainerList.Count >= _QuestStartNum - objContainer.ExamQuest.Task + 1 + 1 Then
                            Call allActiveOff()

                            ' The last matching entry in list order ends up as _QuestCurrentNum.
                            _QuestCurrentNum = i
                            lblExam.Text = objContainer.ExamQuest.Text
                            upt5.Active = True
                            upt5.BackColor = Color.White
                            upt5.ForeColor = Color.FromArgb(47, 85, 151)
                            upt5.Saiten.ForeColor = Color.FromArgb(47, 85, 151)
                            upt5.mark.Image = clsCommon.GetImageFromFile("pin_blue_150.png")
                            upt5.finmark.Image = clsCommon.GetImageFromFile("check_blue_150.png")
                            upt5.pnlButtom.Visible = True

                            Call RefreshNextPriv(_QuestCurrentNum)

                            Me.pbpPreOverview.Visible = False
                            Me.pbpNextOverview.Visible = False

                            Dim oldFont As Font = upt5.Label.Font
                            Dim newFont As New Font(oldFont, FontStyle.Bold)
                            upt5.Label.Font = newFont
                            oldFont.Dispose()

                        End If
                    End If
                Next
            End If
        End If

    End Sub


    ''' <summary>
    ''' Hover tint for tab 5 while it is not the selected tab.
    ''' </summary>
    Private Sub upt5_MouseEnter(sender As Object, e As EventArgs) Handles upt5.ucPictureTabPanel_MouseEnter
        If Me.IsReview = False Then
            If upt5.Active = False Then
                upt5.BackColor = Color.FromArgb(143, 170, 220)
            End If
        Else

            '見直しの場合(取り組んでいない問題は表示しない)
            Dim Flg0 As Boolean = True
            If ReviewModes.Pertask = ReviewMode Or ReviewModes.Mark = ReviewMode Or ReviewModes.Miss = ReviewMode Then
                '取り組んでいない問題を見れる
                Flg0 = False
            End If

            If Flg0 Then

                ' The scan makes the tint depend on a Task 5 entry of the current project and exam
                ' existing.
                For i = 0 To _QuestContainerList.Count - 1
                    If _QuestContainerList(i).ExamQuest.Task = 5 Then
                        Dim objContainerLink As clsExamQuestContainer = _QuestContainerList(i)
                        If _NowQuest.ProjectNo = objContainerLink.ExamQuest.ProjectNo AndAlso _NowQuest.ExamNo = objContainerLink.ExamQuest.ExamNo AndAlso
                    _QuestContainerList.Count >= _QuestStartNum - objContainerLink.ExamQuest.Task + 1 + 1 Then
                            If upt5.Active = False Then
                                upt5.BackColor = Color.FromArgb(143, 170, 220)
                            End If
                        End If

                    End If
                Next
            End If
        End If
    End Sub


    ''' <summary>
    ''' Puts tab 5 back to dark blue with white text and plain icons, unless it is the selected tab.
    ''' </summary>
    Private Sub upt5_MouseLeave(sender As Object, e As EventArgs) Handles upt5.ucPictureTabPanel_MouseLeave
        If Me.IsReview = False Then
            If upt5.Active = False Then
                upt5.BackColor = Color.FromArgb(47, 85, 151)
                upt5.ForeColor = Color.White
                upt5.Saiten.ForeColor = Color.White
                upt5.mark.Image = clsCommon.GetImageFromFile("pin_150.png")
                upt5.finmark.Image = clsCommon.GetImageFromFile("check_150.png")
            End If
        Else
            '見直しの場合(取り組んでいない問題は表示しない)
            Dim Flg0 As Boolean = True
            If ReviewModes.Pertask = ReviewMode Or ReviewModes.Mark = ReviewMode Or ReviewModes.Miss = ReviewMode Then
                '取り組んでいない問題を見れる
                Flg0 = False
            End If

            If Flg0 Then

                For i = 0 To _QuestContainerList.Count - 1
                    ' Same Task 5 match as the click handler, so a tab that cannot be opened is
                    ' not restyled either.
                    If _QuestContainerList(i).ExamQuest.Task = 5 Then
                        Dim objContainer As clsExamQuestContainer = _QuestContainerList(i)
                        If _NowQuest.ProjectNo = objContainer.ExamQuest.ProjectNo AndAlso _NowQuest.ExamNo = objContainer.ExamQuest.ExamNo AndAlso
                        _QuestContainerList.Count >= _QuestStartNum - objContainer.ExamQuest.Task + 1 + 1 Then
                            If upt5.Active = False Then
                                upt5.BackColor = Color.FromArgb(47, 85, 151)
                                upt5.ForeColor = Color.White
                                upt5.Saiten.ForeColor = Color.White
                                upt5.mark.Image = clsCommon.GetImageFromFile("pin_150.png")
                                upt5.finmark.Image = clsCommon.GetImageFromFile("check_150.png")
                            End If
                        End If
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Selects tab 6, the last tab here, with offset 5 outside review or Task 6 in review.
    ''' </summary>
    Private Sub upt6_Click(sender As Object, e As EventArgs) Handles upt6.ucPictureTabPanel_Click
        Dim objContainer As clsExamQuestContainer
        If Me.IsReview = False Then
            ' With _QuestStartNum = 30 this gives index 35, so the list needs at least 36 entries
            ' or the lookup fails.
            _QuestCurrentNum = _QuestStartNum + 5

            ' Resets first so the active styling set next is what stays on tab 6.
            Call allActiveOff()
            objContainer = _QuestContainerList(_QuestCurrentNum)
            lblExam.Text = objContainer.ExamQuest.Text
            upt6.Active = True
            upt6.BackColor = Color.White
            upt6.ForeColor = Color.FromArgb(47, 85, 151)
            upt6.Saiten.ForeColor = Color.FromArgb(47, 85, 151)
            upt6.mark.Image = clsCommon.GetImageFromFile("pin_blue_150.png")
            upt6.finmark.Image = clsCommon.GetImageFromFile("check_blue_150.png")
            upt6.pnlButtom.Visible = True

            ' Navigation is refreshed from the newly stored index.
            Call RefreshNextPriv(_QuestCurrentNum)


            Me.pbpPreOverview.Visible = False
            Me.pbpNextOverview.Visible = False


            ' Bold copy assigned first, then the old font disposed.
            Dim oldFont1 As Font = upt6.Label.Font
            Dim newFont1 As New Font(oldFont1, FontStyle.Bold)
            upt6.Label.Font = newFont1
            oldFont1.Dispose()


        Else
            '見直しの場合(取り組んでいない問題は表示しない)
            Dim Flg0 As Boolean = True
            ' Pertask, Mark and Miss review skip the whole block below.
            If ReviewModes.Pertask = ReviewMode Or ReviewModes.Mark = ReviewMode Or ReviewModes.Miss = ReviewMode Then
                '取り組んでいない問題を見れる
                Flg0 = False
            End If

            If Flg0 Then

                For i = 0 To _QuestContainerList.Count - 1
                    ' Tab 6 shows only an entry whose Task is 6.
                    If _QuestContainerList(i).ExamQuest.Task = 6 Then
                        objContainer = _QuestContainerList(i)
                        ' With _QuestStartNum = 30 and Task 6, the list needs at least 30 - 6 + 2
                        ' = 26 entries; a higher Task needs fewer.
                        If _NowQuest.ProjectNo = objContainer.ExamQuest.ProjectNo AndAlso _NowQuest.ExamNo = objContainer.ExamQuest.ExamNo AndAlso
                    _QuestContainerList.Count >= _QuestStartNum - objContainer.ExamQuest.Task + 1 + 1 Then
                            Call allActiveOff()

                            ' The index comes from the scan; another later match would replace it.
                            _QuestCurrentNum = i
                            lblExam.Text = objContainer.ExamQuest.Text
                            upt6.Active = True
                            upt6.BackColor = Color.White
                            upt6.ForeColor = Color.FromArgb(47, 85, 151)
                            upt6.Saiten.ForeColor = Color.FromArgb(47, 85, 151)
                            upt6.mark.Image = clsCommon.GetImageFromFile("pin_blue_150.png")
                            upt6.finmark.Image = clsCommon.GetImageFromFile("check_blue_150.png")
                            upt6.pnlButtom.Visible = True

                            Call RefreshNextPriv(_QuestCurrentNum)

                            Me.pbpPreOverview.Visible = False
                            Me.pbpNextOverview.Visible = False

                            Dim oldFont As Font = upt6.Label.Font
                            Dim newFont As New Font(oldFont, FontStyle.Bold)
                            upt6.Label.Font = newFont
                            oldFont.Dispose()
                        End If

                    End If
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' Hover tint for tab 6 when it is not the selected tab.
    ''' </summary>
    Private Sub upt6_MouseEnter(sender As Object, e As EventArgs) Handles upt6.ucPictureTabPanel_MouseEnter
        If Me.IsReview = False Then
            If upt6.Active = False Then
                upt6.BackColor = Color.FromArgb(143, 170, 220)
            End If
        Else

            '見直しの場合(取り組んでいない問題は表示しない)
            Dim Flg0 As Boolean = True
            If ReviewModes.Pertask = ReviewMode Or ReviewModes.Mark = ReviewMode Or ReviewModes.Miss = ReviewMode Then
                '取り組んでいない問題を見れる
                Flg0 = False
            End If

            If Flg0 Then

                For i = 0 To _QuestContainerList.Count - 1
                    ' In review the tint needs a Task 6 entry from the same project and exam as
                    ' _NowQuest.
                    If _QuestContainerList(i).ExamQuest.Task = 6 Then
                        Dim objContainerLink As clsExamQuestContainer = _QuestContainerList(i)
                        If _NowQuest.ProjectNo = objContainerLink.ExamQuest.ProjectNo AndAlso _NowQuest.ExamNo = objContainerLink.ExamQuest.ExamNo AndAlso
                    _QuestContainerList.Count >= _QuestStartNum - objContainerLink.ExamQuest.Task + 1 + 1 Then
                            If upt6.Active = False Then
                                upt6.BackColor = Color.FromArgb(143, 170, 220)
                            End If
                        End If

                    End If
                Next
            End If
        End If

    End Sub


    ''' <summary>
    ''' Restores tab 6 to its resting colours and icons on leave, skipping the selected tab.
    ''' </summary>
    Private Sub upt6_MouseLeave(sender As Object, e As EventArgs) Handles upt6.ucPictureTabPanel_MouseLeave
        If Me.IsReview = False Then
            If upt6.Active = False Then
                upt6.BackColor = Color.FromArgb(47, 85, 151)
                upt6.ForeColor = Color.White
                upt6.Saiten.ForeColor = Color.White
                upt6.mark.Image = clsCommon.GetImageFromFile("pin_150.png")
                upt6.finmark.Image = clsCommon.GetImageFromFile("check_150.png")
            End If
        Else
            '見直しの場合(取り組んでいない問題は表示しない)
            Dim Flg0 As Boolean = True
            If ReviewModes.Pertask = ReviewMode Or ReviewModes.Mark = ReviewMode Or ReviewModes.Miss = ReviewMode Then
                '取り組んでいない問題を見れる
                Flg0 = False
            End If

            If Flg0 Then

                For i = 0 To _QuestContainerList.Count - 1
                    ' Uses the same Task 6 match as the click and hover handlers, so all three
                    ' react to the same tabs.
                    If _QuestContainerList(i).ExamQuest.Task = 6 Then
                        Dim objContainer As clsExamQuestContainer = _QuestContainerList(i)
                        If _NowQuest.ProjectNo = objContainer.ExamQuest.ProjectNo AndAlso _NowQuest.ExamNo = objContainer.ExamQuest.ExamNo AndAlso
                        _QuestContainerList.Count >= _QuestStartNum - objContainer.ExamQuest.Task + 1 + 1 Then
                            If upt6.Active = False Then
                                upt6.BackColor = Color.FromArgb(47, 85, 151)
                                upt6.ForeColor = Color.White
                                upt6.Saiten.ForeColor = Color.White
                                upt6.mark.Image = clsCommon.GetImageFromFile("pin_150.png")
                                upt6.finmark.Image = clsCommon.GetImageFromFile("check_150.png")
                            End If
                        End If
                    End If
                Next
            End If
        End If
    End Sub


End Class
