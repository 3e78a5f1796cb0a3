' Grades page margins section by section in the active Word document: section 2 must have one set
' of values and every other section another. The loop returns False at the first section whose
' margins fail, which skips the closing QE02 log entry; an exception adds False instead.
Imports Microsoft.Office.Interop.Word

Public Class Q5_17
    Inherits Q5Base

    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ517")

    Protected Overrides Function Mark() As Boolean
        Dim ret As New clsResult()
        logger.Info("QE01")

        Try
            Dim myDoc As Document = _Word.App.ActiveDocument

            For i As Integer = 1 To myDoc.Sections.Count
                If i = 2 Then
                    ret.AddResult(myDoc.Sections(2).PageSetup.TopMargin = 72)
                    ret.AddResult(myDoc.Sections(2).PageSetup.BottomMargin = 72)
                    ret.AddResult(myDoc.Sections(2).PageSetup.LeftMargin = 54)
                    ret.AddResult(myDoc.Sections(2).PageSetup.RightMargin = 54)
                Else
                    ' The Single literals are compared exactly, so a margin that differs by any
                    ' fraction fails.
                    ret.AddResult(myDoc.Sections(i).PageSetup.TopMargin = 99.25F)
                    ret.AddResult(myDoc.Sections(i).PageSetup.BottomMargin = 85.05F)
                    ret.AddResult(myDoc.Sections(i).PageSetup.LeftMargin = 85.05F)
                    ret.AddResult(myDoc.Sections(i).PageSetup.RightMargin = 85.05F)
                End If

                If ret.IsRight = False Then Return False
            Next
        Catch ex As Exception
            logger.Warn("QE03")
            ret.AddResult(False)
        End Try

        logger.Info("QE02")
        Return ret.IsRight
    End Function
End Class
