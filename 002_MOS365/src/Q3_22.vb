' Marks a table of contents task in stages. Field codes must be hidden in the active window, and a
' paragraph reading exactly the given heading must exist. The first table of contents is then
' checked for right-aligned page numbers, a dotted tab leader, heading levels 1 to 3, a fixed
' start position and the text of its entries. The three local TOC level styles must have automatic
' colour, no bold or italic, and 10.5 pt size. A missing heading or table of contents records a
' single False.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Word

Public Class Q3_22
    Inherits Q3Base

    Private logger As log4net.ILog

    Public Sub New()
        logger = log4net.LogManager.GetLogger("LQ322")
    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim objResult As New clsResult
        logger.Info("QE01")
        Try
            ' ShowFieldCodes is True when fields show as their codes, so this check needs it to be
            ' False.
            objResult.AddResult(Not _Word.App.ActiveWindow.View.ShowFieldCodes)

            Dim doc As Microsoft.Office.Interop.Word.Document = _Word.App.ActiveDocument
            Dim objParas As Paragraphs = doc.Paragraphs
            Dim ParaCnt As Integer = objParas.Count
            Dim start_index As Integer = 0
            ' Exit For keeps the first matching paragraph. The index is then only used as a found
            ' flag.
            For i As Integer = 1 To ParaCnt
                If clsOfficeQuest.CompStr(objParas(i).Range.Text, "目次" & vbCr) Then
                    start_index = i
                    Exit For
                End If
            Next
            If doc.TablesOfContents.Count >= 1 And start_index > 0 Then
                With doc.TablesOfContents(1)
                    objResult.AddResult(.RightAlignPageNumbers)

                    'スタイル
                    For Each aStyle As Word.Style In _Word.App.ActiveDocument.Styles
                        With aStyle
                            Select Case .NameLocal
                                Case "目次 1"
                                    objResult.AddResult(.Font.Color = Word.WdColor.wdColorAutomatic)
                                    objResult.AddResult(.Font.Bold = False)
                                    objResult.AddResult(.Font.Italic = False)
                                    objResult.AddResult(.Font.Size = 10.5)
                                Case "目次 2"
                                    objResult.AddResult(.Font.Color = Word.WdColor.wdColorAutomatic)
                                    objResult.AddResult(.Font.Bold = False)
                                    objResult.AddResult(.Font.Italic = False)
                                    objResult.AddResult(.Font.Size = 10.5)
                                Case "目次 3"
                                    objResult.AddResult(.Font.Color = Word.WdColor.wdColorAutomatic)
                                    objResult.AddResult(.Font.Bold = False)
                                    objResult.AddResult(.Font.Italic = False)
                                    objResult.AddResult(.Font.Size = 10.5)
                            End Select
                        End With
                    Next
                    ' Range.Start is a character offset from the start of the main text, so any
                    ' change to the text before the table of contents moves it away from 74.
                    objResult.AddResult(.Range.Start = 74)
                    objResult.AddResult(.LowerHeadingLevel = 3)
                    objResult.AddResult(.UpperHeadingLevel = 1)
                    objResult.AddResult(.TabLeader = Word.WdTabLeader.wdTabLeaderDots)

                    ' The table's range must hold exactly 8 paragraphs. The first 7 are matched by
                    ' prefix against each entry's heading and page number.
                    If .Range.Paragraphs.Count = 8 Then
                        objResult.AddResult(clsOfficeQuest.BeginWith(.Range.Paragraphs(1).Range.Text, "1.知的財産権  2"))
                        objResult.AddResult(clsOfficeQuest.BeginWith(.Range.Paragraphs(2).Range.Text, "2.著作権  3"))
                        objResult.AddResult(clsOfficeQuest.BeginWith(.Range.Paragraphs(3).Range.Text, "（1）著作者人格権  3"))
                        objResult.AddResult(clsOfficeQuest.BeginWith(.Range.Paragraphs(4).Range.Text, "（2）著作財産権  4"))
                        objResult.AddResult(clsOfficeQuest.BeginWith(.Range.Paragraphs(5).Range.Text, "3.産業財産権  5"))
                        objResult.AddResult(clsOfficeQuest.BeginWith(.Range.Paragraphs(6).Range.Text, "（1）特許権  5"))
                        objResult.AddResult(clsOfficeQuest.BeginWith(.Range.Paragraphs(7).Range.Text, "（2）その他の産業財産権  5"))
                    Else
                        objResult.AddResult(False)
                    End If

                End With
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
