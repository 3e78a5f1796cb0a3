' Grades the first table of the active document. It must have 3 columns and 8 rows, and cells 10
' and 11 must fall in columns 2 and 3, with cell 11 holding the given text. With no tables, no
' check is added.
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

Public Class Q4_11
    Inherits MOS365.Q4Base

    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ411")

    Protected Overrides Function Mark() As Boolean

        Dim rc As New clsResult
        logger.Info("QE01")

        Try

            Dim doc As Document = _Word.App.ActiveDocument

            If doc.Tables.Count >= 1 Then

                Dim tbl1 As Table = doc.Tables(1)
                rc.AddResult(tbl1.Columns.Count = 3)
                rc.AddResult(tbl1.Rows.Count = 8)

                ' Range.Cells counts cells left to right, row by row. In an even 3-column grid,
                ' cell 10 would sit in column 1. It lands in column 2 when there is one cell fewer
                ' before it; for example, one merged pair within the first three rows leaves 8
                ' cells there.
                rc.AddResult(tbl1.Range.Cells(10).ColumnIndex = 2)
                rc.AddResult(tbl1.Range.Cells(11).ColumnIndex = 3)

                ' Cell text ends with vbCr & Chr(7), the end-of-cell marker that Word appends.
                rc.AddResult(tbl1.Range.Cells(11).Range.Text = "実習B" & vbCr & Chr(7))

            End If


        Catch ex As Exception
            logger.Warn("QE03")
            rc.AddResult(False)
        End Try
        logger.Info("QE02")
        Return rc.IsRight
    End Function

End Class
