' Checks three document-level settings: change tracking off, revisions shown, and no protection.
' Each setting adds one result, and an exception is logged and recorded as a failure.
Imports Microsoft.Office.Interop

Public Class Q4_30
    Inherits Q4Base
    Private logger As log4net.ILog
    Sub New()
        logger = log4net.LogManager.GetLogger("LQ430")
    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim app As New clsResult
        logger.Info("QE01")

        Try
            Dim doc = _Word.App.ActiveDocument

            app.AddResult(doc.TrackRevisions = False)
            app.AddResult(doc.ShowRevisions = True)
            app.AddResult(doc.ProtectionType = Word.WdProtectionType.wdNoProtection)

        Catch ex As Exception
            logger.Warn("QE03")
            app.AddResult(False)
        End Try

        logger.Info("QE02")
        Return app.IsRight
    End Function
End Class
