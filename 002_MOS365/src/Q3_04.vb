' Grades hiding all formatting marks and carries the ShowAll setting across task runs (isTask
' True). BeforeProject forces print layout and reads ShowAll from regiq3.txt, in the history
' backup folder during the exam and in the study folder after it. AfterProject saves the current
' value to the backup folder before the exam ends, and AfterClose resets the saved value to True.
' Mark records a single result: whether ShowAll is False.
Imports System.IO
Imports Microsoft.Office.Interop.Word

Public Class Q3_04
    Inherits Q3Base

    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ304")
#Region "ファイル出力用パラメーター"
    ''' <summary>
    ''' The file name matches the one in Q3_01, so both tasks read and write the same stored setting
    ''' within a folder.
    ''' </summary>
    Dim studyFolderPath As String = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
    Dim strHistoryFolderPath As String = System.IO.Path.Combine(clsMosBase.GetHistoyFolderPath(), "backup")
    Dim tempSettingFileName As String = "regiq3.txt"

#End Region


    Public Overrides Sub BeforeProject(isTask As Boolean)
        MyBase.BeforeProject(isTask)

        If isTask = True Then
            _Word.App.ActiveWindow.View.Type = WdViewType.wdPrintView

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
            ' The file holds "True" or "False" as written by EvacuateTempSetting, and CBool
            ' converts that text back.
            doc.ActiveWindow.View.ShowAll = CBool(ReadTempSetting(filepath))

        End If

    End Sub

    Public Overrides Sub AfterProject(isTask As Boolean)
        If isTask = True Then
            Dim showall = _Word.App.ActiveDocument.ActiveWindow.View.ShowAll
            Dim filepath As String = System.IO.Path.Combine(studyFolderPath, tempSettingFileName)

            If velrovikExam.ExamEnd = False Then
                EvacuateTempSetting(strHistoryFolderPath, tempSettingFileName, CStr(showall))
            End If
        End If
    End Sub

    Public Overrides Sub AfterClose()
        MyBase.AfterClose()

        ' Unlike Q3_01, this reset runs in every review mode and depends only on whether the exam
        ' has ended.
        Dim showall As Boolean = True
        If velrovikExam.ExamEnd = False Then
            If Not System.IO.Directory.Exists(strHistoryFolderPath) Then
                System.IO.Directory.CreateDirectory(strHistoryFolderPath)
            End If
            EvacuateTempSetting(strHistoryFolderPath, tempSettingFileName, CStr(showall))
        End If


    End Sub


    Protected Overrides Function Mark() As Boolean
        'clsResultオブジェクトは採決結果の判定に使用する
        Dim clsResult = New clsResult

        logger.Info("QE01")

        Try
            Dim doc = _Word.App.ActiveDocument
            With doc
                ''全ての編集記号を見えないように設定できているか？

                clsResult.AddResult(.ActiveWindow.View.ShowAll = False)
            End With

        Catch ex As Exception
            logger.Warn("QE03")
            clsResult.AddResult(False)
        End Try

        logger.Info("QE02")
        Return clsResult.IsRight
    End Function

End Class
