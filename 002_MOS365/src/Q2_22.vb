' Manages the 海.jpg resource for task runs. BeforeProject copies it from the resources folder into
' the study folder, and AfterProject deletes the same path. Runs outside a task leave the folder
' untouched.
Option Strict On
Option Explicit On

Public Class Q2_22
  Inherits Q2Base
  Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ222")

  Public Overrides Sub BeforeProject(isTask As Boolean)
    MyBase.BeforeProject(isTask)
    If isTask = True Then
      Dim mesStudy As String = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory),
                                                     clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)

      '練習ファイルのパスを求める
      Dim mesDocument As String = clsMosBase.GetResourcesFolderPath(2)
      Dim resourceFile As String = System.IO.Path.Combine(mesStudy, "海.jpg")
      System.IO.File.Copy(System.IO.Path.Combine(mesDocument, "海.jpg"), resourceFile)
    End If
  End Sub

  Public Overrides Sub AfterProject(isTask As Boolean)
    If isTask = True Then
      Dim mesStudy As String = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory),
                                                      clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
      Dim resourceFile As String = System.IO.Path.Combine(mesStudy, "海.jpg")
      ' File.Delete raises no error when the file is absent, so a run where the copy never
      ' happened still completes this step.
      System.IO.File.Delete(resourceFile)
    End If
  End Sub


End Class
