''' <summary>
''' Grades a table and heading task. Every table after the first must have 2 columns and 5 rows. The
''' "This Week Lunch" heading must match the "Next Week Lunch" heading in bold, italic, theme and
''' RGB colour, size, font name and alignment. Neighbouring paragraphs must hold the expected texts.
''' Both headings are located by their exact paragraph text.
''' </summary>
Public Class Q5_29
    Inherits Q5Base

    Dim logger As log4net.ILog = log4net.LogManager.GetLogger("LQ529")

    Protected Overrides Function Mark() As Boolean
        Dim retObj As New clsResult

        logger.Info("QE01")
        Try
            Dim App As Microsoft.Office.Interop.Word.Application
            Dim doc As Microsoft.Office.Interop.Word.Document
            App = _Word.App
            doc = App.ActiveDocument

            If doc.Tables.Count >= 1 Then
                Dim tableIdx As Integer
                For tableIdx = 1 To doc.Tables.Count
                    ' The first table is never graded, so with only one table no table result is
                    ' recorded.
                    If tableIdx >= 2 Then ' 2番目以降の表
                        retObj.AddResult(doc.Tables(tableIdx).Columns.Count = 2)       ' 設問1.2列の表
                        retObj.AddResult(doc.Tables(tableIdx).Rows.Count = 5)      ' 設問2.5行の表
                    End If
                Next

            Else
                retObj.AddResult(False)
            End If

            Dim para As Microsoft.Office.Interop.Word.Paragraphs
            para = doc.Paragraphs
            Dim cntPara As Integer = para.Count

            Dim paraThisWeek As Integer = 0
            Dim paraNextWeek As Integer = 0
            For parameter As Integer = 1 To cntPara
                Dim text As String = para(parameter).Range.Text
                ' Chr(13) is the paragraph mark that Word includes in Range.Text, so a heading
                ' with extra or trailing characters does not match.
                If text.Equals("This Week Lunch" & Chr(13)) Then
                    paraThisWeek = parameter
                End If
                If text.Equals("Next Week Lunch" & Chr(13)) Then
                    paraNextWeek = parameter
                End If
            Next
            ' Only the This Week heading is tested here; if Next Week was not found, para(0)
            ' raises and the catch records a failure.
            If paraThisWeek > 0 Then
                retObj.AddResult(para(paraThisWeek).Range.Bold = para(paraNextWeek).Range.Bold)           '設問3
                retObj.AddResult(para(paraThisWeek).Range.Font.TextColor.ObjectThemeColor = para(paraNextWeek).Range.Font.TextColor.ObjectThemeColor)         '設問3
                retObj.AddResult(para(paraThisWeek).Range.Font.TextColor.RGB = para(paraNextWeek).Range.Font.TextColor.RGB)         '設問3
                retObj.AddResult(para(paraThisWeek).Range.Font.Size = para(paraNextWeek).Range.Font.Size)           '設問3
                retObj.AddResult(para(paraThisWeek).Range.Italic = para(paraNextWeek).Range.Italic)       '設問3
                retObj.AddResult(para(paraThisWeek).Alignment = para(paraNextWeek).Alignment)           '設問3
                retObj.AddResult(para(paraThisWeek).Range.Font.Name = para(paraNextWeek).Range.Font.Name)           '設問3
                ' The introduction sentence has to sit directly before the This Week heading.
                retObj.AddResult(para(paraThisWeek - 1).Range.Text.StartsWith("880円とは思えないボリュームたっぷりなランチをぜひご利用ください。" & Chr(13)))
                ' Chr(13) & Chr(7) is Word's end-of-cell marker, so the paragraph after each
                ' heading must be a first table cell whose text is exactly the date.
                retObj.AddResult(para(paraThisWeek + 1).Range.Text.StartsWith("6日(月)" & Chr(13) & Chr(7)))
                retObj.AddResult(para(paraNextWeek + 1).Range.Text.StartsWith("13日(月)" & Chr(13) & Chr(7)))
            Else
                retObj.AddResult(False)
            End If
        Catch ex As Exception
            logger.Warn("QE03")
            retObj.AddResult(False)
        End Try

        logger.Info("QE02")
        Return retObj.IsRight
    End Function

End Class
