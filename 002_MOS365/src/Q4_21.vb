''' <summary>
''' For each table in the active document with exactly four rows and two columns, records whether
''' its Spacing equals 2.8. Tables of any other shape add no result. Exceptions are logged and
''' recorded as failures.
''' </summary>
Public Class Q4_21
    Inherits Q4Base
    Private logger As log4net.ILog
    Sub New()
        logger = log4net.LogManager.GetLogger("LQ421")
    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim app As New clsResult
        logger.Info("QE01")

        Try
            Dim doc = _Word.App.ActiveDocument

            For Each t As Microsoft.Office.Interop.Word.Table In doc.Tables
                If t.Rows.Count = 4 And t.Columns.Count = 2 Then
                    app.AddResult(t.Spacing = 2.8F)
                End If
            Next

        Catch ex As Exception
            logger.Warn("QE03")
            app.AddResult(False)
        End Try

        logger.Info("QE02")
        Return app.IsRight
    End Function
End Class
