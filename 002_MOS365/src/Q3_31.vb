' Marks an exercise that sets the paper to A4 by comparing the first section's page width, height
' and paper size. For non-task runs, マーク.gif is copied into the desktop study folder beforehand
' and deleted afterwards.
Imports Microsoft.Office.Interop.Word

Public Class Q3_31
    Inherits Q3Base

    Dim logger As log4net.ILog = log4net.LogManager.GetLogger("LQ331")

    Public Overrides Sub BeforeProject(ByVal isTask As Boolean)
        MyBase.BeforeProject(isTask)
        If Not isTask Then
            Dim studyFolder As String = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
            Dim resourcesFolder As String = clsMosBase.GetResourcesFolderPath(3)
            Dim destPath As String = System.IO.Path.Combine(studyFolder, "マーク.gif")
            System.IO.File.Copy(System.IO.Path.Combine(resourcesFolder, "マーク.gif"), destPath)
        End If
    End Sub

    Public Overrides Sub AfterProject(ByVal isTask As Boolean)
        If Not isTask Then
            System.IO.File.Delete(System.IO.Path.Combine(System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName), "マーク.gif"))
        End If
    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim result As clsResult = New clsResult()
        logger.Info("QE01")
        Try
            Dim doc As Document = _Word.App.ActiveDocument
            Dim firstSection As Section = doc.Sections(1)
            ' Width and height are Single values compared exactly, each against two accepted point
            ' values. So 595.3 or 595.35 passes, while a width such as 595.32 fails.
            result.AddResult(doc.Sections(1).PageSetup.PageWidth = 595.3F OrElse doc.Sections(1).PageSetup.PageWidth = 595.35F)
            result.AddResult(doc.Sections(1).PageSetup.PageHeight = 842.0F OrElse doc.Sections(1).PageSetup.PageHeight = 841.9F)
            ' The PaperSize check is separate, so matching dimensions with a different PaperSize
            ' value still fail.
            result.AddResult(doc.Sections(1).PageSetup.PaperSize = WdPaperSize.wdPaperA4)
        Catch ex As Exception
            logger.Warn("QE03")
            result.AddResult(False)
        End Try
        logger.Info("QE02")
        Return result.IsRight
    End Function
End Class
