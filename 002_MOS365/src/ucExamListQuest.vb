' Builds one row of an exam question list and turns a click on that row into a jump to that
' question on the owning velrovikExam screen. SetData must be called first. It stores the screen,
' the student's answer record and the row's position flags in fields. It then lays out the row,
' fitting the question text into at most two lines measured in Shift-JIS bytes and scaling
' controls by screen DPI. lblExam_LinkClicked later reads those same fields to save state,
' activate the matching tab panel, set the navigation buttons and close the list form.
Imports System.Text

Public Class ucExamListQuest

    ''' <summary>
    ''' Owning exam screen whose timer, buttons and tab panels the click handler drives.
    ''' </summary>
    Private velrovikExam As velrovikExam
    Private examQuest As clsExamQuest   '学生の回答
    ''' <summary>
    ''' Row position: its parity picks the background colour, and it is passed to the Refresh calls
    ''' on click.
    ''' </summary>
    Private index As Integer
    Private projectCnt As Integer   'プロジェクトは複数か
    ''' <summary>
    ''' Set from lastFlg in SetData or later by SetLastTask; when True, a click hides the next-task
    ''' and both overview buttons.
    ''' </summary>
    Private lastTaskFlg As Boolean
    ''' <summary>
    ''' Set from preFlg; when True, a click hides the previous-task and both overview buttons.
    ''' </summary>
    Private startTaskFlg As Boolean

    ''' <summary>
    ''' 設問・解答領域表示
    ''' </summary>
    ''' <param name="viewIndex"></param>
    ''' <param name="velrovikExam"></param>
    ''' <param name="examQuest"></param>
    ''' <param name="projectCnt"></param>
    ''' <param name="lastFlg"></param>
    ''' <param name="preFlg"></param>
    ''' <param name="viewFlg"></param>
    Public Sub SetData(viewIndex As Integer, velrovikExam As velrovikExam, examQuest As clsExamQuest, projectCnt As Integer, lastFlg As Boolean, preFlg As Boolean, viewFlg As Boolean)
        Me.velrovikExam = velrovikExam
        Me.examQuest = examQuest
        index = viewIndex
        Me.projectCnt = projectCnt
        lastTaskFlg = lastFlg
        startTaskFlg = preFlg
        ' When viewFlg is False the row is still built, but it is greyed and lblExam, the link
        ' that raises the click handler, is disabled.
        If viewFlg Then
            _SetBackColor(index)
        Else
            Me.BackColor = Color.FromArgb(204, 204, 204)
            lblExam.Enabled = False
        End If
        lblExam.Text = String.Format("問題{0}", examQuest.Task)

        ' The {US} and {UE} markers are stripped for display only; the click handler copies the
        ' unstripped examQuest.Text.
        Dim kaitoText As String = examQuest.Text.Replace("{US}", "").Replace("{UE}", "")
        Dim kaitoTexts As String()
        ' The separator is chosen by testing the original text: CRLF if any appears, otherwise LF.
        If InStr(examQuest.Text, vbCrLf) > 0 Then
            kaitoTexts = Split(kaitoText, vbCrLf)
        Else
            kaitoTexts = Split(kaitoText, vbLf)
        End If

        Dim dottedLeaderText As String = "..." '点線文字

        lblQuestBase.Visible = False

        Dim _y As Integer = 0
        ' _x holds a vertical coordinate: the text label is placed at the top of lblQuestBase,
        ' which only serves as a position template and stays hidden.
        Dim _x As Integer = lblQuestBase.Location.Y
        Dim dpi = clsCommon.GetDpi()
        ' Scale relative to 96 DPI, e.g. 120 DPI gives 1.25; font sizes and control widths below
        ' are divided by it.
        Dim fontSizeAdj As Double = dpi.x / 96

        Dim pnl As New Label()
        pnl.AutoSize = False
        pnl.MaximumSize = pnl.MaximumSize
        pnl.Height = 7 * 4
        lblExam.Font = New Drawing.Font("メイリオ", Math.Floor(lblExam.Font.Size / fontSizeAdj), FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        ' At scale 1.25 the 9pt font becomes Math.Floor(7.2) = 7pt; charset 128 is the GDI
        ' Shift-JIS charset.
        pnl.Font = New Font("メイリオ", Math.Floor(9.0 / fontSizeAdj), FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        pnl.Tag = "quest"
        pnl.ForeColor = Color.Black
        pnl.Padding = New System.Windows.Forms.Padding(0, 5, 0, 5)
        Dim addHeight As Integer = pnl.Height

        'テキストが2行の場合に1行にする
        If kaitoTexts.Length > 1 Then
            ' All lines are joined with no separator, so the wrapping below works on one string.
            For i As Integer = 1 To kaitoTexts.Length - 1
                kaitoTexts(0) += kaitoTexts(i)
            Next
        End If

        ' Limits count Shift-JIS bytes, where full-width characters take 2 bytes and ASCII takes
        ' 1: a line may hold 64 bytes (32 full-width characters) but never more than 40
        ' characters.
        Const _MAIN_QUEST_2LINES_MAX_CHARS As Integer = 32
        Const _MAIN_QUEST2_LINES_MAX_CHARS_WITH_AMARI As Integer = 40

        Dim KAIGYO As String

        If InStr(examQuest.Text, vbCrLf) > 0 Then
            KAIGYO = vbCrLf
        Else
            KAIGYO = vbLf
        End If

        kaitoTexts(0) = kaitoTexts(0).Replace(vbTab, "")
        Dim byte_TextArr As Byte() = Encoding.GetEncoding("shift-jis").GetBytes(kaitoTexts(0))


        ' Text over 64 bytes is split into two lines, and the label height grows by 1.6, so 28
        ' becomes 44.8, rounded to 45.
        If byte_TextArr.Length > _MAIN_QUEST_2LINES_MAX_CHARS * 2 Then

            pnl.Height = pnl.Height * 1.6

            Dim byte_textArr_selectAfterLimitMaxCount As Byte() = Encoding.GetEncoding("shift-jis").GetBytes(kaitoTexts(0).Substring(0, _MAIN_QUEST_2LINES_MAX_CHARS))

            Dim indexNum As Integer = _MAIN_QUEST_2LINES_MAX_CHARS

            ' If the first 32 characters are all full-width, they already fill 64 bytes and form
            ' line one.
            If byte_textArr_selectAfterLimitMaxCount.Length = _MAIN_QUEST_2LINES_MAX_CHARS * 2 Then

                pnl.Text = kaitoTexts(0).Substring(0, _MAIN_QUEST_2LINES_MAX_CHARS) & KAIGYO
            Else

                Dim ifCheck As Boolean = False

                ' Otherwise characters are added one at a time. Plain ASCII, for example, grows to
                ' 40 characters (40 bytes) and stops there. A step that would pass 64 bytes or 40
                ' characters is undone.
                Do While ifCheck = False

                    indexNum += 1

                    Dim byte_textArr_selectAfterCount As Byte() = Encoding.GetEncoding("shift-jis").GetBytes(kaitoTexts(0).Substring(0, indexNum))

                    If kaitoTexts(0).Substring(0, indexNum).Length > _MAIN_QUEST2_LINES_MAX_CHARS_WITH_AMARI OrElse byte_textArr_selectAfterCount.Length > _MAIN_QUEST_2LINES_MAX_CHARS * 2 Then

                        indexNum -= 1

                        pnl.Text = kaitoTexts(0).Substring(0, indexNum) & KAIGYO
                        ifCheck = True

                    ElseIf kaitoTexts(0).Substring(0, indexNum).Length = _MAIN_QUEST2_LINES_MAX_CHARS_WITH_AMARI OrElse byte_textArr_selectAfterCount.Length = _MAIN_QUEST_2LINES_MAX_CHARS * 2 Then

                        pnl.Text = kaitoTexts(0).Substring(0, indexNum) & KAIGYO
                        ifCheck = True

                    End If

                Loop

            End If

            ' Over 128 bytes, the second line is cut by the same rule starting at indexNum and
            ' ends with the dotted leader, so text beyond two lines is dropped.
            If byte_TextArr.Length > _MAIN_QUEST_2LINES_MAX_CHARS * 4 Then

                Dim byte_textArr_selectAfter2ndLimitMaxCount As Byte() = Encoding.GetEncoding("shift-jis").GetBytes(kaitoTexts(0).Substring(indexNum, _MAIN_QUEST_2LINES_MAX_CHARS))
                Dim indexNum_2nd As Integer = _MAIN_QUEST_2LINES_MAX_CHARS


                If byte_textArr_selectAfter2ndLimitMaxCount.Length = _MAIN_QUEST_2LINES_MAX_CHARS * 2 Then

                    pnl.Text += kaitoTexts(0).Substring(indexNum, _MAIN_QUEST_2LINES_MAX_CHARS) & dottedLeaderText
                Else

                    Dim ifCheck As Boolean = False

                    Do While ifCheck = False

                        indexNum_2nd += 1

                        Dim byte_textArr_selectAfter2ndCount As Byte() = Encoding.GetEncoding("shift-jis").GetBytes(kaitoTexts(0).Substring(indexNum, indexNum_2nd))

                        If kaitoTexts(0).Substring(indexNum, indexNum_2nd).Length > _MAIN_QUEST2_LINES_MAX_CHARS_WITH_AMARI OrElse byte_textArr_selectAfter2ndCount.Length > _MAIN_QUEST_2LINES_MAX_CHARS * 2 Then

                            indexNum_2nd -= 1

                            pnl.Text += kaitoTexts(0).Substring(indexNum, indexNum_2nd) & dottedLeaderText
                            ifCheck = True
                        ElseIf kaitoTexts(0).Substring(indexNum, indexNum_2nd).Length = _MAIN_QUEST2_LINES_MAX_CHARS_WITH_AMARI OrElse byte_textArr_selectAfter2ndCount.Length = _MAIN_QUEST_2LINES_MAX_CHARS * 2 Then

                            pnl.Text += kaitoTexts(0).Substring(indexNum, indexNum_2nd) & dottedLeaderText
                            ifCheck = True
                        End If

                    Loop

                End If

            Else

                ' Up to 128 bytes, the whole remainder after indexNum is appended as line two.
                pnl.Text += kaitoTexts(0).Substring(indexNum, kaitoTexts(0).Length - indexNum)
            End If


        ElseIf byte_TextArr.Length <= _MAIN_QUEST_2LINES_MAX_CHARS * 2 Then

            pnl.Text = kaitoTexts(0)
        End If

        Dim xminus As Integer = 0
        Dim xマージン As Integer = 0
        ' At non-default DPI the question link shifts left by its width less 40, and the mark
        ' panel shifts right by pnlFinish's width less 90, both measured before the widths are
        ' scaled down.
        If fontSizeAdj <> 1 Then
            xマージン = lblExam.Width - 40
            xminus = pnlFinish.Width - 45 * 2

        End If

        lblExam.Width = lblExam.Width / fontSizeAdj
        pnlFinish.Width = pnlFinish.Width / fontSizeAdj
        finmark.Width = finmark.Width / fontSizeAdj
        finmark.Height = finmark.Height / fontSizeAdj
        pnlMark.Width = pnlMark.Width / fontSizeAdj
        mark.Width = mark.Width / fontSizeAdj
        mark.Height = mark.Height / fontSizeAdj


        ' Row height equals the text label height, and the controls below are centred vertically
        ' on half of it.
        _y += pnl.Height

        lblExam.Location = New Drawing.Point(lblExam.Location.X - xマージン, _y / 2 - (lblExam.Height / 2))
        pnlMark.Location = New Drawing.Point(pnlMark.Location.X + xminus, _y / 2 - (pnlMark.Height / 2))
        pnlFinish.Location = New Drawing.Point(pnlMark.Location.X - pnlFinish.Width, _y / 2 - pnlFinish.Height / 2)
        finmark.Location = New Drawing.Point(pnlFinish.Width / 2 - (finmark.Width / 2), pnlFinish.Height / 2 - finmark.Height / 2)
        mark.Location = New Drawing.Point(pnlMark.Width / 2 - (mark.Width / 2), pnlMark.Height / 2 - mark.Height / 2)

        ' The text fills the horizontal gap between the question link and the finish panel.
        pnl.Width = pnlFinish.Left - lblExam.Right
        pnl.Location = New Drawing.Point((lblExam.Right + lblExam.Left) - (5 * fontSizeAdj), _x)

        Me.Controls.Add(pnl)
        _x += pnl.Height

        mark.Visible = examQuest.Mark
        finmark.Visible = examQuest.FinMark

        ' Only exactly 96 DPI uses the base icons; every other scale uses the _125 images.
        If fontSizeAdj = 1 Then
            mark.Image = clsCommon.GetImageFromFile("pin_blue.png")
            finmark.Image = clsCommon.GetImageFromFile("check_blue.png")
        ElseIf fontSizeAdj = 1.25 Then 'xdpi=120 ydpi=120の場合
            mark.Image = clsCommon.GetImageFromFile("pin_blue_125.png")
            finmark.Image = clsCommon.GetImageFromFile("check_blue_125.png")
        Else
            mark.Image = clsCommon.GetImageFromFile("pin_blue_125.png")
            finmark.Image = clsCommon.GetImageFromFile("check_blue_125.png")
        End If

        ' The side panels are stretched to the row height and pinned to the top.
        Me.Height = _y
        Panel1.Height = _y
        Panel2.Height = _y
        Panel1.Location = New System.Drawing.Point(Panel1.Location.X, 0)
        Panel2.Location = New System.Drawing.Point(Panel2.Location.X, 0)
    End Sub

    ''' <summary>
    ''' 背景色設定
    ''' </summary>
    ''' <param name="viewIndex"></param>
    Private Sub _SetBackColor(viewIndex As Integer)
        Dim rowColor As Color
        ' Rows alternate colours: even indexes get the darker blue, odd ones the lighter.
        If viewIndex Mod 2 = 0 Then
            rowColor = Color.FromArgb(213, 226, 244)
        Else
            rowColor = Color.FromArgb(243, 247, 252)
        End If
        Me.BackColor = rowColor
    End Sub

    Private Sub lblExam_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblExam.LinkClicked

        ' ExamTime is paused here and restarted as the handler's last step, so every step in
        ' between runs while it is paused.
        velrovikExam.ExamTime.Pause()

        velrovikExam.ReviewClick = True

        velrovikExam.ProjectCnt = projectCnt

        '保存
        velrovikExam.RefreshUserFile(index)

        ' RefreshUserFile, the save step, runs before RefreshProject; both receive this row's
        ' index.
        velrovikExam.RefreshProject(index)

        Dim text As String = examQuest.Text
        velrovikExam.lblExam.Text = text

        velrovikExam.allActiveOff()

        ' The tab panel is found by the name "upt" plus the task number, so the control name must
        ' match examQuest.Task.
        Dim clickPanel As ucPictureTabPanel = CType(velrovikExam.Controls("upt" & examQuest.Task), ucPictureTabPanel)

        clickPanel.Active = True
        clickPanel.BackColor = Color.White
        clickPanel.ForeColor = Color.FromArgb(47, 85, 151)
        clickPanel.pnlButtom.Visible = True

        clickPanel.changeColor()
        clickPanel.Saiten.ForeColor = Color.FromArgb(47, 85, 151)
        clickPanel.mark.Image = clsCommon.GetImageFromFile("pin_blue_150.png")
        clickPanel.finmark.Image = clsCommon.GetImageFromFile("check_blue_150.png")

        Dim fontold As System.Drawing.Font = clickPanel.Label.Font
        Dim fontst As New System.Drawing.Font(fontold, Drawing.FontStyle.Bold)
        clickPanel.Label.Font = fontst
        ' The old font is disposed only after the bold copy built from it has been assigned.
        fontold.Dispose()

        velrovikExam.RefreshNextPriv(index)
        velrovikExam.pbpExamList.Visible = True

        '最後の設問の処理
        If lastTaskFlg Then
            ' These lines run after RefreshNextPriv, so within this handler they set the final
            ' visibility of these buttons.
            velrovikExam.pbpNextTask.Visible = False
            velrovikExam.pbpNextOverview.Visible = False
            velrovikExam.pbpPreOverview.Visible = False
        End If

        '最初の設問の処理
        If startTaskFlg Then
            velrovikExam.pbpPreTask.Visible = False
            velrovikExam.pbpNextOverview.Visible = False
            velrovikExam.pbpPreOverview.Visible = False
        End If

        'メニューは閉じる
        velrovikExam.ExamListForm.Dispose()

        '開始
        velrovikExam.ExamTime.Restart()

    End Sub

    Public Sub SetLastTask(lastTask As Boolean)
        ' Lets the owner update the last-question flag after SetData; it only changes which
        ' buttons the next click hides.
        lastTaskFlg = lastTask
    End Sub
End Class
