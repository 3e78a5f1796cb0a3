' Grades a table task by finding a table with 4 columns and 8 rows in the active document and
' comparing its whole text with an expected course list. Three spellings of the list are accepted:
' one with plain TOEIC course names and two in which TOEIC is followed by the ® sign. A document
' with no tables, or with no table of that shape, gets a false result, and so does any exception.
Imports Microsoft.Office.Interop

Public Class Q3_12
  Inherits Q3Base
  Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ310")

  Protected Overrides Function Mark() As Boolean
    Dim ret As New clsResult
    logger.Info("QE01")
    Try
      With _Word.App.ActiveDocument
        If .Tables.Count >= 1 Then
          Dim tbIdx As Integer = 0
          Dim count As Integer
          Dim ttbl As Word.Table
          ' The loop never exits early, so when several tables are 4×8 the last one in document
          ' order is graded.
          For count = 1 To .Tables.Count
            ttbl = .Tables.Item(count)
            ' Both counts must match; a table that has 4 columns but a different number of rows,
            ' or the reverse, is skipped.
            If ttbl.Columns.Count = 4 And ttbl.Rows.Count = 8 Then
              tbIdx = count
            End If
          Next
          ' tbIdx stays 0 when no table has both counts, and that adds a single false result
          ' below.
          If tbIdx > 0 Then
            Dim tbl As Word.Table = .Tables.Item(tbIdx)
            ' A uniform 4×8 grid has 32 cells. Merged or split cells change Cells.Count, and then
            ' this block adds no result.
            If tbl.Range.Cells.Count = 32 Then
              ' In Range.Text each cell ends with Chr(13) & Chr(7), and each row adds one more
              ' pair for its end-of-row mark. For example, the header row is コースNo., コース名, 回数 and
              ' 受講料（税込）, each followed by the pair, then a fifth pair. All 8 rows repeat this
              ' pattern, so every cell's text and order must match exactly, with no extra
              ' characters. The alternatives differ only in the TOEIC course names.
              ret.AddResult(tbl.Range.Text = "コースNo." & Chr(13) & Chr(7) & "コース名" & Chr(13) & Chr(7) & "回数" & Chr(13) & Chr(7) & "受講料（税込）" & Chr(13) & Chr(7) & Chr(13) & Chr(7) &
                            "C2023-001" & Chr(13) & Chr(7) & "TOEIC600" & Chr(13) & Chr(7) & "40分×8回（チケット制）" & Chr(13) & Chr(7) & "48,400円" & Chr(13) & Chr(7) & Chr(13) & Chr(7) &
                            "C2023-002" & Chr(13) & Chr(7) & "TOEIC800" & Chr(13) & Chr(7) & "40分×8回（チケット制）" & Chr(13) & Chr(7) & "50,160円" & Chr(13) & Chr(7) & Chr(13) & Chr(7) &
                            "C2023-003" & Chr(13) & Chr(7) & "英検2級" & Chr(13) & Chr(7) & "40分×8回（チケット制）" & Chr(13) & Chr(7) & "48,400円" & Chr(13) & Chr(7) & Chr(13) & Chr(7) &
                            "C2023-004" & Chr(13) & Chr(7) & "英検準1級" & Chr(13) & Chr(7) & "40分×8回（チケット制）" & Chr(13) & Chr(7) & "50,160円" & Chr(13) & Chr(7) & Chr(13) & Chr(7) &
                            "C2023-005" & Chr(13) & Chr(7) & "英検1級" & Chr(13) & Chr(7) & "40分×8回（チケット制）" & Chr(13) & Chr(7) & "50,160円" & Chr(13) & Chr(7) & Chr(13) & Chr(7) &
                            "C2023-006" & Chr(13) & Chr(7) & "TOEIC総合" & Chr(13) & Chr(7) & "30分×20回（チケット制）" & Chr(13) & Chr(7) & "110,000円" & Chr(13) & Chr(7) & Chr(13) & Chr(7) &
                            "C2023-007" & Chr(13) & Chr(7) & "英検総合" & Chr(13) & Chr(7) & "30分×20回（チケット制）" & Chr(13) & Chr(7) & "110,000円" & Chr(13) & Chr(7) & Chr(13) & Chr(7) OrElse
                            tbl.Range.Text = "コースNo." & Chr(13) & Chr(7) & "コース名" & Chr(13) & Chr(7) & "回数" & Chr(13) & Chr(7) & "受講料（税込）" & Chr(13) & Chr(7) & Chr(13) & Chr(7) &
                            "C2023-001" & Chr(13) & Chr(7) & "TOEIC®600" & Chr(13) & Chr(7) & "40分×8回（チケット制）" & Chr(13) & Chr(7) & "48,400円" & Chr(13) & Chr(7) & Chr(13) & Chr(7) &
                            "C2023-002" & Chr(13) & Chr(7) & "TOEIC®800" & Chr(13) & Chr(7) & "40分×8回（チケット制）" & Chr(13) & Chr(7) & "50,160円" & Chr(13) & Chr(7) & Chr(13) & Chr(7) &
                            "C2023-003" & Chr(13) & Chr(7) & "英検2級" & Chr(13) & Chr(7) & "40分×8回（チケット制）" & Chr(13) & Chr(7) & "48,400円" & Chr(13) & Chr(7) & Chr(13) & Chr(7) &
                            "C2023-004" & Chr(13) & Chr(7) & "英検準1級" & Chr(13) & Chr(7) & "40分×8回（チケット制）" & Chr(13) & Chr(7) & "50,160円" & Chr(13) & Chr(7) & Chr(13) & Chr(7) &
                            "C2023-005" & Chr(13) & Chr(7) & "英検1級" & Chr(13) & Chr(7) & "40分×8回（チケット制）" & Chr(13) & Chr(7) & "50,160円" & Chr(13) & Chr(7) & Chr(13) & Chr(7) &
                            "C2023-006" & Chr(13) & Chr(7) & "TOEIC®総合" & Chr(13) & Chr(7) & "30分×20回（チケット制）" & Chr(13) & Chr(7) & "110,000円" & Chr(13) & Chr(7) & Chr(13) & Chr(7) &
                            "C2023-007" & Chr(13) & Chr(7) & "英検総合" & Chr(13) & Chr(7) & "30分×20回（チケット制）" & Chr(13) & Chr(7) & "110,000円" & Chr(13) & Chr(7) & Chr(13) & Chr(7) OrElse
                            tbl.Range.Text = "コースNo." & Chr(13) & Chr(7) & "コース名" & Chr(13) & Chr(7) & "回数" & Chr(13) & Chr(7) & "受講料（税込）" & Chr(13) & Chr(7) & Chr(13) & Chr(7) &
                            "C2023-001" & Chr(13) & Chr(7) & "TOEIC®600" & Chr(13) & Chr(7) & "40分×8回（チケット制）" & Chr(13) & Chr(7) & "48,400円" & Chr(13) & Chr(7) & Chr(13) & Chr(7) &
                            "C2023-002" & Chr(13) & Chr(7) & "TOEIC®800" & Chr(13) & Chr(7) & "40分×8回（チケット制）" & Chr(13) & Chr(7) & "50,160円" & Chr(13) & Chr(7) & Chr(13) & Chr(7) &
                            "C2023-003" & Chr(13) & Chr(7) & "英検2級" & Chr(13) & Chr(7) & "40分×8回（チケット制）" & Chr(13) & Chr(7) & "48,400円" & Chr(13) & Chr(7) & Chr(13) & Chr(7) &
                            "C2023-004" & Chr(13) & Chr(7) & "英検準1級" & Chr(13) & Chr(7) & "40分×8回（チケット制）" & Chr(13) & Chr(7) & "50,160円" & Chr(13) & Chr(7) & Chr(13) & Chr(7) &
                            "C2023-005" & Chr(13) & Chr(7) & "英検1級" & Chr(13) & Chr(7) & "40分×8回（チケット制）" & Chr(13) & Chr(7) & "50,160円" & Chr(13) & Chr(7) & Chr(13) & Chr(7) &
                            "C2023-006" & Chr(13) & Chr(7) & "TOEIC®総合" & Chr(13) & Chr(7) & "30分×20回（チケット制）" & Chr(13) & Chr(7) & "110,000円" & Chr(13) & Chr(7) & Chr(13) & Chr(7) &
                            "C2023-007" & Chr(13) & Chr(7) & "英検総合" & Chr(13) & Chr(7) & "30分×20回（チケット制）" & Chr(13) & Chr(7) & "110,000円" & Chr(13) & Chr(7) & Chr(13) & Chr(7))
            End If
          Else
            ret.AddResult(False)
          End If
        Else
          ret.AddResult(False)
        End If
      End With
    Catch ex As Exception
      logger.Warn("QE03")
      ret.AddResult(False)
    End Try

    logger.Info("QE02")
    Return ret.IsRight
  End Function
End Class
