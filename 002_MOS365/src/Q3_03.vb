' Grades a tab-removal task. The document must contain exactly one table, and the first paragraph
' starting with "2023年6月17日（土）", with or without a leading tab, must be the one without the tab. A
' different table count, no matching paragraph or an exception records a failure.
Imports Microsoft.Office.Interop

Public Class Q3_03
    Inherits Q3Base
    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ303")
    ''' <summary>
    ''' 採点処理
    ''' </summary>
    ''' <returns></returns>
    Protected Overrides Function Mark() As Boolean
        '"clsResult"オブジェクトは結果を採点するために使用します。
        Dim clsResult = New clsResult

        logger.Info("QE01")

        Try
            Dim doc = _Word.App.ActiveDocument

            If doc.Tables.Count = 1 Then

                Dim isFound As Boolean = False

                For Each para As Word.Paragraph In doc.Paragraphs

                    ' Exit For stops at the first paragraph that starts with the date in either
                    ' form, so a later copy without the tab cannot make up for an earlier copy
                    ' with one.
                    If para.Range.Text.ToString.StartsWith(vbTab & "2023年6月17日（土）") Then
                        isFound = False
                        Exit For
                    ElseIf para.Range.Text.ToString.StartsWith("2023年6月17日（土）") Then
                        isFound = True
                        Exit For
                    End If
                Next

                clsResult.AddResult(isFound)
            Else
                clsResult.AddResult(False)
            End If

        Catch ex As Exception
            logger.Warn("QE03")
            clsResult.AddResult(False)
        End Try

        logger.Info("QE02")
        Return clsResult.IsRight
    End Function

End Class
