''' <summary>
''' Fills one row of the printed result list, either as a question row or as a project header.
''' SetData shows a question's number, keyword, a ○/× mark and a standard icon, and picks a striped
''' background. It reads leftTaskCount from the velrovikPrintResult default form and the random flag
''' from the velrovikStartMenu default form. SetCategoryData turns the row into a header, and
''' IsCategory reports which of the two methods ran last.
''' </summary>
Public Class ucPrintResultQuest

    Private _velrovikPintResult As velrovikPrintResult = My.Forms.velrovikPrintResult
    Private _velrovikStartMenu As velrovikStartMenu = My.Forms.velrovikStartMenu

    Private _isCategory As Boolean = False
    Public ReadOnly Property IsCategory() As Boolean
        Get
            Return _isCategory
        End Get
    End Property

    Public Sub SetData(ByVal viewIndex As Integer, ByRef examQuest As clsExamQuest)
        ' The task number is turned into full-width characters before it goes into the label.
        lblQuestNumber.Text = String.Format("問題{0}", StrConv(examQuest.Task, VbStrConv.Wide, 0))

        lblQuestName.Text = String.Format("{0}", examQuest.Keyword)
        ' The row only ever grows to fit a taller keyword label, and the other row controls are
        ' stretched to match; it never shrinks here.
        If Me.Height < lblQuestName.Height Then
            Me.Height = lblQuestName.Height
            lblQuestNumber.Height = lblQuestName.Height
            lblResult1.Height = lblQuestName.Height
            picStandardNo.Height = lblQuestName.Height
        End If

        Dim bgColor As Color
        ' Rows within the first leftTaskCount are matched by viewIndex in random exams and by
        ' QuestNo otherwise. Inside that group the even/odd pattern flips with the parity of
        ' leftTaskCount. With leftTaskCount 4, viewIndex 2 is tinted; with leftTaskCount 5 it is
        ' white, as is every even row past the group.
        If _velrovikStartMenu.Exam.IsRandom = True Then
            If viewIndex <= _velrovikPintResult.leftTaskCount Then
                If (_velrovikPintResult.leftTaskCount Mod 2) = 0 Then
                    If (viewIndex Mod 2) = 0 Then
                        bgColor = Color.FromArgb(218, 227, 244)
                    Else
                        bgColor = Color.White
                    End If
                Else
                    If (viewIndex Mod 2) = 0 Then
                        bgColor = Color.White
                    Else
                        bgColor = Color.FromArgb(218, 227, 244)
                    End If
                End If
            Else
                If (viewIndex Mod 2) = 0 Then
                    bgColor = Color.White
                Else
                    bgColor = Color.FromArgb(218, 227, 244)
                End If
            End If
        Else
            If examQuest.QuestNo <= _velrovikPintResult.leftTaskCount Then
                If (_velrovikPintResult.leftTaskCount Mod 2) = 0 Then
                    If (viewIndex Mod 2) = 0 Then
                        bgColor = Color.FromArgb(218, 227, 244)
                    Else
                        bgColor = Color.White
                    End If
                Else
                    If (viewIndex Mod 2) = 0 Then
                        bgColor = Color.White
                    Else
                        bgColor = Color.FromArgb(218, 227, 244)
                    End If
                End If
            Else
                If (viewIndex Mod 2) = 0 Then
                    bgColor = Color.White
                Else
                    bgColor = Color.FromArgb(218, 227, 244)
                End If
            End If
        End If

        Me.BackColor = bgColor
        lblQuestName.BackColor = bgColor
        lblResult1.BackColor = bgColor

        ' A review result wins over the exam result and shows in gray, as does a timed-out
        ' question. Only a normal result is red, and any result other than Right shows ×.
        If examQuest.ReviewResult = clsResult.ResultTypes.Right Then
            lblResult1.Text = "○"
            lblResult1.ForeColor = Color.DarkGray
        ElseIf examQuest.ReviewResult = clsResult.ResultTypes.Miss Then
            lblResult1.Text = "×"
            lblResult1.ForeColor = Color.DarkGray
        ElseIf examQuest.IsTimeOut = True Then
            If examQuest.Result = clsResult.ResultTypes.Right Then
                lblResult1.Text = "○"
            Else
                lblResult1.Text = "×"
            End If
            lblResult1.ForeColor = Color.DarkGray
        Else
            If examQuest.Result = clsResult.ResultTypes.Right Then
                lblResult1.Text = "○"
            Else
                lblResult1.Text = "×"
            End If
            lblResult1.ForeColor = Color.Red
        End If
        lblResult1.Visible = True

        ' The icon shows only for Standard 1 through StandardList.Length, loaded by number, so
        ' Standard 3 reads "img_standard3.png".
        If (clsMos.StandardList.Length > (examQuest.Standard - 1)) = True _
            And (examQuest.Standard >= 1) Then

            picStandardNo.Image = clsCommon.GetImageFromFile(String.Format("img_standard{0}.png", examQuest.Standard))
            picStandardNo.Visible = True
        Else
            picStandardNo.Visible = False
        End If
        _isCategory = False

    End Sub
    ''' <summary>
    ''' The number label is removed from this control, and SetData does not add it back, so an
    ''' instance turned into a header stays without it.
    ''' </summary>
    Public Sub SetCategoryData(ByRef projectCnt As Short, ByRef clsQuestCategoryText As String)

        lblQuestName.Text = String.Format("プロジェクト{0} {1}", StrConv(projectCnt, VbStrConv.Narrow, 0), clsQuestCategoryText)
        lblQuestName.Font = New Font("メイリオ", 10, FontStyle.Bold)
        lblQuestName.ForeColor = Color.White
        lblQuestName.Size = New Size(lblQuestName.MaximumSize.Width, lblQuestName.MaximumSize.Height)
        lblQuestNumber.Visible = False
        lblResult1.Visible = False
        picStandardNo.Visible = False
        Me.Controls.Remove(lblQuestNumber)
        ' The name moves to x = 10 to take the place of the removed number label.
        lblQuestName.Location = New Point(10, lblQuestName.Location.Y)

        Dim bgColor As Color
        bgColor = ColorTranslator.FromHtml("#5F89CF")
        Me.BackColor = bgColor

        ' A transparent label shows the parent's background, so the stretched header image stays
        ' visible behind the text.
        lblQuestName.Parent = Me
        lblQuestName.BackColor = Color.Transparent

        Me.BackgroundImageLayout = ImageLayout.Stretch
        Me.BackgroundImage = clsCommon.GetImageFromFile("bg_print_header.png")
        _isCategory = True

    End Sub

End Class
