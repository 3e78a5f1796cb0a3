Imports Word = Microsoft.Office.Interop.Word
Imports log4net

Public Class Q1_29
    Inherits Q1Base
    Dim logger As ILog = LogManager.GetLogger("LQ129")

    Public Sub New()
    End Sub

    ''' <summary>
    ''' All sections are checked together. 72 pt is 1 inch (25.4 mm), and 42.55 pt is about 15 mm.
    ''' </summary>
    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        logger.Info("QE01")
        Try
            With _Word.App.ActiveDocument
                ' Reading PageSetup through the whole Sections collection makes Word return its
                ' undefined value when sections differ, so mixed margins fail the check.
                result.AddResult(.Sections.PageSetup.TopMargin = 72)
                result.AddResult(.Sections.PageSetup.BottomMargin = 72)
                ' The F suffix keeps the comparison in Single, the margin properties' type.
                result.AddResult(.Sections.PageSetup.LeftMargin = 42.55F)
                result.AddResult(.Sections.PageSetup.RightMargin = 42.55F)
            End With
        Catch ex As Exception
            logger.Warn("QE03")
            ' Any exception, such as having no active document, is recorded as a failed check so
            ' Mark returns instead of throwing.
            result.AddResult(False)
        End Try
        logger.Info("QE02")
        Return result.IsRight
    End Function

End Class
