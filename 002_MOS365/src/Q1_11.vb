' Grades line spacing. Two paragraphs, identified by their opening and closing text, must use
' multiple line spacing of 20.4 points. The paragraph before the first and the one after the
' second must have a different spacing.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Word

Imports log4net

Public Class Q1_11
    Inherits Q1Base
    Private logger As ILog = LogManager.GetLogger("LQ111")

    Public Sub New()

    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        logger.Info("QE01")

        Try
            Dim doc As Document = _Word.App.ActiveDocument
            Dim para As Paragraphs = doc.Paragraphs
            Dim rCnt As Integer = para.Count
            Dim mCnt1 As Integer = 0
            Dim mCnt2 As Integer = 0

            For idx As Integer = 1 To rCnt
                Dim s As String = para(idx).Range.Text
                If s.StartsWith("通信販売でおなじみの") AndAlso s.EndsWith("をひと月に一度お届けします。" & vbCr) Then
                    mCnt1 = idx
                ElseIf s.StartsWith("雑誌やSNSなどで") AndAlso s.EndsWith("ぜひ、お試しください。" & vbCr) Then
                    mCnt2 = idx
                End If

                ' Scanning stops once both are found. If either is missing its index stays 0, and
                ' reading paragraph 0 or -1 raises a COM error that the Catch turns into a fail.
                If mCnt1 <> 0 AndAlso mCnt2 <> 0 Then Exit For
            Next

            result.AddResult(para(mCnt1).LineSpacingRule = WdLineSpacing.wdLineSpaceMultiple)
            ' With wdLineSpaceMultiple, Word gives LineSpacing in points where 12 means single, so
            ' 20.4 corresponds to 1.7 lines.
            result.AddResult(para(mCnt1).LineSpacing = 20.4F)
            result.AddResult(para(mCnt2).LineSpacingRule = WdLineSpacing.wdLineSpaceMultiple)
            result.AddResult(para(mCnt2).LineSpacing = 20.4F)
            result.AddResult(para(mCnt1 - 1).LineSpacing <> 20.4F)
            result.AddResult(para(mCnt2 + 1).LineSpacing <> 20.4F)
        Catch ex As Exception
            logger.Warn("QE03")
            result.AddResult(False)
        End Try

        logger.Info("QE02")
        Return result.IsRight
    End Function


End Class
