''' <summary>
''' Checks two paragraphs of the active Word document against exact expected sentences. It finds the
''' first paragraph that begins with the first sentence's prefix and records whether that
''' paragraph's whole text matches. It looks for the second paragraph in the same way, but only when
''' the result object reports success after the first check. Any exception is logged and recorded as
''' a failed check.
''' </summary>
Public Class Q4_19
    Inherits Q4Base
    Private logger As log4net.ILog
    Sub New()
        logger = log4net.LogManager.GetLogger("LQ419")
    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim app As New clsResult
        logger.Info("QE01")

        Try
            Dim paras = _Word.App.ActiveDocument.Paragraphs
            Dim pCount = paras.Count

            For pNo = 1 To pCount
                If paras(pNo).Range.Text.StartsWith("館内は、アール・ヌーヴォーのガラス工芸を中心とした") Then
                    ' Range.Text ends with the paragraph mark, so the expected string appends
                    ' vbCr. The character from ChrW between the name and 氏 must also match
                    ' exactly.
                    app.AddResult(paras(pNo).Range.Text = "館内は、アール・ヌーヴォーのガラス工芸を中心とした青木健一" & ChrW(&H2005) & "氏の美術コレクションが常設展に多数展示されており、幻想的な雰囲気をかもしだしています。" & vbCr)
                    Exit For
                End If
            Next
            If app.IsRight Then
                For pNo = 1 To pCount
                    If paras(pNo).Range.Text.StartsWith("また、館内工房におきまして、新進のガラス工芸作家") Then
                        app.AddResult(paras(pNo).Range.Text = "また、館内工房におきまして、新進のガラス工芸作家、森下由美" & ChrW(&H2005) & "氏によるステンドグラス教室が開催されています。" & vbCr)
                        Exit For
                    End If
                Next
            Else
                app.AddResult(False)
            End If
        Catch ex As Exception
            logger.Warn("QE03")
            app.AddResult(False)
        End Try

        logger.Info("QE02")
        Return app.IsRight
    End Function
End Class
