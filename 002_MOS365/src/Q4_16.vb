' Grades a two-by-two table in the active document. It chooses the last table with exactly 2
' columns and 2 rows. That table's text must match when it has 4 cells, and its column widths must
' be 52.8 and 257.9 points.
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

Public Class Q4_16
    Inherits MOS365.Q4Base

    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ416")

    Protected Overrides Function Mark() As Boolean

        Dim rc As New clsResult
        logger.Info("QE01")

        Try

            Dim doc As Document = _Word.App.ActiveDocument

            If doc.Tables.Count >= 1 Then

                Dim foundTbl As Integer = 0

                ' foundTbl is overwritten on each match, so the last 2x2 table wins. For example,
                ' with 2x2 tables at positions 2 and 4, table 4 is the one graded.
                For i As Integer = 1 To doc.Tables.Count
                    If doc.Tables(i).Columns.Count = 2 And doc.Tables(i).Rows.Count = 2 Then
                        foundTbl = i
                    End If
                Next

                If foundTbl > 0 Then

                    Dim tbl3 As Table = doc.Tables(foundTbl)

                    ' When merging leaves fewer than 4 cells, the text check is skipped and only
                    ' the widths decide.
                    If tbl3.Range.Cells.Count = 4 Then
                        rc.AddResult(tbl3.Range.Text = "受付時間" & vbCr & Chr(7) & "午前9時～12時／午後1時～3時" & vbCr & Chr(7) & vbCr & Chr(7) & "方法" & vbCr & Chr(7) & "メールhealthadvice-g@xx.xx／電話03-XXXX-XXXX" & vbCr & Chr(7) & vbCr & Chr(7))
                    End If

                    ' Width is a Single in points and is compared exactly, so the column must
                    ' report 52.8 itself, not just a value that rounds to it.
                    rc.AddResult(tbl3.Columns(1).Width = 52.8F)
                    rc.AddResult(tbl3.Columns(2).Width = 257.9F)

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
