' Grades a picture in the active Word document. It finds the first inline shape of picture type
' and checks three things against fixed values: its glow colour, a glow radius of 8, and its
' alternative text. One further check records whether any picture was found at all. Mark reads
' only the active document of _Word.App, and any exception is logged and added to rc as a failed
' check.
Imports System.Drawing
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

Public Class Q4_04
    Inherits MOS365.Q4Base

    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ404")

    Protected Overrides Function Mark() As Boolean

        Dim rc As New clsResult

        logger.Info("QE01")

        Try

            Dim doc As Document = _Word.App.ActiveDocument

            Dim found As Boolean = False
            ' Inline shapes are a 1-based COM collection. The loop stops at the first picture, so
            ' any later pictures are never examined.
            If doc.InlineShapes.Count <> 0 Then
                For i As Integer = 1 To doc.InlineShapes.Count
                    If doc.InlineShapes(i).Type = WdInlineShapeType.wdInlineShapePicture Then
                        rc.AddResult(doc.InlineShapes(i).Glow.Color.RGB = 4282512)
                        rc.AddResult(doc.InlineShapes(i).Glow.Radius = 8)
                        rc.AddResult(doc.InlineShapes(i).AlternativeText = "ガーデンフロントタワー")
                        found = True
                        Exit For
                    End If
                Next
            End If
            ' found stays False when the document has no inline picture, so in that case this is
            ' the failing check.
            rc.AddResult(found)

        Catch ex As Exception
            logger.Warn("QE03")
            rc.AddResult(False)
        End Try

        logger.Info("QE02")
        Return rc.IsRight
    End Function


End Class
