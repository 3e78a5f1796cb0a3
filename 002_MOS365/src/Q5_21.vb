' Grades a page background colour in Word and, outside task mode, carries the revision markup view
' across runs. AfterProject saves the current Markup value into revisionSetting and writes it to
' settingBackup.xml in the history backup folder, at root/Exam5_Project6/Task6/revision; it then
' forces simple markup. BeforeProject later reads the value back through readFromXML and reapplies
' it. AfterClose, when the review mode is None or Project, closes Office and empties that Task6
' node so no old setting remains. The exam's ExamEnd flag decides whether files are written and
' which copy is read.
Imports System.IO
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Word
Imports System.Xml
Imports System.Text

Public Class Q5_21
    Inherits Q5Base

    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ521")
    ''' <summary>
    ''' -1 means no markup value has been captured or restored yet; the value is only applied after
    ''' readFromXML reports success.
    ''' </summary>
    Private revisionSetting As Integer = -1

    Public Overrides Sub BeforeProject(isTask As Boolean)
        ' Any failure in the base setup is ignored so the view settings below still get applied.
        Try
            MyBase.BeforeProject(isTask)
        Catch ex As Exception
        End Try
        If isTask = False Then
            _Word.App.ActiveWindow.View.ShowInsertionsAndDeletions = True
            ' The saved markup is reapplied only when a revision element was found; otherwise
            ' Word's current markup stays.
            If readFromXML() Then
                _Word.App.ActiveWindow.View.RevisionsFilter.Markup = revisionSetting
            End If
        End If
    End Sub

    Public Overrides Sub AfterProject(isTask As Boolean)
        If isTask = False Then
            ' The value is captured before simple markup is forced below, so the stored setting is
            ' the one the user had.
            revisionSetting = _Word.App.ActiveWindow.View.RevisionsFilter.Markup
            writeToXML()
            _Word.App.ActiveWindow.View.RevisionsBalloonSide = WdRevisionsBalloonMargin.wdRightMargin
            _Word.App.ActiveWindow.View.RevisionsFilter.Markup = WdRevisionsMarkup.wdRevisionsMarkupSimple
        End If
    End Sub

    Public Overrides Sub AfterClose()
        MyBase.AfterClose()
        If velrovikExam.ReviewMode = velrovikExam.ReviewModes.None OrElse velrovikExam.ReviewMode = velrovikExam.ReviewModes.Project Then
            Dim myDocumentFolder As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory)
            Dim folderPath As String = Path.Combine(myDocumentFolder, _StudyDocumentsFolderName, _StudyFolderName)

            ' Office is closed without saving before the backup file is edited.
            _App.CloseOffice(False)

            Dim backupFileName As String = "settingBackup.xml"
            Dim backupFolderPath As String = Path.Combine(GetHistoyFolderPath(), "backup")
            Dim backupSettingPath As String = Path.Combine(backupFolderPath, backupFileName)

            Dim xmlDoc As New XmlDocument()

            Dim root As XmlNode = Nothing
            Dim project As XmlNode = Nothing
            Dim task As XmlNode = Nothing

            If File.Exists(backupSettingPath) Then
                xmlDoc.LoadXml(My.Computer.FileSystem.ReadAllText(backupSettingPath))

                root = xmlDoc.SelectSingleNode("root")
                project = root.SelectSingleNode("Exam5_Project6")
                If Not IsNothing(project) Then
                    task = project.SelectSingleNode("Task6")
                End If

                If Not IsNothing(task) Then
                    ' RemoveAll drops the revision element and any attributes of Task6, leaving an
                    ' empty Task6, so the next readFromXML returns False.
                    task.RemoveAll()
                    xmlDoc.Save(backupSettingPath)
                End If
            End If
        End If
    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim ret As New clsResult()
        logger.Info("QE01")

        Try
            Dim myBG As Microsoft.Office.Interop.Word.Shape = _Word.App.ActiveDocument.Background

            ' All four fill properties must match; TintAndShade is compared exactly against a
            ' Single literal.
            ret.AddResult(myBG.Fill.ForeColor.ObjectThemeColor = WdThemeColorIndex.wdThemeColorAccent4)
            ret.AddResult(myBG.Fill.ForeColor.TintAndShade = 0.8F)
            ret.AddResult(myBG.Fill.Visible = Microsoft.Office.Core.MsoTriState.msoTrue)
            ret.AddResult(myBG.Fill.ForeColor.RGB = 13431551)
        Catch ex As Exception
            logger.Warn("QE03")
            ret.AddResult(False)
        End Try

        logger.Info("QE02")
        Return ret.IsRight
    End Function

    Private Sub writeToXML()
        Dim myDoc As Document = _Word.App.ActiveDocument

        Dim backupFileName As String = "settingBackup.xml"
        Dim myDocumentFolder As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory)
        Dim folderPath As String = Path.Combine(myDocumentFolder, _StudyDocumentsFolderName, _StudyFolderName)
        Dim backupFolderPath As String = Path.Combine(GetHistoyFolderPath(), "backup")
        Dim backupSettingPath As String = Path.Combine(backupFolderPath, backupFileName)

        Dim xmlDoc As New XmlDocument()

        Dim root As XmlNode
        Dim isWrite As Boolean = False

        Dim project As XmlNode = Nothing
        Dim task As XmlNode = Nothing

        Dim exam As velrovikExam = velrovikExam
        Dim resultDirPath As String
        Dim backupFileNameTmp As String
        Dim resultSettingPath As String

        ' Nothing is written once the exam has ended. A new file gets the whole
        ' root/Exam5_Project6/Task6/revision chain; with revisionSetting 2, for example, the
        ' element text is "2".
        If Not File.Exists(backupSettingPath) AndAlso exam.ExamEnd = False Then
            xmlDoc.AppendChild(xmlDoc.CreateProcessingInstruction("xml", "version=""1.0"" encoding=""utf-8"""))
            root = xmlDoc.CreateElement("root")
            xmlDoc.AppendChild(root)
            project = xmlDoc.CreateElement("Exam5_Project6")
            root.AppendChild(project)
            task = xmlDoc.CreateElement("Task6")
            project.AppendChild(task)

            Dim _revision As XmlNode = Nothing
            Dim _revisionText As XmlText = Nothing

            _revision = xmlDoc.CreateElement("revision")
            _revisionText = xmlDoc.CreateTextNode(revisionSetting)
            task.AppendChild(_revision)
            _revision.AppendChild(_revisionText)

            isWrite = True
        ElseIf exam.ExamEnd = False Then
            ' An existing file is reused. Its Task6 is emptied, or the missing project and task
            ' nodes are created, before a fresh revision element is appended, so that Task6 ends
            ' up holding exactly one revision.
            xmlDoc.LoadXml(My.Computer.FileSystem.ReadAllText(backupSettingPath))

            root = xmlDoc.SelectSingleNode("root")
            project = root.SelectSingleNode("Exam5_Project6")
            If Not IsNothing(project) Then
                task = project.SelectSingleNode("Task6")
            End If

            Dim RootChildNodes As XmlNodeList = root.ChildNodes

            Dim _revision As XmlNode = Nothing
            Dim _revisionText As XmlText = Nothing

            If Not IsNothing(task) Then
                task.RemoveAll()
                xmlDoc.Save(backupSettingPath)
            Else
                If (IsNothing(project)) Then
                    If (IsNothing(root)) Then
                        xmlDoc.AppendChild(root)
                    End If
                    project = xmlDoc.CreateElement("Exam5_Project6")
                    root.AppendChild(project)
                End If
                task = xmlDoc.CreateElement("Task6")
                project.AppendChild(task)
            End If
            xmlDoc.Save(backupSettingPath)

            _revision = xmlDoc.CreateElement("revision")
            _revisionText = xmlDoc.CreateTextNode(revisionSetting)
            task.AppendChild(_revision)
            _revision.AppendChild(_revisionText)

            isWrite = True
        End If

        If isWrite Then
            ' The backup folder may not exist yet when the file is new, so it is created before
            ' saving.
            If Not Directory.Exists(backupFolderPath) Then
                Directory.CreateDirectory(backupFolderPath)
            End If
            xmlDoc.Save(backupSettingPath)
        End If

        'resultFolder内に配置されているsettingBackup.xmlを削除
        resultDirPath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), _StudyDocumentsFolderName, "Result")
        backupFileNameTmp = "settingBackup.xml"
        resultSettingPath = Path.Combine(resultDirPath, backupFileNameTmp)
        ' Once the exam has ended, this removal of settingBackup.xml from the Result folder is the
        ' only effect of the method.
        If exam.ExamEnd = True AndAlso File.Exists(resultSettingPath) Then File.Delete(resultSettingPath)
    End Sub

    Private Function readFromXML() As Boolean
        Dim myDocumentFolder As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory)
        Dim folderPath As String = Path.Combine(myDocumentFolder, _StudyDocumentsFolderName, _StudyFolderName)

        Dim backupFolderPath As String = Path.Combine(GetHistoyFolderPath(), "backup")
        Dim backupFileName As String = "settingBackup.xml"
        Dim backupSettingPathHistrory As String = ""

        Dim exam As velrovikExam = velrovikExam

        Dim isSaved As Boolean = False

        ' During the exam the backup folder is created first, so the move below has a target.
        If exam.ExamEnd = False AndAlso Not Directory.Exists(backupFolderPath) Then
            Directory.CreateDirectory(backupFolderPath)
        End If

        Dim currentBackupPath As String = Path.Combine(folderPath, backupFileName)
        Dim backupBackupPath As String = Path.Combine(backupFolderPath, backupFileName)
        ' A settingBackup.xml found in the study folder is moved into the backup folder, replacing
        ' any older copy there.
        If exam.ExamEnd = False AndAlso File.Exists(currentBackupPath) Then
            If File.Exists(backupBackupPath) Then File.Delete(backupBackupPath)
            File.Copy(currentBackupPath, backupBackupPath)
            File.Delete(currentBackupPath)
        End If

        ' After the exam the file is read from the study folder; during the exam, from the backup
        ' folder.
        If exam.ExamEnd Then
            backupSettingPathHistrory = Path.Combine(folderPath, backupFileName)
        Else
            backupSettingPathHistrory = Path.Combine(backupFolderPath, backupFileName)
        End If

        Dim xmlDoc As New XmlDocument()

        Dim root As XmlNode = Nothing
        Dim project As XmlNode = Nothing
        Dim task As XmlNode = Nothing

        If File.Exists(backupSettingPathHistrory) Then

            xmlDoc.LoadXml(My.Computer.FileSystem.ReadAllText(backupSettingPathHistrory))

            root = xmlDoc.SelectSingleNode("root")
            project = root.SelectSingleNode("Exam5_Project6")
            If Not IsNothing(project) Then
                task = project.SelectSingleNode("Task6")
            End If

            If Not IsNothing(task) Then
                ' InnerText is converted to Integer on assignment. If several revision elements
                ' exist, the last one wins, and isSaved turns True only when at least one is
                ' found.
                For Each _node As XmlNode In task
                    Select Case _node.LocalName
                        Case "revision"
                            revisionSetting = _node.InnerText
                            isSaved = True
                    End Select
                Next
            End If
        End If

        Return isSaved
    End Function
End Class
