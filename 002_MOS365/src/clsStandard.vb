''' <summary>
''' Holds one standard's number and title, with its question and correct-answer counts. GetRightRate
''' returns 0 when there are no questions; otherwise it passes RightCount * 100 / CaseCount, such as
''' 66.67 for 2 of 3, to clsCommon.ToHalfAdjust with zero digits.
''' </summary>
Public Class clsStandard

#Region "Properties"
    ''' <summary>標準ID（1-8）</summary>
    Public No As Integer
    ''' <summary>標準名</summary>
    Public Title As String

    ''' <summary>問題数 </summary>
    Public CaseCount As Integer
    ''' <summary>正解数 </summary>
    Public RightCount As Integer
#End Region

#Region "Methods"

    Public Sub New()
        No = 0
        Title = ""
        CaseCount = 0
        RightCount = 0
    End Sub
    ''' <summary>問題数、正解数から正解率をパーセントに変換する</summary>
    Public Function GetRightRate() As Integer
        Dim result As Integer = 0
        If CaseCount > 0 Then
            '小数点第一位で四捨五入してから入れないとダメ。Double型ないしDecimal型に.ToStringする場合とInteger型にキャストする場合では結果が異なり、Integerにすると四捨五入するため
            result = clsCommon.ToHalfAdjust(RightCount * 100 / CaseCount, 0)
        End If
        Return result
    End Function

#End Region


End Class
