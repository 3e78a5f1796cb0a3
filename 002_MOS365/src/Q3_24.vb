''' <summary>
''' Finds the first paragraph matching the given text through CompStr and checks the ten-paragraph
''' list that starts there. The paragraph before it must carry no list formatting. The ten
''' paragraphs must alternate between list level 1 and level 2, and every one must be a bullet list.
''' A missing match records a single False.
''' </summary>
Public Class Q3_24
    Inherits Q3Base

    Private logger As log4net.ILog

    Public Sub New()
        logger = log4net.LogManager.GetLogger("LQ324")
    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim objResult As New clsResult
        logger.Info("QE01")
        Try
            Dim Paras As Microsoft.Office.Interop.Word.Paragraphs = _Word.App.ActiveDocument.Paragraphs
            Dim ParaCnt As Integer = Paras.Count
            Dim start_index As Integer = 0

            ' Exit For stops at the first match, so a later paragraph with the same text is never
            ' checked.
            For i As Integer = 1 To ParaCnt
                If clsOfficeQuest.CompStr(Paras(i).Range.Text, "複製権") Then
                    start_index = i
                    Exit For
                End If
            Next

            ' For a match at index 5, the checks read paragraphs 4 to 14. If the match is the
            ' first paragraph, or fewer than nine paragraphs follow it, an index falls outside the
            ' collection, the call raises, and the Catch records False.
            If start_index > 0 Then
                    ' wdListNoNumbering means the preceding paragraph has no list formatting, so
                    ' the list must begin at the matched paragraph.
                    objResult.AddResult(Paras(start_index - 1).Range.ListFormat.ListType = Microsoft.Office.Interop.Word.WdListType.wdListNoNumbering)
                    ' Even offsets 0, 2, 4, 6 and 8 must be level 1 items, and odd offsets 1 to 9
                    ' must be their level 2 sub-items. ListLevelNumber counts from 1 for the top
                    ' level.
                    objResult.AddResult(Paras(start_index).Range.ListFormat.ListLevelNumber = 1)
                    objResult.AddResult(Paras(start_index).Range.ListFormat.ListType = Microsoft.Office.Interop.Word.WdListType.wdListBullet)
                    objResult.AddResult(Paras(start_index + 1).Range.ListFormat.ListLevelNumber = 2)
                    objResult.AddResult(Paras(start_index + 1).Range.ListFormat.ListType = Microsoft.Office.Interop.Word.WdListType.wdListBullet)
                    objResult.AddResult(Paras(start_index + 2).Range.ListFormat.ListLevelNumber = 1)
                    objResult.AddResult(Paras(start_index + 2).Range.ListFormat.ListType = Microsoft.Office.Interop.Word.WdListType.wdListBullet)
                    objResult.AddResult(Paras(start_index + 3).Range.ListFormat.ListLevelNumber = 2)
                    objResult.AddResult(Paras(start_index + 3).Range.ListFormat.ListType = Microsoft.Office.Interop.Word.WdListType.wdListBullet)
                    objResult.AddResult(Paras(start_index + 4).Range.ListFormat.ListLevelNumber = 1)
                    objResult.AddResult(Paras(start_index + 4).Range.ListFormat.ListType = Microsoft.Office.Interop.Word.WdListType.wdListBullet)
                    objResult.AddResult(Paras(start_index + 5).Range.ListFormat.ListLevelNumber = 2)
                    objResult.AddResult(Paras(start_index + 5).Range.ListFormat.ListType = Microsoft.Office.Interop.Word.WdListType.wdListBullet)
                    objResult.AddResult(Paras(start_index + 6).Range.ListFormat.ListLevelNumber = 1)
                    objResult.AddResult(Paras(start_index + 6).Range.ListFormat.ListType = Microsoft.Office.Interop.Word.WdListType.wdListBullet)
                    objResult.AddResult(Paras(start_index + 7).Range.ListFormat.ListLevelNumber = 2)
                    objResult.AddResult(Paras(start_index + 7).Range.ListFormat.ListType = Microsoft.Office.Interop.Word.WdListType.wdListBullet)
                    objResult.AddResult(Paras(start_index + 8).Range.ListFormat.ListLevelNumber = 1)
                    objResult.AddResult(Paras(start_index + 8).Range.ListFormat.ListType = Microsoft.Office.Interop.Word.WdListType.wdListBullet)
                    objResult.AddResult(Paras(start_index + 9).Range.ListFormat.ListLevelNumber = 2)
                    objResult.AddResult(Paras(start_index + 9).Range.ListFormat.ListType = Microsoft.Office.Interop.Word.WdListType.wdListBullet)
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
