' Carries the window's show-all-formatting-marks setting (ShowAll) across runs of this task when
' isTask is False. AfterProject saves the current value to regiq3.txt in the history backup folder
' before the exam ends, and AfterClose overwrites it with True. BeforeProject reads it back, from
' the backup folder during the exam and from the study folder after it.
Imports System.IO

Public Class Q3_01
    Inherits Q3Base
    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ301")

#Region "ファイル出力用パラメーター"
    ''' <summary>
    ''' These paths are built once, when the instance is constructed. The same file name is used in
    ''' both the backup folder and the study folder.
    ''' </summary>
    Dim studyFolderPath As String = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
    Dim strHistoryFolderPath As String = System.IO.Path.Combine(clsMosBase.GetHistoyFolderPath(), "backup")
    Dim tempSettingFileName As String = "regiq3.txt"

#End Region
    Public Overrides Sub BeforeProject(isTask As Boolean)
        MyBase.BeforeProject(isTask)

        If isTask = False Then
            Dim doc = _Word.App.ActiveDocument
            Dim showall = doc.ActiveWindow.View.ShowAll
            Dim filepath As String = System.IO.Path.Combine(strHistoryFolderPath, tempSettingFileName)
            If velrovikExam.ExamEnd = False Then
                filepath = System.IO.Path.Combine(strHistoryFolderPath, tempSettingFileName)
            Else
                filepath = System.IO.Path.Combine(studyFolderPath, tempSettingFileName)
            End If
            If velrovikExam.ExamEnd = False AndAlso Not File.Exists(filepath) Then
                doc.ActiveWindow.View.ShowAll = True
            End If
            ' CBool accepts the "True" or "False" text that EvacuateTempSetting wrote.
            doc.ActiveWindow.View.ShowAll = CBool(ReadTempSetting(filepath))

        End If

    End Sub

    Public Overrides Sub AfterProject(isTask As Boolean)
        If isTask = False AndAlso _Word.App IsNot Nothing Then
            Dim showall = _Word.App.ActiveDocument.ActiveWindow.View.ShowAll
            Dim filepath As String = System.IO.Path.Combine(studyFolderPath, tempSettingFileName)


            ' The value is saved only before the exam ends. Once the exam has ended, any
            ' regiq3.txt in the Result folder under the study documents folder is deleted instead.
            If velrovikExam.ExamEnd = False Then
                EvacuateTempSetting(strHistoryFolderPath, tempSettingFileName, CStr(showall))
            End If
            '①　正　Word　3　04　全編集記号表示（表示/非表示）
            Dim PathFolderResult As String = System.IO.Path.Combine(Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, "Result"), tempSettingFileName)
            If velrovikExam.ExamEnd = True AndAlso File.Exists(PathFolderResult) = True Then
                File.Delete(PathFolderResult)
            End If

        End If
    End Sub

    Public Overrides Sub AfterClose()
        MyBase.AfterClose()
        ' The stored value is reset to True only in no-review or project-review mode, and only
        ' before the exam ends.
        If velrovikExam.ReviewMode = velrovikExam.ReviewModes.None OrElse velrovikExam.ReviewMode = velrovikExam.ReviewModes.Project Then
            Dim showall As Boolean = True
            If velrovikExam.ExamEnd = False Then
                If Not System.IO.Directory.Exists(strHistoryFolderPath) Then
                    System.IO.Directory.CreateDirectory(strHistoryFolderPath)
                End If
                EvacuateTempSetting(strHistoryFolderPath, tempSettingFileName, CStr(showall))
            End If

        End If
    End Sub

End Class
