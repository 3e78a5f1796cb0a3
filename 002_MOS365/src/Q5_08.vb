Option Explicit On

Imports log4net
Imports Microsoft.Office.Interop

''' <summary>
''' Passes when the first SmartArt inline shape in the active document has the expected alternative
''' text. Inline shapes of other types are skipped, and floating shapes are not examined.
''' </summary>
Public Class Q5_08
    Inherits Q5Base

    Dim logger As log4net.ILog = log4net.LogManager.GetLogger("LQ508")

    Protected Overrides Function Mark() As Boolean

        Dim lst As New clsResult()

        logger.Info("QE01")
        Try
            With App.ActiveDocument
                Dim flg As Boolean = False
                If .InlineShapes.Count <> 0 Then

                    ' The loop stops at the first SmartArt, so any later SmartArt is not checked.
                    For i = 1 To .InlineShapes.Count
                        If .InlineShapes.Item(i).Type = Word.WdInlineShapeType.wdInlineShapeSmartArt Then
                            lst.AddResult(.InlineShapes.Item(i).AlternativeText = "個人情報にあたるもの")
                            flg = True
                            Exit For
                        End If
                    Next
                End If
                lst.AddResult(flg)

            End With

        Catch ex As Exception
            logger.Warn("QE03")
            lst.AddResult(False)
        End Try
        logger.Info("QE02")

        Return lst.IsRight

    End Function

End Class
