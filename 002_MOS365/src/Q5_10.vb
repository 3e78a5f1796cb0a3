Option Explicit On

Imports log4net
Imports Microsoft.Office.Interop

''' <summary>
''' Requires the document to contain exactly one table and checks the top, bottom, left and right
''' padding of every cell in it. Each cell adds four results, so a single cell with any other
''' padding fails the grade.
''' </summary>
Public Class Q5_10
    Inherits Q5Base

    Dim logger As log4net.ILog = log4net.LogManager.GetLogger("LQ510")

    Protected Overrides Function Mark() As Boolean

        Dim lst As New clsResult()

        logger.Info("QE01")
        Try
            With App.ActiveDocument
                If .Tables.Count = 1 Then
                    With .Tables.Item(1)
                        For i = 1 To .Range.Cells.Count
                            ' Padding is in points. CSng and the Single literals make the
                            ' comparison use single precision, matching 5.65 and 4.25 exactly.
                            lst.AddResult(CSng(.Range.Cells.Item(i).TopPadding) = 5.65!)
                            lst.AddResult(CSng(.Range.Cells.Item(i).BottomPadding) = 5.65!)
                            lst.AddResult(CSng(.Range.Cells.Item(i).LeftPadding) = 4.25!)
                            lst.AddResult(CSng(.Range.Cells.Item(i).RightPadding) = 4.25!)
                        Next
                    End With
                Else
                    lst.AddResult(False)
                End If

            End With

        Catch ex As Exception
            logger.Warn("QE03")
            lst.AddResult(False)
        End Try
        logger.Info("QE02")

        Return lst.IsRight

    End Function

End Class
