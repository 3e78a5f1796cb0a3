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

''' <summary>
''' Grades the active Word document by overriding Mark from Q4Base and checking the font formatting
''' of specific paragraphs.
''' </summary>
Public Class Q4_10
    Inherits MOS365.Q4Base

    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ410")

    ''' <summary>
    ''' Every check below adds one result to rc, and the returned verdict is rc.IsRight over all of
    ''' them, so each matching paragraph contributes three results.
    ''' </summary>
    Protected Overrides Function Mark() As Boolean

        Dim rc As New clsResult
        logger.Info("QE01")

        Try

            ' Word's Paragraphs collection is 1-based, so the loop runs from 1 to cnt.
            Dim paras As Paragraphs = _Word.App.ActiveDocument.Paragraphs
            Dim cnt As Integer = paras.Count

            ' Every paragraph starting with ※食事や is checked. If none exists, nothing is recorded.
            For i As Integer = 1 To cnt
                Dim text As String = paras(i).Range.Text

                If text.StartsWith("※食事や") Then
                    ' Word reports 9999999 (wdUndefined) for mixed formatting, so a paragraph that
                    ' is only partly bold, italic or underlined fails these comparisons.
                    rc.AddResult(paras(i).Range.Bold = False)
                    rc.AddResult(paras(i).Range.Italic = True)
                    rc.AddResult(paras(i).Range.Font.Underline = WdUnderline.wdUnderlineNone)
                End If

            Next

        Catch ex As Exception
            logger.Warn("QE03")
            ' Any exception, such as having no active document, adds one failing result; results
            ' already added stay.
            rc.AddResult(False)
        End Try
        logger.Info("QE02")
        Return rc.IsRight
    End Function

End Class
