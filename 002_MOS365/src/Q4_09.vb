' Grades a text watermark in the first section's primary header. It looks for each header shape
' whose name contains PowerPlusWaterMarkObject and whose text effect reads the given word. For
' each such shape, it checks the fill fore colour, the back colour and the font name against fixed
' values.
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
Imports System.Runtime.InteropServices

Public Class Q4_09
    Inherits MOS365.Q4Base
    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ409")

    Protected Overrides Function Mark() As Boolean

        Dim rc As New clsResult
        logger.Info("QE01")

        Try
            Dim doc As Document = _Word.App.ActiveDocument
            Dim sect As Section = doc.Sections(1)

            ' Only section 1's primary header is searched, so watermarks in other sections or in
            ' other header kinds are not seen. When no shape matches, no check is added, and the
            ' outcome then rests on how rc treats an empty set of results.
            For Each shp As Shape In sect.Headers(WdHeaderFooterIndex.wdHeaderFooterPrimary).Shapes
                If InStr(shp.Name, "PowerPlusWaterMarkObject") > 0 Then
                    If shp.TextEffect.Text = "原本" Then
                        rc.AddResult(shp.Fill.ForeColor.RGB = &HC0)
                        rc.AddResult(shp.Fill.BackColor.RGB = &HFFFFFF)
                        rc.AddResult(shp.TextEffect.FontName = "ＭＳ 明朝")
                    End If
                End If
            Next

        Catch ex As Exception
            logger.Warn("QE03")
            rc.AddResult(False)
        End Try

        logger.Info("QE02")
        Return rc.IsRight
    End Function


End Class
