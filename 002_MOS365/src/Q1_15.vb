' Grades that no paragraph of the active document is formatted hidden, and that the document is
' not set to remove date/time or personal information. Hidden text is shown during the scan and
' the user's original setting is restored afterward. Screen updating is turned off inside the loop
' and turned back on in Finally.
Imports Microsoft.Office.Interop

Public Class Q1_15
    Inherits Q1Base
    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ115")
    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        logger.Info("QE01")
        Try
            Dim doc As Word.Document = _Word.App.ActiveDocument
            Dim paras As Word.Paragraphs = doc.Paragraphs
            Dim pc As Integer = paras.Count

            ' The user's hidden-text view setting is captured so it can be put back after the
            ' scan.
            Dim ShowHideText As Boolean = doc.ActiveWindow.View.ShowHiddenText
            For i As Integer = 1 To pc
                Dim paraText = paras(i).Range.Text

                _Word.App.ScreenUpdating = False
                If ShowHideText = False Then
                    doc.ActiveWindow.View.ShowHiddenText = True
                End If
                ' A paragraph that is only partly hidden returns wdUndefined rather than False, so
                ' it also records a failure.
                If paras(i).Range.Font.Hidden = False Then
                    result.AddResult(True)
                Else
                    result.AddResult(False)
                End If
            Next
            If ShowHideText = False Then
                doc.ActiveWindow.View.ShowHiddenText = False
            End If
            ' Both save-time removal options must be off.
            result.AddResult(doc.RemoveDateAndTime = False)
            result.AddResult(doc.RemovePersonalInformation = False)


        Catch ex As Exception
            logger.Warn("QE03")
            result.AddResult(False)
        Finally
            ' The nested Try keeps a failure while re-enabling screen updating from escaping Mark.
            Try
                _Word.App.ScreenUpdating = True
            Catch ex As Exception

            End Try

        End Try
        logger.Info("QE02")

        Return result.IsRight()

    End Function

End Class
