' Finds the first section whose text starts with 清里高原荘のご案内 and requires that section to be
' portrait and section 2 to be landscape. If no section starts with that title, a failure is
' recorded.
Imports Microsoft.Office.Interop

Public Class Q4_31
    Inherits Q4Base
    Private logger As log4net.ILog
    Sub New()
        logger = log4net.LogManager.GetLogger("LQ431")
    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim app As New clsResult
        logger.Info("QE01")

        Try
            Dim doc = _Word.App.ActiveDocument

            Dim sNo As Integer = 0
            For i = 1 To doc.Sections.Count
                If doc.Sections(i).Range.Text.StartsWith("清里高原荘のご案内") Then
                    sNo = i
                    Exit For
                End If
            Next
            If sNo > 0 Then
                app.AddResult(doc.Sections(sNo).Range.Sections.PageSetup.Orientation = Word.WdOrientation.wdOrientPortrait)
                ' Section 2 is addressed by a fixed index. In a single-section document this call
                ' raises an error, and the Catch records it as a failure.
                app.AddResult(doc.Sections(2).Range.Sections.PageSetup.Orientation = Word.WdOrientation.wdOrientLandscape)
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
