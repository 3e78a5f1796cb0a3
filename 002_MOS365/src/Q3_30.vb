' Marks an exercise that inserts an empty table with two columns and five rows. The second table
' must have that shape, hold only blank cells and start after the "参加申込書（仮）" title. The "参加者氏名"
' paragraph must then come two paragraphs after the title.
Imports Microsoft.Office.Interop.Word

Public Class Q3_30
    Inherits Q3Base

    Dim logger As log4net.ILog = log4net.LogManager.GetLogger("LQ330")

    Protected Overrides Function Mark() As Boolean
        Dim result As clsResult = New clsResult()
        logger.Info("QE01")
        Try
            Dim doc As Document = _Word.App.ActiveDocument
            If doc.Tables.Count >= 1 Then
                ' The second table is read directly, and if it does not exist the COM error goes
                ' to the catch and records a failure.
                Dim tbl As Table = doc.Tables(2)
                result.AddResult(tbl.Columns.Count = 2)
                result.AddResult(tbl.Rows.Count = 5)
                If result.IsRight Then
                    ' Removing each cell-end marker (vbCr followed by Chr(7)) leaves nothing only
                    ' when no cell holds text.
                    result.AddResult(tbl.Range.Text.Replace(vbCr & Chr(7), "") = "")
                    Dim titlePos As Integer
                    titlePos = doc.Range().Text.IndexOf("参加申込書（仮）")
                    result.AddResult(titlePos >= 0 AndAlso tbl.Range.Start > titlePos)
                Else
                    result.AddResult(False)
                End If
            Else
                result.AddResult(False)
            End If

            ' The paragraph scan runs only when all table checks passed.
            If result.IsRight Then
                Dim paras As Paragraphs = _Word.App.ActiveDocument.Paragraphs
                Dim titleIndex As Integer = 0
                Dim nameIndex As Integer = 0
                ' Both indexes keep the last matching paragraph. For example, a title at paragraph
                ' 10 needs the name at 12, leaving exactly one paragraph between them.
                For idx As Integer = 1 To paras.Count
                    If CompStr(paras(idx).Range.Text, "参加申込書（仮）") Then
                        titleIndex = idx
                    End If
                    If CompStr(paras(idx).Range.Text, "参加者氏名") Then
                        nameIndex = idx
                    End If
                Next
                result.AddResult(nameIndex > titleIndex)
                result.AddResult(nameIndex = titleIndex + 2)
            End If
        Catch ex As Exception
            logger.Warn("QE03")
            result.AddResult(False)
        End Try
        logger.Info("QE02")
        Return result.IsRight
    End Function
End Class
