' Grades a SmartArt task by finding the first SmartArt among the active document's inline shapes
' and comparing its layout category, layout name and color scheme name with fixed expected
' strings. Each comparison is added to a clsResult, and the method returns its IsRight value. A
' document with no inline shapes, or any exception while inspecting them, records a failure.
Imports Microsoft.Office.Interop.Word

Public Class Q2_28
    Inherits Q2Base
    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ228")
    ''' <summary>
    ''' 採点処理
    ''' </summary>
    ''' <returns></returns>
    Protected Overrides Function Mark() As Boolean
        Dim clsResult = New clsResult

        logger.Info("QE01")

        Try
            Dim doc = _Word.App.ActiveDocument
            Dim pars = doc.Paragraphs
            If doc.InlineShapes.Count <> 0 Then

                ' Inline shape indexes start at 1, so a value of 0 here after the loop means no
                ' SmartArt shape was found and no comparison is made.
                Dim SMART_ARTIndex As Integer = 0
                For i = 1 To doc.InlineShapes.Count Step 1
                    If doc.InlineShapes(i).Type = WdInlineShapeType.wdInlineShapeSmartArt Then
                        SMART_ARTIndex = i
                        Exit For
                    End If
                Next
                If SMART_ARTIndex > 0 Then
                    clsResult.AddResult(doc.InlineShapes(SMART_ARTIndex).SmartArt.Layout.Category = "relationship")
                    clsResult.AddResult(doc.InlineShapes(SMART_ARTIndex).SmartArt.Layout.Name = "数式")
                    clsResult.AddResult(doc.InlineShapes(SMART_ARTIndex).SmartArt.Color.Name = "塗りつぶし - アクセント 1")
                End If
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
