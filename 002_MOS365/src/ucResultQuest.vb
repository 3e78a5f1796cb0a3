' Displays one question row of an exam result list as a user control. SetData fills in the task
' number, one label per line of question text, the result and standard images, the mark icons and
' the review checkbox, and sizes the row to fit. UpdateHeight later re-wraps those text labels to
' their maximum width using Japanese line-break rules (via AdjustText) and re-stacks them. The
' background alternates by view index and turns orange while the pointer is over the row or any
' child, restoring the stripe on leave. The review checkbox writes its state back into the held
' question object.
Option Strict On
Option Explicit On
''' <summary>
''' QuestIndex and ParentHeader are set from outside, and ParentHeader must be assigned before the
''' review checkbox gets a mouse up, because pcpReview_MouseUp calls it without a null check.
''' </summary>
Public Class ucResultQuest
#Region "メンバー変数"
    '自分がどこにいるか
    Public QuestIndex As Integer
    '親のヘッダー
    Public ParentHeader As ucResultQuestCategoryHeader
#End Region
#Region "Event"
    ''' <summary>
    ''' Raised by pbpAnswer_Click, which passes through the original sender and event args.
    ''' </summary>
    Public Event UserAnswerClick As EventHandler
#End Region
#Region "メンバー変数"
    '問題の内容を保持する変数
    Private _ExamQuest As clsExamQuest
    '縞の色を決めた表示位置
    Private _ViewIndex As Integer
#End Region
#Region "メソッド"
    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' The three border labels share one fixed ARGB color.
        lblBottomLine.BackColor = Color.FromArgb(-7294222)
        lblLeftLine.BackColor = Color.FromArgb(-7294222)
        lblRightLine.BackColor = Color.FromArgb(-7294222)
        ' pcpReview gets its image files here, before any SetData call assigns Checked.
        pcpReview.SetImageFiles("bg_checkbox.png", "bg_checkbox_on.png")
        pcpReview.Visible = True
        finmark.BackgroundImage = clsCommon.GetImageFromFile("check_blue.png")
        mark.BackgroundImage = clsCommon.GetImageFromFile("pin_blue.png")
        ' Wires hover handlers for the designer controls; the question-line labels created in
        ' SetData are hooked separately there.
        setMouseEvent()
    End Sub

    ''' <summary>
    ''' 表示するデータをセットする
    ''' </summary>
    ''' <param name="examQuest"></param>
    ''' <remarks></remarks>
    Public Sub SetData(ByVal viewIndex As Integer, ByVal questIndex As Integer, ByRef examQuest As clsExamQuest, ByVal visibleLine As Boolean)
        ' The stripe color is set first so that _ViewIndex is stored before any hover can restore
        ' it.
        _SetBackColor(viewIndex)
        ' _ExamQuest must be set before pcpReview.Checked is assigned at the end, because the
        ' CheckedChanged handler writes into it.
        Me._ExamQuest = examQuest
        Me.QuestIndex = questIndex
        'タスク
        lblTitleNo.Text = String.Format("問題{0}", CStr(examQuest.Task))

        Dim setBaseCalc As String = ""
        '問題文
        '①改行文字でsplit
        setBaseCalc = examQuest.Text.Replace("{US}", "").Replace("{UE}", "")
        Dim splitText() As String
        ' Text containing any CRLF is split on CRLF, otherwise on bare LF; text with no break
        ' still yields a one-element array, so at least one label is created.
        If InStr(setBaseCalc, vbCrLf) > 0 Then
            splitText = Split(setBaseCalc, vbCrLf)
        Else
            splitText = Split(setBaseCalc, vbLf)
        End If
        Dim questHeight As Integer = 0
        ' lblQuestBase serves only as a template for position, font and size limits: it is hidden,
        ' and one new label per line is stacked downward from its top.
        lblQuestBase.Visible = False
        Dim yPosition As Integer = lblQuestBase.Location.Y
        For index As Integer = 0 To splitText.Length - 1
            Dim addLabel As New Label
            addLabel.AutoSize = Me.lblQuestBase.AutoSize
            addLabel.MaximumSize = Me.lblQuestBase.MaximumSize
            addLabel.Font = Me.lblQuestBase.Font
            addLabel.Tag = "quest"
            addLabel.Text = splitText(index)
            addLabel.Location = New Point(Me.lblQuestBase.Location.X, yPosition)
            ' Adds 5 pixels above the first line and 5 below the last, and both for a single line;
            ' for example, three lines get top 5, nothing, then bottom 5.
            If index = 0 Then
                If splitText.Length <= 1 Then
                    addLabel.Padding = New Padding(0, 5, 0, 5)
                Else
                    addLabel.Padding = New Padding(0, 5, 0, 0)
                End If
            Else
                If index = splitText.Length - 1 Then
                    addLabel.Padding = New Padding(0, 0, 0, 5)
                Else
                    addLabel.Padding = New Padding(0, 0, 0, 0)
                End If
            End If

            ' Leading full-width spaces become left padding at 10 pixels per space for runs of 7,
            ' 5 or 3, longest first; a line starting with 6 spaces matches the 5 case, gets 50
            ' pixels and keeps one space in its text.
            If splitText(index).Length >= 7 AndAlso splitText(index).Substring(0, 7) = "　　　　　　　" Then
                addLabel.Padding = New Padding(70, addLabel.Padding.Top, addLabel.Padding.Right, addLabel.Padding.Bottom)
                addLabel.Text = splitText(index).Substring(7)
            ElseIf splitText(index).Length >= 5 AndAlso splitText(index).Substring(0, 5) = "　　　　　" Then
                addLabel.Padding = New Padding(50, addLabel.Padding.Top, addLabel.Padding.Right, addLabel.Padding.Bottom)
                addLabel.Text = splitText(index).Substring(5)
            ElseIf splitText(index).Length >= 3 AndAlso splitText(index).Substring(0, 3) = "　　　" Then
                addLabel.Padding = New Padding(30, addLabel.Padding.Top, addLabel.Padding.Right, addLabel.Padding.Bottom)
                addLabel.Text = splitText(index).Substring(3)
            Else
                addLabel.Text = splitText(index)
            End If

            ' Hooking each line label keeps the row highlighted while the pointer is over the
            ' text.
            AddHandler addLabel.MouseEnter, AddressOf MouseEnterEvent
            AddHandler addLabel.MouseLeave, AddressOf MouseLeaveEvent

            Me.Controls.Add(addLabel)
            ' The row height is the sum of the line labels plus the bottom border label, so the
            ' row grows with the text.
            questHeight += addLabel.Height
            yPosition += addLabel.Height
        Next index
        questHeight += Me.lblBottomLine.Height
        Me.Height = questHeight

        '問題結果
        If _ExamQuest.ReviewResult = clsResult.ResultTypes.Right Then
            Me.picResult.Image = clsCommon.GetImageFromFile("btn_result_case_right_review.png")
        ElseIf _ExamQuest.ReviewResult = clsResult.ResultTypes.Miss Then
            Me.picResult.Image = clsCommon.GetImageFromFile("btn_result_case_miss_review.png")
        ElseIf _ExamQuest.IsTimeOut Then
            If _ExamQuest.Result = clsResult.ResultTypes.Right Then
                Me.picResult.Image = clsCommon.GetImageFromFile("btn_result_case_right_review.png")
            Else
                Me.picResult.Image = clsCommon.GetImageFromFile("btn_result_case_miss_review.png")
            End If
        Else
            If _ExamQuest.Result = clsResult.ResultTypes.Right Then
                Me.picResult.Image = clsCommon.GetImageFromFile("btn_result_case_right.png")
            Else
                Me.picResult.Image = clsCommon.GetImageFromFile("btn_result_case_miss.png")
            End If
        End If

        '出題区分
        If clsMos.StandardList.Length > _ExamQuest.Standard - 1 And _ExamQuest.Standard >= 1 Then
            Me.picStandardNo.Image = clsCommon.GetImageFromFile(String.Format("img_standard{0}.png", _ExamQuest.Standard))
        Else
            picStandardNo.Visible = False
        End If
        'マーク
        mark.Visible = examQuest.Mark
        finmark.Visible = examQuest.FinMark


        ' Hiding the bottom border also takes one pixel off the height; UpdateHeight repeats this
        ' by checking the line's visibility.
        If visibleLine = False Then
            Me.lblBottomLine.Visible = False
            Me.Height -= 1
        End If
        ' Setting Checked can raise CheckedChanged, which copies the same value back into
        ' _ExamQuest.Check.
        pcpReview.Checked = _ExamQuest.Check
    End Sub

    ''' <summary>
    ''' Even view indexes get the darker blue and odd ones the lighter, giving alternating stripes;
    ''' picResult is colored to match, and the index is kept for MouseLeaveProc.
    ''' </summary>
    Public Sub _SetBackColor(ByVal viewIndex As Integer)
        Me._ViewIndex = viewIndex
        Dim col As Color
        If viewIndex Mod 2 = 0 Then
            col = Color.FromArgb(218, 227, 244) '(青)
        Else
            col = Color.FromArgb(234, 241, 251) '(青)
        End If
        Me.BackColor = col
        picResult.BackColor = col
    End Sub

    ''' <summary>
    ''' Re-wraps each question label by measuring the text one character at a time with TextRenderer
    ''' and breaking before the character that would exceed the label's MaximumSize width, then
    ''' re-stacks the labels and recomputes the height as SetData does.
    ''' </summary>
    Public Sub UpdateHeight()
        Dim questHeight As Integer = 0
        '問題部分の作り直し
        Dim yPosition As Integer = lblQuestBase.Location.Y
        ' Only labels whose Tag was set to "quest" in SetData are processed, in Controls order.
        For Each ctrl In Me.Controls
            If TypeOf (ctrl) Is System.Windows.Forms.Label Then
                Dim questLabel As System.Windows.Forms.Label = CType(ctrl, System.Windows.Forms.Label)
                If questLabel IsNot Nothing AndAlso questLabel.Tag Is "quest" Then
                    Dim sb As New Text.StringBuilder
                    Dim nowLine As String = String.Empty
                    For Each c As Char In questLabel.Text
                        'textboxの1行の大きさを調べる
                        Dim strSize As Size = TextRenderer.MeasureText(nowLine & c.ToString, questLabel.Font)

                        '1行の幅を超える場合、前の行に一部の文字を移動する
                        If questLabel.MaximumSize.Width < strSize.Width Then
                            Dim newLine As String = String.Empty
                            ' AdjustText may pull trailing characters off nowLine into newLine, so
                            ' the emitted line can be shorter than the width allows, and the next
                            ' line starts with them.
                            Me.AdjustText(CStr(c), nowLine, newLine)
                            sb.AppendLine(nowLine)
                            nowLine = newLine
                        Else
                            nowLine = nowLine & c.ToString
                        End If
                    Next
                    ' The last partial line is appended without a trailing line break.
                    If Not String.IsNullOrEmpty(nowLine) Then
                        sb.Append(nowLine)
                    End If
                    questLabel.Text = sb.ToString
                    questLabel.Location = New Point(Me.lblQuestBase.Location.X, yPosition)
                    questHeight += questLabel.Height
                    yPosition += questLabel.Height
                End If
            End If
        Next
        questHeight += Me.lblBottomLine.Height
        Me.Height = questHeight
        If Me.lblBottomLine.Visible = False Then
            Me.Height -= 1
        End If
    End Sub

    ''' <summary>
    ''' Applies line-break rules when nowWord overflows nowLine: beforStr characters may not start a
    ''' line, so they and the character before them move down, and backStr characters may not end
    ''' one, so they move down as well. Example: "AB" plus "。" gives nowLine "A" and newLine "B。";
    ''' "AB「" plus "X" gives "AB" and "「X".
    ''' </summary>
    Private Sub AdjustText(ByVal nowWord As String, ByRef nowLine As String, ByRef newLine As String)
        Dim addWord As String = nowWord

        '先頭に持ってくる必要があるもの
        Dim beforStr As New Generic.List(Of String)
        beforStr.AddRange(New String() {"、", "。", "ー", "～", "」", "）", "】", "＞", "・", "-", ",", ".", "：", "ぁ", "ぃ", "ぅ", _
                                        "ぇ", "ぉ", "っ", "ゃ", "ゅ", "ょ", "ァ", "ィ", "ゥ", "ェ", "ォ", "ッ", "ャ", "ュ", "ョ"})
        '最後に持ってくる必要があるもの
        Dim backStr As New Generic.List(Of String)
        backStr.AddRange(New String() {"「", "（", "【", "＜"})

        '新しい行に移動して、再び新しい行が必要な場合（記号や、拗音が連続する場合）を想定し、繰り返し判断
        Dim loopFlg As Boolean = True
        Dim newWord As String = nowWord
        newLine = String.Empty
        ' Every step prepends to newLine, which keeps characters in original order, and the loop
        ' repeats while a rule moved something; "Xっ" plus "。" ends as nowLine empty and newLine
        ' "Xっ。".
        While loopFlg = True
            loopFlg = False
            '先頭に持ってくる場合
            If beforStr.Contains(newWord) Then
                '既存の行にある場合は削除、ない場合は前の行から移動
                newLine = newWord & newLine
                If nowLine.Length > 0 Then
                    newWord = nowLine.Substring(nowLine.Length - 1, 1)
                    nowLine = nowLine.Substring(0, nowLine.Length - 1)
                Else
                    ' When nowLine runs out, the empty newWord matches no rule on the next pass,
                    ' which ends the loop.
                    newWord = String.Empty
                    nowLine = String.Empty
                End If
                loopFlg = True
            End If
            '行の終わりにある場合、次の文字を先頭に持ってくる
            If nowLine.Length > 0 Then
                Dim backStrTarget As String = nowLine.Substring(nowLine.Length - 1, 1)
                If backStr.Contains(backStrTarget) Then
                    newLine = newWord & newLine
                    newWord = backStrTarget
                    nowLine = nowLine.Substring(0, nowLine.Length - 1)
                    loopFlg = True
                End If
            End If

            ' The character that stops the loop is the one that actually begins the new line.
            If loopFlg = False Then
                newLine = newWord & newLine
            End If
        End While
    End Sub

    Private Sub ucResultQuest_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        ' On each resize, places the standard and review panels directly after the result panel,
        ' left to right.
        Me.pnlStandard.Left = Me.pnlResult.Right
        Me.pnlReview.Left = Me.pnlStandard.Right
    End Sub

#End Region
#Region "イベント"
    ''' <summary>
    ''' チェックボックスのCheck状態が変わった時に「後で見直し」にチェックを入れる
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <remarks></remarks>
    Private Sub pcpReview_CheckedChanged(ByVal sender As Object) Handles pcpReview.CheckedChanged
        ' SetData may not have run yet, in which case there is no question to update.
        If IsNothing(Me._ExamQuest) = False Then
            Me._ExamQuest.Check = Me.pcpReview.Checked
        End If
    End Sub

    Private Sub pcpReview_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pcpReview.MouseUp
        ' This fires only on a user's mouse up, not on the programmatic Checked assignment in
        ' SetData.
        ParentHeader.RefreshCheck()
    End Sub

    Private Sub pbpAnswer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RaiseEvent UserAnswerClick(sender, e)
    End Sub

    Private Sub MouseEnterProc()
        ' The row and picResult turn the same orange; MouseLeaveProc restores the stripe from
        ' _ViewIndex.
        Me.BackColor = Color.FromArgb(255, 222, 171)
        picResult.BackColor = Color.FromArgb(255, 222, 171)
    End Sub

    Private Sub MouseLeaveProc()
        Me._SetBackColor(_ViewIndex)
    End Sub

    Private Sub MouseEnterEvent(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MouseEnterProc()
    End Sub

    Private Sub MouseLeaveEvent(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MouseLeaveProc()
    End Sub

    Private Sub setMouseEvent()
        ' Moving onto a child control raises MouseLeave on the row, so every child is also wired
        ' to re-apply the highlight; otherwise the highlight would drop while over a child.
        AddHandler Me.MouseEnter, AddressOf MouseEnterEvent
        AddHandler mark.MouseEnter, AddressOf MouseEnterEvent
        AddHandler finmark.MouseEnter, AddressOf MouseEnterEvent
        ' pcpReview exposes its own MouseEnterEvent and MouseLeaveEvent, which are hooked here in
        ' place of the standard events.
        AddHandler pcpReview.MouseEnterEvent, AddressOf MouseEnterEvent
        AddHandler picResult.MouseEnter, AddressOf MouseEnterEvent
        AddHandler picStandardNo.MouseEnter, AddressOf MouseEnterEvent
        AddHandler lblTitleNo.MouseEnter, AddressOf MouseEnterEvent
        AddHandler lblQuestBase.MouseEnter, AddressOf MouseEnterEvent
        AddHandler pnlMark.MouseEnter, AddressOf MouseEnterEvent
        AddHandler pnlFinMark.MouseEnter, AddressOf MouseEnterEvent
        AddHandler pnlResult.MouseEnter, AddressOf MouseEnterEvent
        AddHandler pnlReview.MouseEnter, AddressOf MouseEnterEvent
        AddHandler pnlStandard.MouseEnter, AddressOf MouseEnterEvent

        AddHandler Me.MouseLeave, AddressOf MouseLeaveEvent
        AddHandler mark.MouseLeave, AddressOf MouseLeaveEvent
        AddHandler finmark.MouseLeave, AddressOf MouseLeaveEvent
        AddHandler pcpReview.MouseLeaveEvent, AddressOf MouseLeaveEvent
        AddHandler picResult.MouseLeave, AddressOf MouseLeaveEvent
        AddHandler picStandardNo.MouseLeave, AddressOf MouseLeaveEvent
        AddHandler lblTitleNo.MouseLeave, AddressOf MouseLeaveEvent
        AddHandler lblQuestBase.MouseLeave, AddressOf MouseLeaveEvent
        AddHandler pnlMark.MouseLeave, AddressOf MouseLeaveEvent
        AddHandler pnlFinMark.MouseLeave, AddressOf MouseLeaveEvent
        AddHandler pnlResult.MouseLeave, AddressOf MouseLeaveEvent
        AddHandler pnlReview.MouseLeave, AddressOf MouseLeaveEvent
        AddHandler pnlStandard.MouseLeave, AddressOf MouseLeaveEvent


    End Sub
#End Region
End Class
