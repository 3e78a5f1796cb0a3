''' <summary>
''' Grades cell padding in the active document's first table. Every cell must have top and bottom
''' padding of 2.85 and left and right padding of 5.4, and each of the four comparisons per cell is
''' added as its own result. A document without tables, or any exception, records a failure.
''' </summary>
Public Class Q2_29
    Inherits Q2Base
    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ229")
    ''' <summary>
    ''' 採点処理
    ''' </summary>
    ''' <returns></returns>
    Protected Overrides Function Mark() As Boolean
        Dim clsResult = New clsResult

        logger.Info("QE01")

        Try
            Dim doc = _Word.App.ActiveDocument
            If doc.Tables.Count >= 1 Then
                Dim table = doc.Tables(1)

                For i = 1 To table.Range.Cells.Count Step 1
                    clsResult.AddResult(table.Range.Cells(i).TopPadding = 2.85F)
                    clsResult.AddResult(table.Range.Cells(i).BottomPadding = 2.85F)
                    clsResult.AddResult(table.Range.Cells(i).LeftPadding = 5.4F)
                    clsResult.AddResult(table.Range.Cells(i).RightPadding = 5.4F)
                Next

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
