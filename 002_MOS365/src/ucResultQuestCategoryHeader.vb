''' <summary>
''' Shows one category header row in the exam result list, titled with the project number and
''' category title. It keeps a review checkbox in step with the child review checkboxes that callers
''' put in ChildReviewList: checking the header sets every child, and RefreshCheck sets the header
''' back from the children. A click on the answer button is passed on as UserAnswerClick. Hovering
''' over the header or any of its parts swaps the background to a highlighted image.
''' </summary>
Public Class ucResultQuestCategoryHeader
    Public StartQuestIndex As Integer
    Public ParentHeader As ucResultQuestExamHeader
    Public ChildReviewList As List(Of ucPictureCheckboxPanel)
    Public Event UserAnswerClick As EventHandler
    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        Me.lblLeftLine.BackColor = Color.FromArgb(CType(&HFF90B2F2, Integer))
        Me.lblRightLine.BackColor = Color.FromArgb(CType(&HFF90B2F2, Integer))
        Me.BackgroundImage = clsCommon.GetImageFromFile("bg_category_header.png")
        Me.pcpReview.SetImageFiles("bg_checkbox.png", "bg_checkbox_on.png")
        Me.pbpAnswer.SetImageFiles("btn_answer.png", "btn_answer_on.png", False)
        ' The list starts empty here, so RefreshCheck and the header checkbox act on nothing until
        ' callers add the child checkboxes.
        Me.ChildReviewList = New List(Of ucPictureCheckboxPanel)()
        ' Handlers are attached only after InitializeComponent, because they refer to the child
        ' controls it creates.
        setMouseEvent()
    End Sub
    Public Sub SetData(ByVal startQuestIndex As Integer, ByRef questCategory As clsExamQuestCategory, ByVal projectCnt As Integer)
        Me.StartQuestIndex = startQuestIndex
        ' For example, projectCnt 3 and a category titled "Word" give "プロジェクト3 Word"; only Title
        ' is read from questCategory.
        Me.lblTitle.Text = String.Format("プロジェクト{0} {1}", projectCnt, questCategory.Title)
    End Sub
    Public Event UserResultClick As EventHandler
    Private Sub picResult_Click(sender As Object, e As EventArgs)
        RaiseEvent UserResultClick(sender, e)
    End Sub
    Private Sub ucResultQuest_Resize(sender As Object, e As EventArgs) Handles Me.Resize
    End Sub
    Private Sub pcpReview_MouseUp(sender As Object, e As MouseEventArgs) Handles pcpReview.MouseUp
        ' Copies the header's current check state onto every child, so one click marks or clears
        ' every question in this category for review.
        For Each pcp In Me.ChildReviewList
            pcp.Checked = Me.pcpReview.Checked
        Next
    End Sub
    Public Sub RefreshCheck()
        Dim ret = True
        ' Stops at the first unchecked child. With children checked, unchecked, checked, ret
        ' becomes False at the second one; an empty list leaves ret True, so the header shows as
        ' checked.
        For Each pcp In Me.ChildReviewList
            'チェックがすべて入っている場合、
            If pcp.Checked = False Then
                ret = False
                Exit For
            End If
        Next
        Me.pcpReview.Checked = ret
    End Sub

    Private Sub pbpAnswer_Click(sender As Object, e As EventArgs) Handles pbpAnswer.Click
        RaiseEvent UserAnswerClick(sender, e)
    End Sub
    ''' <summary>
    ''' マウスのエンターの処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub MouseEnterProc()
        Me.BackgroundImage = clsCommon.GetImageFromFile("bg_category_header_on.png")
    End Sub
    ''' <summary>
    ''' マウスのリーブの処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub MouseLeaveProc()
        Me.BackgroundImage = clsCommon.GetImageFromFile("bg_category_header.png")
    End Sub


    ''' <summary>
    ''' マウスのエンターのイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MouseEnterEvent(sender As System.Object, e As System.EventArgs)
        MouseEnterProc()
    End Sub
    ''' <summary>
    ''' マウスのリーブのイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MouseLeaveEvent(sender As System.Object, e As System.EventArgs)
        MouseLeaveProc()
    End Sub

    ''' <summary>
    ''' マウスイベントの設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub setMouseEvent()
        ' The same handlers go on every child control. Moving the pointer from the header onto a
        ' child raises MouseLeave on the header and then MouseEnter on the child, so the highlight
        ' is set again at once.
        AddHandler Me.MouseEnter, AddressOf MouseEnterEvent
        AddHandler Me.pbpAnswer.MouseEnter, AddressOf MouseEnterEvent
        ' pcpReview is hooked through its own MouseEnterEvent and MouseLeaveEvent events, not the
        ' standard MouseEnter and MouseLeave.
        AddHandler Me.pcpReview.MouseEnterEvent, AddressOf MouseEnterEvent
        AddHandler Me.lblTitle.MouseEnter, AddressOf MouseEnterEvent
        AddHandler Me.pnlAnswer.MouseEnter, AddressOf MouseEnterEvent
        AddHandler Me.pnlResult.MouseEnter, AddressOf MouseEnterEvent
        AddHandler Me.pnlReview.MouseEnter, AddressOf MouseEnterEvent
        AddHandler Me.pnlStandard.MouseEnter, AddressOf MouseEnterEvent

        AddHandler Me.MouseLeave, AddressOf MouseLeaveEvent
        AddHandler Me.pbpAnswer.MouseLeave, AddressOf MouseLeaveEvent
        AddHandler Me.pcpReview.MouseLeaveEvent, AddressOf MouseLeaveEvent
        AddHandler Me.lblTitle.MouseLeave, AddressOf MouseLeaveEvent
        AddHandler Me.pnlAnswer.MouseLeave, AddressOf MouseLeaveEvent
        AddHandler Me.pnlResult.MouseLeave, AddressOf MouseLeaveEvent
        AddHandler Me.pnlReview.MouseLeave, AddressOf MouseLeaveEvent
        AddHandler Me.pnlStandard.MouseLeave, AddressOf MouseLeaveEvent
    End Sub

End Class
