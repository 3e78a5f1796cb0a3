''' <summary>
''' Adds one result per SmartArt among the document's inline shapes, true when its Reverse setting
''' is on. Inline shapes of other types add nothing, and a document with no inline shapes records a
''' single False. Exceptions also record False, and Mark returns the clsResult's IsRight.
''' </summary>
Public Class Q3_18
    Inherits Q3Base

    Private logger As log4net.ILog

    Public Sub New()
        logger = log4net.LogManager.GetLogger("LQ317")
    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim objResult As New clsResult
        logger.Info("QE01")
        Try
            Dim doc As Microsoft.Office.Interop.Word.Document = _Word.App.ActiveDocument
            If doc.InlineShapes.Count > 0 Then
                For i As Integer = 1 To doc.InlineShapes.Count
                    If doc.InlineShapes(i).Type = Microsoft.Office.Interop.Word.WdInlineShapeType.wdInlineShapeSmartArt Then
                        objResult.AddResult(doc.InlineShapes(i).SmartArt.Reverse = True)
                    End If
                Next
            Else
                objResult.AddResult(False)
            End If
        Catch ex As Exception
            logger.Warn("QE03")
            objResult.AddResult(False)
        End Try
        logger.Info("QE02")
        Return objResult.IsRight

    End Function

End Class
