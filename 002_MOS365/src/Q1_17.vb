' Grades hidden text. With hidden text temporarily shown, it joins the text of every word whose
' font is hidden. That text must contain the expected sentence and nothing else apart from
' paragraph marks.
Imports Microsoft.Office.Interop

Public Class Q1_17
    Inherits Q1Base
    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ117")
    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        logger.Info("QE01")
        Try

            Dim doc As Word.Document = _Word.App.ActiveDocument
            Dim RtTarget As String = "ベスト6以降の売上表は別資料を参照してください。"
            Dim sb As New Text.StringBuilder
            ' The original hidden-text view setting is kept so it can be restored after scanning.
            Dim ShowHideText As Boolean = doc.ActiveWindow.View.ShowHiddenText

            _Word.App.ScreenUpdating = False
            If ShowHideText = False Then
                doc.ActiveWindow.View.ShowHiddenText = True
            End If
            ' Each Word range in Words is tested on its own; a partly hidden word returns
            ' wdUndefined rather than True and is left out.
            For Each w As Word.Range In doc.Words
                If w.Font.Hidden = True Then sb.Append(w.Text)
            Next

            result.AddResult(sb.ToString.Contains(RtTarget))
            ' Removing the sentence and all carriage returns must leave nothing: the sentence plus
            ' vbCr passes, and any extra hidden word fails.
            result.AddResult(String.IsNullOrEmpty(sb.ToString.Replace(RtTarget, "").Replace(vbCr, "")))
            If ShowHideText = False Then
                doc.ActiveWindow.View.ShowHiddenText = False
            End If

        Catch ex As Exception
            logger.Warn("QE03")
            result.AddResult(False)
        Finally
            Try
                _Word.App.ScreenUpdating = True
            Catch ex As Exception

            End Try

        End Try
        logger.Info("QE02")

        Return result.IsRight()

    End Function

End Class
