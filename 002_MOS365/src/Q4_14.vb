' Grades the first section's primary header and footer. The header must be right-aligned, or
' report 9999999, and must consist of exactly one paragraph holding the given text. A footer whose
' first paragraph contains that same text must not be right-aligned.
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

Public Class Q4_14
    Inherits MOS365.Q4Base

    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ414")

    Protected Overrides Function Mark() As Boolean

        Dim rc As New clsResult
        logger.Info("QE01")

        Try

            Dim doc As Document = _Word.App.ActiveDocument
            Dim sect As Section = doc.Sections(1)

            ' Alignment is read over the whole header range, and 9999999 is accepted alongside
            ' wdAlignParagraphRight.
            rc.AddResult(sect.Headers(WdHeaderFooterIndex.wdHeaderFooterPrimary).Range.ParagraphFormat.Alignment = WdParagraphAlignment.wdAlignParagraphRight OrElse sect.Headers(WdHeaderFooterIndex.wdHeaderFooterPrimary).Range.ParagraphFormat.Alignment = 9999999)

            If sect.Headers(WdHeaderFooterIndex.wdHeaderFooterPrimary).Range.Paragraphs.Count = 1 Then
                rc.AddResult(sect.Headers(WdHeaderFooterIndex.wdHeaderFooterPrimary).Range.Paragraphs(1).Range.Text = "FOM健康センター" & vbCr)
            Else
                rc.AddResult(False)
            End If

            ' Only a footer containing the text is tested, so a footer without it passes. If the
            ' footer holds the text and is aligned right (or 9999999), one False is added and Exit
            ' Try skips the closing True.
            If sect.Footers(WdHeaderFooterIndex.wdHeaderFooterPrimary).Range.Paragraphs(1).Range.Text.Contains("FOM健康センター") Then
                If sect.Footers(WdHeaderFooterIndex.wdHeaderFooterPrimary).Range.ParagraphFormat.Alignment = WdParagraphAlignment.wdAlignParagraphRight OrElse sect.Footers(WdHeaderFooterIndex.wdHeaderFooterPrimary).Range.ParagraphFormat.Alignment = 9999999 Then
                    rc.AddResult(False)
                    Exit Try
                End If
            End If
            rc.AddResult(True)

        Catch ex As Exception
            logger.Warn("QE03")
            rc.AddResult(False)
        End Try

        logger.Info("QE02")
        Return rc.IsRight
    End Function


End Class
