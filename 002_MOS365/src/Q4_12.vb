' Grades the paragraph that follows each two-character paragraph whose first UTF-16 byte is 12.
' That next paragraph's text must match the given heading through clsOfficeQuest.CompStr. Every
' such paragraph in the document adds one check.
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
Imports System.Text

Public Class Q4_12
    Inherits MOS365.Q4Base

    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ412")

    Protected Overrides Function Mark() As Boolean

        Dim rc As New clsResult
        logger.Info("QE01")

        Try

            Dim doc As Document = _Word.App.ActiveDocument
            Dim cnt = doc.Paragraphs.Count

            For i As Integer = 1 To cnt
                Dim bytes() As Byte = System.Text.Encoding.Unicode.GetBytes(doc.Paragraphs(i).Range.Text)

                ' Encoding.Unicode is UTF-16LE, so 1 * 4 bytes means two characters. For example,
                ' Chr(12) & vbCr gives the bytes 12, 0, 13, 0 and matches. If the last paragraph
                ' matches, i + 1 exceeds the paragraph count and the error is caught as a failure.
                If bytes.Length = 1 * 4 And bytes(0) = 12 Then
                    rc.AddResult(clsOfficeQuest.CompStr(doc.Paragraphs(i + 1).Range.Text, "◆出席予定者一覧◆"))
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
