Imports log4net
Imports Word = Microsoft.Office.Interop.Word
Public Class Q4_35
    Inherits Q4Base
    Dim logger As ILog = log4net.LogManager.GetLogger("LQ435")
    ''' <summary>
    ''' Grades the active Word document by adding each check to one clsResult and returning its
    ''' IsRight verdict.
    ''' </summary>
    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult()
        logger.Info("QE01")
        Try
            ' Any exception while reading the document or its endnotes goes to the Catch block and
            ' counts as a failed answer.
            Dim doc = _Word.App.ActiveDocument
            Dim ps = doc.Paragraphs
            If doc.Endnotes.Count >= 1 Then
                ' Only the first endnote is checked.
                Dim en As Word.Endnote = _Word.App.ActiveDocument.Endnotes(1)
                result.AddResult(en.Range.Text = "5月15日現在の空室状況です。")
                ' The style is read through the endnote range's EndnoteOptions, and it must be
                ' lowercase letters (a, b, c).
                result.AddResult(en.Range.EndnoteOptions.NumberStyle = Word.WdNoteNumberStyle.wdNoteNumberStyleLowercaseLetter)
                ' 文末脚注番号の直前が「「×」は空室なしです。」であること
                If result.IsRight Then
                    ' The range ends at n1, where the reference mark starts, so the sentence must
                    ' end right before the mark.
                    Dim n1 As Integer = en.Reference.Start
                    ' The sentence is 11 characters long, so exactly the 11 characters before the
                    ' reference mark must match.
                    result.AddResult(clsOfficeQuest.CompStr(doc.Range(n1 - 11, n1).Text, "「×」は空室なしです。"))
                End If
            Else
                ' A document without endnotes fails and skips every other check.
                result.AddResult(False)
            End If
        Catch ex As Exception
            logger.Warn("QE03")
            result.AddResult(False)
        End Try
        logger.Info("QE02")
        Return result.IsRight
    End Function
End Class
