' In task mode only, stages bus.glb from resource folder 5 into the study folder on the desktop
' before the project and removes it afterwards; marking is left to the base class.
Imports System.IO
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Word

Public Class Q5_20
    Inherits Q5Base

    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ520")

    Public Overrides Sub BeforeProject(isTask As Boolean)
        MyBase.BeforeProject(isTask)
        If isTask Then
            Dim myDocumentFolder As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory)
            Dim folderPath As String = Path.Combine(myDocumentFolder, _StudyDocumentsFolderName, _StudyFolderName)

            Dim glbFilePath As String = Path.Combine(GetResourcesFolderPath(5), "bus.glb")
            Dim movedGlbFile As String = Path.Combine(folderPath, "bus.glb")

            ' No existence check precedes the copy, so handling of a missing source rests with
            ' CopyFile.
            CopyFile(glbFilePath, movedGlbFile)
            Threading.Thread.Sleep(1000)
        End If
    End Sub

    Public Overrides Sub AfterProject(isTask As Boolean)
        If isTask Then
            Dim myDocumentFolder As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory)
            Dim folderPath As String = Path.Combine(myDocumentFolder, _StudyDocumentsFolderName, _StudyFolderName)
            Dim movedGlbFile As String = Path.Combine(folderPath, "bus.glb")

            ' The delete is skipped when the file is already gone, so a second AfterProject call
            ' does nothing.
            If File.Exists(movedGlbFile) Then
                DeleteFile(movedGlbFile, 0)
            End If
        End If
    End Sub
End Class
