' Grades list numbering below the "■日時" heading. After finding the first paragraph with exactly
' that text, it checks paragraphs at fixed offsets below it. The second and third must show list
' labels "第1部" and "第2部", and the fifth must have no list numbering.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Word

Public Class Q2_32
    Inherits Q2Base
    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ232")
    ''' <summary>
    ''' 採点処理
    ''' </summary>
    ''' <returns></returns>
    Protected Overrides Function Mark() As Boolean
        Dim clsResult = New clsResult

        logger.Info("QE01")

        Try
            Dim pars = _Word.App.ActiveDocument.Paragraphs
            Dim paraCnt = pars.Count
            Dim headerIndex As Integer = 0

            For i = 1 To paraCnt Step 1
                If clsOfficeQuest.CompStr(pars(i).Range.Text, "■日時" & vbCr) Then
                    headerIndex = i
                    Exit For
                End If
            Next

            If headerIndex > 0 Then
                ' Offsets count from the heading: a heading at paragraph 10 checks paragraphs 12,
                ' 13 and 15. A document too short for these offsets throws, and the Catch records
                ' that as a failure.
                clsResult.AddResult(pars(headerIndex + 2).Range.ListFormat.ListString = "第1部")
                clsResult.AddResult(pars(headerIndex + 3).Range.ListFormat.ListString = "第2部")
                clsResult.AddResult(pars(headerIndex + 5).Range.ListFormat.ListType = WdListType.wdListNoNumbering)
            Else
                clsResult.AddResult(False)
            End If

        Catch ex As Exception
            logger.Warn("QE03")
            clsResult.AddResult(False)
        End Try

        logger.Info("QE02")
        Return clsResult.IsRight
    End Function
End Class
