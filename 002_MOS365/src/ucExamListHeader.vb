''' <summary>
''' レビューページ（velrovikExamList）の見出し行。プロジェクト番号とプロジェクト名を表示する。
''' </summary>
Public Class ucExamListHeader

    ''' <summary>
    ''' 見出し表示。例えば projectCnt 2 と Title "A" は "プロジェクト2 A" になる。
    ''' </summary>
    ''' <param name="questCategory"></param>
    ''' <param name="projectCnt"></param>
    Public Sub SetData(ByVal questCategory As clsExamQuestCategory, ByVal projectCnt As Integer)
        Dim dpi = clsCommon.GetDpi()
        ' ucExamListQuest と同じく、拡大率で割ってシステムの拡大で大きくなり過ぎないようにする
        Dim fontSizeAdj As Double = dpi.x / 96
        lblTitle.Font = New Drawing.Font("メイリオ", Math.Floor(10.0 / fontSizeAdj), FontStyle.Bold, GraphicsUnit.Point, CType(128, Byte))
        lblTitle.Text = String.Format("プロジェクト{0} {1}", projectCnt, questCategory.Title)
    End Sub

End Class
