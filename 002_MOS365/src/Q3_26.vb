' Checks the document's state after an inspection task. There must be no ink comment shapes, and
' the section 1 primary header must have the given text. There must be at least two comments and
' four custom XML parts, and both the date-and-time and personal-information removal options must
' be off.
Imports Microsoft.Office.Interop.Word
Imports Microsoft.Office.Core

Public Class Q3_26
    Inherits Q3Base

    Private logger As log4net.ILog

    Public Sub New()
        logger = log4net.LogManager.GetLogger("LQ326")
    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim objResult As New clsResult
        logger.Info("QE01")
        Try
            Dim doc As Document = _Word.App.ActiveDocument
            ' The header text is compared exactly, including its final paragraph mark.
            Dim hf As HeaderFooter = _Word.App.ActiveDocument.Sections(1).Headers(WdHeaderFooterIndex.wdHeaderFooterPrimary)
            Dim iCp As Integer = doc.CustomXMLParts.Count

            ' Each ink comment found in doc.Shapes adds its own False. With none, this loop adds
            ' nothing.
            For Each obj As Microsoft.Office.Interop.Word.Shape In doc.Shapes
                If obj.Type = MsoShapeType.msoInkComment Then
                    objResult.AddResult(False)
                End If
            Next

            'i_2 ヘッダー配置
            objResult.AddResult(hf.Range.Text = "勉強会資料" & vbCr)
            'コメント
            objResult.AddResult(doc.Comments.Count >= 2)
            'カスタムパーツ
            objResult.AddResult(iCp = 4)
            '現在の日付に更新しない
            objResult.AddResult(Not doc.RemoveDateAndTime)
            '今のユーザー消さない
            objResult.AddResult(Not doc.RemovePersonalInformation)

        Catch ex As Exception
            logger.Warn("QE03")
            objResult.AddResult(False)
        End Try
        logger.Info("QE02")
        Return objResult.IsRight

    End Function

End Class
