' Grades the first three tables of the active document by exact Range.Text. Each table has a
' two-cell heading row followed by label-and-value rows. Each later table is compared only while
' every earlier check has passed; otherwise a plain False is added in its place.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Word
Imports Microsoft.Office.Interop.Word.WdSaveOptions
Imports Microsoft.Office.Interop.Word.WdParagraphAlignment
Imports Microsoft.Office.Interop.Word.WdOrientation
Imports Microsoft.Office.Interop.Word.WdSeekView
Imports Microsoft.Office.Interop.Word.WdInformation
Imports Microsoft.Office.Interop.Word.WdCollapseDirection
Imports Microsoft.Office.Interop.Word.WdUnits
Imports Microsoft.Office.Interop.Word.WdStatistic
Imports Microsoft.Office.Interop.Word.WdBreakType
Imports Microsoft.Office.Interop.Word.WdFieldType
Imports Microsoft.VisualBasic.FileIO

Public Class Q4_15
    Inherits MOS365.Q4Base

    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ415")

    Protected Overrides Function Mark() As Boolean

        Dim rc As New clsResult
        logger.Info("QE01")

        Try

            Dim doc As Document = _Word.App.ActiveDocument
            ' Only one table is required by this guard, yet Tables(2) and Tables(3) are read in
            ' every case. A document with fewer than three tables therefore raises an error, and
            ' the Catch fails the grade.
            If doc.Tables.Count >= 1 Then

                Dim tbl1 As Table = doc.Tables(1)
                ' The expected string is three rows of two cells. Each cell is closed by vbCr &
                ' Chr(7), and each row by one further vbCr & Chr(7).
                rc.AddResult(tbl1.Range.Text = "日本人の平均塩分摂取量（20歳以上）" & vbCr & Chr(7) & "１日あたり" & vbCr & Chr(7) & vbCr & Chr(7) & "男性" & vbCr & Chr(7) & "10.9g" & vbCr & Chr(7) & vbCr & Chr(7) & "女性" & vbCr & Chr(7) & "9.3g" & vbCr & Chr(7) & vbCr & Chr(7))

                Dim tbl2 As Table = doc.Tables(2)
                If rc.IsRight Then
                    rc.AddResult(tbl2.Range.Text = "厚生労働省が推奨する塩分摂取量" & vbCr & Chr(7) & "１日あたり" & vbCr & Chr(7) & vbCr & Chr(7) & "男性" & vbCr & Chr(7) & "7.5g未満" & vbCr & Chr(7) & vbCr & Chr(7) & "女性" & vbCr & Chr(7) & "6.5g未満" & vbCr & Chr(7) & vbCr & Chr(7))
                Else
                    rc.AddResult(False)
                End If

                Dim tbl3 As Table = doc.Tables(3)
                If rc.IsRight Then
                    ' The third table has a single data row after its heading row, so its string
                    ' holds two rows.
                    rc.AddResult(tbl3.Range.Text = "WHOが推奨する塩分摂取量" & vbCr & Chr(7) & "１日あたり" & vbCr & Chr(7) & vbCr & Chr(7) & "すべて" & vbCr & Chr(7) & "５g未満" & vbCr & Chr(7) & vbCr & Chr(7))
                Else
                    rc.AddResult(False)
                End If

            Else
                rc.AddResult(False)
            End If

        Catch ex As Exception
            logger.Warn("QE03")
            rc.AddResult(False)
        End Try

        logger.Info("QE02")
        Return rc.IsRight
    End Function

End Class
