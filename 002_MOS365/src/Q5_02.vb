' Grades the active Word document's page setup. The top margin must be 56.7 pt, the bottom margin
' 42.55 pt and the lines per page 40, each compared exactly. A COM error during the reads is
' logged as a warning and added as a failure.
Option Explicit On

Imports log4net
Imports Microsoft.Office.Interop

Public Class Q5_02
    Inherits Q5Base

    Dim logger As log4net.ILog = log4net.LogManager.GetLogger("LQ502")

    Protected Overrides Function Mark() As Boolean

        Dim lst As New clsResult()

        logger.Info("QE01")
        Try
            With App.ActiveDocument
                ' The "!" suffix makes the literal a Single, so the comparison uses the same
                ' precision as the margin value Word returns.
                lst.AddResult(.PageSetup.TopMargin = 56.7!)
                lst.AddResult(.PageSetup.BottomMargin = 42.55!)
                lst.AddResult(.PageSetup.LinesPage = 40)
            End With
        Catch ex As Exception
            logger.Warn("QE03")
            lst.AddResult(False)
        End Try
        logger.Info("QE02")

        Return lst.IsRight

    End Function

End Class
