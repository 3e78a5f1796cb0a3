''' <summary>
''' Header control that shows the mock exam number, keeps a list of review panels, and relays answer
''' clicks to its owner through UserAnswerClick.
''' </summary>
Public Class ucResultQuestExamHeader

    Public Sub SetData(examNo As Short)
        ' For example, examNo 3 becomes "第3回模擬試験".
        lblText.Text = String.Format("第{0}回模擬試験", CStr(examNo))

    End Sub
    Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' The list starts empty, so callers can add to it straight after construction.
        ChildReviewList = New List(Of ucPictureCheckboxPanel)

    End Sub
    Public ChildReviewList As List(Of ucPictureCheckboxPanel)

    Public Event UserAnswerClick As EventHandler

    Private Sub pbpAnswer_Click(sender As Object, e As EventArgs)
        ' Passes the original sender along, so handlers see the clicked control rather than this
        ' header.
        RaiseEvent UserAnswerClick(sender, e)
    End Sub


End Class
