' Manages the files of one Word exercise whose answer is an RTF file. BeforeProject restores files
' that were earlier moved into a backup folder, then opens the most relevant document.
' AfterProject records the active document's name in settingBackup.xml and moves the working files
' into that backup folder. AfterClose deletes all of these files and empties the record, and Mark
' checks that the RTF exists in the current study folder. The userfileName field carries the
' active document name between readFromXML, writeToXML and the file moves, so it must be set
' before those run.
Imports Microsoft.Office.Interop
Imports MOS365.MOSWord
Imports log4net
Imports System.IO
Imports System.Xml


Public Class Q1_35
    Inherits Q1Base
#Region "定数"
    Dim logger As ILog = LogManager.GetLogger("LQ135")
    ''' <summary>
    ''' Name of the document last active in Word. It is set from ActiveDocument.Name or loaded by
    ''' readFromXML, and it is used to build both the working path and the backup path of the user's
    ''' file.
    ''' </summary>
    Dim userfileName As String = ""

#End Region
#Region "オーバーライド"
    ''' <summary>
    ''' Runs only for tasks. Opens the first available of three documents: the RTF in the desktop
    ''' study folder, then the recorded user file, then the base exam docx.
    ''' </summary>
    Public Overrides Sub BeforeProject(isTask As Boolean)
        MyBase.BeforeProject(isTask)

        If isTask = True Then
            Dim backupFolderPath As String
            ' The RTF answer lives under the desktop study folder, while the user file and the
            ' base docx are resolved against StudyCurrentFolderPath.
            Dim _folderPath As String = Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
            backupFolderPath = Path.Combine(clsMosBase.GetHistoyFolderPath(), "backup")
            ' フォーム
            Dim nowForm = velrovikExam
            Dim examFile As String = ""
            Dim backupExamFile As String = ""
            Dim receiptExists = False
            Dim _file As String = ""
            Dim _file2 As String = ""

            ' A normal exam or a project review uses the project9 file set, and any other review
            ' uses the 1-35 set. Or evaluates both sides, so velrovikExam.ReviewMode is read even
            ' when _IsReview is False.
            If _IsReview = False Or velrovikExam.ReviewMode = velrovikExam.ReviewModes.Project Then
                _file = "mogi1-project9.docx"
                _file2 = "mogi1-project9.rtf"
            Else
                _file = "mogi1-35.docx"
                _file2 = "mogi1-35.rtf"
            End If

            ' On success this also overwrites userfileName with the recorded fileName.
            receiptExists = readFromXML()

            Dim selectedfile As String = Path.Combine(_folderPath, "海外旅行保険.rtf")
            Dim backupfile As String = Path.Combine(backupFolderPath, "海外旅行保険.rtf")

            ' A recorded file that differs from the base docx is copied back from backup only when
            ' no working copy exists yet. If it has no backup copy, the record is dropped so the
            ' base docx opens instead. A record equal to the base docx name keeps receiptExists
            ' True, so examFile then points at the base document itself.
            If receiptExists = True Then
                examFile = Path.Combine(StudyCurrentFolderPath, userfileName)
                backupExamFile = Path.Combine(backupFolderPath, userfileName)
                If File.Exists(backupExamFile) AndAlso userfileName <> _file Then
                    If Not File.Exists(examFile) Then
                        File.Copy(backupExamFile, examFile)
                    End If
                Else
                    If userfileName <> _file Then
                        receiptExists = False
                    End If
                End If
            End If

            'backup>data>スタディーズの場所に旧システムとみなしたデータをコピーしておく。
            If File.Exists(backupfile) = True Then
                If Not File.Exists(selectedfile) Then
                    File.Copy(backupfile, selectedfile)
                End If
            End If
            Dim selectedfile2 As String = Path.Combine(_folderPath, _file2)
            Dim backupfile2 As String = Path.Combine(backupFolderPath, _file2)
            ' The second RTF is restored only when it is not itself the recorded user file.
            If userfileName <> _file2 Then
                If File.Exists(backupfile2) Then
                    If Not File.Exists(selectedfile2) Then
                        File.Copy(backupfile2, selectedfile2)
                    End If
                End If
            End If
            ' Whatever document is open is closed before one of the candidates below is opened.
            _App.CloseFile()

            Dim baseFile As String = ""
            Dim backupSrcFile As String = ""
            If _IsReview = False Or velrovikExam.ReviewMode = velrovikExam.ReviewModes.Project Then
                baseFile = Path.Combine(StudyCurrentFolderPath, "mogi1-project9.docx")
                backupSrcFile = Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "data\1\mogi1-project9.docx")
            Else
                baseFile = Path.Combine(StudyCurrentFolderPath, "mogi1-35.docx")
                backupSrcFile = Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "data\1\examfile\1-35.docx")
            End If

            ' While the exam runs, a failed open overwrites the base docx with the packaged copy
            ' under the application directory and opens that instead.
            If nowForm.ExamEnd = False Then
                Try
                    If File.Exists(selectedfile) = True Then
                        _App.OpenFile(selectedfile)
                    ElseIf receiptExists = True Then
                        _App.OpenFile(examFile)
                    Else
                        _App.OpenFile(baseFile)
                    End If
                Catch ex As Exception

                    File.Copy(backupSrcFile, baseFile, True)
                    _App.OpenFile(baseFile)
                Finally

                End Try
                _App.CanNotClose()
            Else
                ' After the exam ends, the recorded user file is ignored, and no copy fallback is
                ' attempted if opening fails.
                If File.Exists(selectedfile) = True Then
                    _App.OpenFile(selectedfile)
                Else
                    _App.OpenFile(baseFile)
                End If

            End If


        End If
    End Sub

    ''' <summary>
    ''' Runs only for tasks while the exam is running. It records the active document name and moves
    ''' the working files into the backup folder, so a later BeforeProject can restore them.
    ''' </summary>
    Public Overrides Sub AfterProject(isTask As Boolean)
        If isTask = True Then
            Dim backupFolderPath As String
            Dim _folderPath As String = Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
            backupFolderPath = Path.Combine(clsMosBase.GetHistoyFolderPath(), "backup")
            Dim resFile As String = "海外旅行保険.rtf"
            Dim selectedfile As String = Path.Combine(_folderPath, resFile)
            Dim backupfile As String = Path.Combine(backupFolderPath, resFile)

            Dim _file As String = ""
            Dim _file2 As String = ""
            If _IsReview = False Or velrovikExam.ReviewMode = velrovikExam.ReviewModes.Project Then
                _file = "mogi1-project9.docx"
                _file2 = "mogi1-project9.rtf"
            Else
                _file = "mogi1-35.docx"
                _file2 = "mogi1-35.rtf"
            End If

            ' フォーム
            Dim nowForm = velrovikExam
            If nowForm.ExamEnd = False Then

                ' The name must be read before CloseFile, because writeToXML and the paths below
                ' depend on the document that is still open.
                userfileName = _Word.App.ActiveDocument.Name
                writeToXML()

                _App.CloseFile()

                Dim selectedExamFilePath As String = Path.Combine(StudyCurrentFolderPath, userfileName)
                Dim selectedfile2 As String = Path.Combine(StudyCurrentFolderPath, _file2)
                Dim backupExamFile As String = Path.Combine(backupFolderPath, userfileName)
                Dim backupfile2 As String = Path.Combine(backupFolderPath, _file2)

                ' The desktop RTF takes priority, and the user document is moved only when that
                ' RTF is absent and the document is not the base docx. Each move deletes the old
                ' backup, copies, then deletes the source, because File.Copy without overwrite
                ' throws when the target exists.
                If File.Exists(selectedfile) = True Then

                    If File.Exists(backupfile) Then
                        File.Delete(backupfile)
                    End If
                    File.Copy(selectedfile, backupfile)
                    File.Delete(selectedfile)
                Else
                    If File.Exists(selectedExamFilePath) AndAlso userfileName <> _file Then
                        If File.Exists(backupExamFile) Then
                            File.Delete(backupExamFile)
                        End If

                        File.Copy(selectedExamFilePath, backupExamFile)
                        File.Delete(selectedExamFilePath)
                    End If
                End If
                ' The second RTF is taken from StudyCurrentFolderPath, not the desktop folder, and
                ' is skipped when it is the active document.
                If userfileName <> _file2 Then
                    If File.Exists(selectedfile2) = True Then
                        If File.Exists(backupfile2) Then
                            File.Delete(backupfile2)
                        End If
                        File.Copy(selectedfile2, backupfile2)
                        File.Delete(selectedfile2)
                    End If
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Deletes the RTF files and the recorded user file from both the working and backup locations,
    ''' then empties the Task4 record, so the next BeforeProject falls back to the base docx.
    ''' </summary>
    Public Overrides Sub AfterClose()
        MyBase.AfterClose()
        _App.CloseOffice(False)
        Dim _folderPath As String = Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        Dim backupFolderPath As String = Path.Combine(clsMosBase.GetHistoyFolderPath, "backup")
        Dim resFile As String = "海外旅行保険.rtf"
        Dim selectedfile As String = Path.Combine(_folderPath, resFile)
        Dim backupfile As String = Path.Combine(backupFolderPath, resFile)

        Dim _file2 As String = ""
        If _IsReview = False Or velrovikExam.ReviewMode = velrovikExam.ReviewModes.Project Then

            _file2 = "mogi1-project9.rtf"
        Else

            _file2 = "mogi1-35.rtf"
        End If
        Dim selectedfile2 As String = Path.Combine(StudyCurrentFolderPath, _file2)
        Dim backupfile2 As String = Path.Combine(backupFolderPath, _file2)

        If File.Exists(selectedfile) Then
            File.Delete(selectedfile)
        End If
        If File.Exists(backupfile) Then
            File.Delete(backupfile)
        End If
        If File.Exists(selectedfile2) Then
            File.Delete(selectedfile2)
        End If
        If File.Exists(backupfile2) Then
            File.Delete(backupfile2)
        End If

        ' readFromXML refreshes userfileName from the record first, so the user file pair is
        ' deleted only when a name was recorded.
        If readFromXML() = True Then
            Dim selectedExamFile As String = Path.Combine(StudyCurrentFolderPath, userfileName)
            Dim backupExamFile As String = Path.Combine(backupFolderPath, userfileName)
            If File.Exists(selectedExamFile) Then
                File.Delete(selectedExamFile)
            End If
            If File.Exists(backupExamFile) Then
                File.Delete(backupExamFile)
            End If
        End If


        Dim settingFileName As String = "settingBackup.xml"
        Dim settingFile As String = Path.Combine(backupFolderPath, settingFileName)
        Dim doc As New XmlDocument()
        Dim xmltParent As XmlNode = Nothing
        Dim xmltKeep As XmlNode = Nothing

        If File.Exists(settingFile) Then
            doc.LoadXml(My.Computer.FileSystem.ReadAllText(settingFile))

            ' SelectSingleNode("root") is dereferenced directly, so an existing settings file must
            ' contain a root element.
            xmltParent = doc.SelectSingleNode("root").SelectSingleNode("Exam1_Project9")
            If Not IsNothing(xmltParent) Then
                xmltKeep = xmltParent.SelectSingleNode("Task4")
            End If
            If Not IsNothing(xmltKeep) Then
                ' RemoveAll drops the fileName child but keeps an empty Task4 element, so
                ' readFromXML returns False afterwards.
                xmltKeep.RemoveAll()

                doc.Save(settingFile)
            End If
        End If
    End Sub
#End Region

#Region "入力チェック処理"
    ''' <summary>
    ''' Passes only if 海外旅行保険.rtf exists in StudyCurrentFolderPath. When it is missing, False is
    ''' added twice: once directly and once from the folder scan.
    ''' </summary>
    Protected Overrides Function Mark() As Boolean
        Dim _result As New clsResult
        logger.Info("QE01")

        Try
            Dim _folderPath As String = Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
            Dim resFile As String = Path.Combine(StudyCurrentFolderPath, "海外旅行保険.rtf")
            ' フォーム
            Dim nowForm = velrovikExam

            Dim examFile As String = ""
            Dim backupExamFile As String = ""

            If File.Exists(resFile) = False Then
                _result.AddResult(False)
            End If

            ' While the exam runs, the active name is recorded first and the RTF is then reopened,
            ' so the scored document is the answer. If the reopen throws, the base docx is
            ' restored from the application directory and opened.
            If nowForm.ExamEnd = False Then
                userfileName = _Word.App.ActiveDocument.Name
                writeToXML()
                If _IsReview = False Or velrovikExam.ReviewMode = velrovikExam.ReviewModes.Project Then
                    examFile = Path.Combine(StudyCurrentFolderPath, "mogi1-project9.docx")
                    backupExamFile = Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "data\1\mogi1-project9.docx")
                Else
                    examFile = Path.Combine(StudyCurrentFolderPath, "mogi1-35.docx")
                    backupExamFile = Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "data\1\examfile\1-35.docx")
                End If
                Try
                    If File.Exists(resFile) = True Then

                        _App.CloseFile()

                        _App.OpenFile(resFile)
                    End If

                Catch ex As Exception

                    _App.CloseFile()

                    File.Copy(backupExamFile, examFile, True)
                    _App.OpenFile(examFile)

                Finally

                End Try
                _App.CanNotClose()
            Else
                If File.Exists(resFile) = True Then
                    _App.OpenFile(resFile)
                Else
                    If _IsReview = False Or velrovikExam.ReviewMode = velrovikExam.ReviewModes.Project Then
                        examFile = Path.Combine(StudyCurrentFolderPath, "mogi1-project9.docx")
                    Else
                        examFile = Path.Combine(StudyCurrentFolderPath, "mogi1-35.docx")
                    End If
                    _App.OpenFile(examFile)

                End If
            End If
            Dim doc = _Word.App.ActiveDocument

            Dim _result2 = False
            Dim count As Long = 0

            ' A late-bound FileSystemObject lists every file in the folder, and each name is
            ' compared for an exact match with the RTF name.
            Dim fs = CreateObject("Scripting.FileSystemObject")

            For Each fileItem In fs.GetFolder(StudyCurrentFolderPath).Files
                count += 1
                If fileItem.Name = "海外旅行保険.rtf" Then
                    _result2 = True
                End If
            Next
            _result.AddResult(_result2)
        Catch ex As Exception
            logger.Warn("QE03")
            _result.AddResult(False)
        End Try

        logger.Info("QE02")
        Return _result.IsRight
    End Function

#End Region
    ''' <summary>
    ''' Stores the document name as root/Exam1_Project9/Task4/fileName in settingBackup.xml inside
    ''' the backup folder, and does nothing after the exam has ended. When the file already exists,
    ''' the branch writes the userfileName field without reading the document, so callers set the
    ''' field first.
    ''' </summary>
    Private Sub writeToXML()
        Dim wordDoc = _Word.App.ActiveDocument
        Dim settingFileName As String = "settingBackup.xml"
        Dim _folderPath As String = Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        Dim backupFolderPath As String
        backupFolderPath = Path.Combine(clsMosBase.GetHistoyFolderPath, "backup")
        Dim settingFile As String = Path.Combine(backupFolderPath, settingFileName)

        Dim doc As New XmlDocument()
        Dim xmltRoot As XmlNode
        Dim isSaved As Boolean = False
        Dim xmltParent As XmlNode = Nothing
        Dim xmltKeep As XmlNode = Nothing

        Dim nowForm = velrovikExam


        If Not File.Exists(settingFile) Then
            If nowForm.ExamEnd = False Then
                ' A new settings file is built from scratch: declaration, root, Exam1_Project9,
                ' Task4, then the fileName node holding the active document name.
                doc.AppendChild(doc.CreateProcessingInstruction("xml", "version=""1.0"" encoding=""utf-8"""))
                xmltRoot = doc.CreateElement("root")
                doc.AppendChild(xmltRoot)
                xmltParent = doc.CreateElement("Exam1_Project9")
                xmltRoot.AppendChild(xmltParent)

                xmltKeep = doc.CreateElement("Task4")
                xmltParent.AppendChild(xmltKeep)

                Dim userNode As XmlNode = Nothing
                Dim textValue As XmlText = Nothing
                userfileName = _Word.App.ActiveDocument.Name
                userNode = doc.CreateElement("fileName")
                textValue = doc.CreateTextNode(userfileName)

                xmltKeep.AppendChild(userNode)
                userNode.AppendChild(textValue)

                isSaved = True
            End If
        Else
            If nowForm.ExamEnd = False Then
                doc.LoadXml(My.Computer.FileSystem.ReadAllText(settingFile))
                xmltRoot = doc.SelectSingleNode("root")
                xmltParent = xmltRoot.SelectSingleNode("Exam1_Project9")
                If Not IsNothing(xmltParent) Then
                    xmltKeep = xmltParent.SelectSingleNode("Task4")
                End If


                Dim xmltChildren As XmlNodeList = xmltRoot.ChildNodes

                Dim userNode As XmlNode = Nothing
                Dim textValue As XmlText = Nothing
                ' An existing Task4 is emptied, so exactly one fileName child remains after the
                ' append below.
                If Not IsNothing(xmltKeep) Then
                    xmltKeep.RemoveAll()
                    doc.Save(settingFile)
                Else

                    If IsNothing(xmltParent) Then
                        If IsNothing(xmltRoot) Then
                            doc.AppendChild(xmltRoot)
                        End If
                        xmltParent = doc.CreateElement("Exam1_Project9")
                        xmltRoot.AppendChild(xmltParent)
                    End If

                    xmltKeep = doc.CreateElement("Task4")
                    xmltParent.AppendChild(xmltKeep)

                End If
                ' This save writes the tree before fileName is appended, and the save at the end
                ' writes the complete tree.
                doc.Save(settingFile)

                userNode = doc.CreateElement("fileName")
                textValue = doc.CreateTextNode(userfileName)

                xmltKeep.AppendChild(userNode)
                userNode.AppendChild(textValue)

                isSaved = True
            End If
        End If

        ' The backup folder is created on demand, because XmlDocument.Save throws when the
        ' directory does not exist.
        If isSaved = True Then
            If Not System.IO.Directory.Exists(backupFolderPath) Then
                System.IO.Directory.CreateDirectory(backupFolderPath)
            End If
            doc.Save(settingFile)
        End If
        Return
    End Sub
    ''' <summary>
    ''' Returns True and sets userfileName when Task4 holds a fileName node. While the exam runs, it
    ''' first creates the backup folder and moves any settingBackup.xml from the desktop study
    ''' folder into it, replacing an existing one. After the exam ends, it reads the desktop-folder
    ''' file instead.
    ''' </summary>
    Private Function readFromXML() As Boolean
        Dim _folderPath As String = Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        Dim backupFolderPath As String = Path.Combine(clsMosBase.GetHistoyFolderPath, "backup")
        Dim settingFileName As String = "settingBackup.xml"
        Dim settingFile As String = ""

        Dim nowForm = velrovikExam

        Dim receiptLoaded As Boolean = False
        If nowForm.ExamEnd = False Then
            If Not System.IO.Directory.Exists(backupFolderPath) Then
                System.IO.Directory.CreateDirectory(backupFolderPath)
            End If
        End If

        '旧システムの設定ファイルの名称を変更する
        Dim oldSettingFile As String = Path.Combine(_folderPath, settingFileName)
        Dim newSettingFile As String = Path.Combine(backupFolderPath, settingFileName)

        If nowForm.ExamEnd = False Then
            '受験中（生徒操作）の場合、旧システムの設定ファイルの名称を変更する
            If File.Exists(oldSettingFile) Then
                If File.Exists(newSettingFile) Then
                    File.Delete(newSettingFile)
                End If
                File.Copy(oldSettingFile, newSettingFile)
                File.Delete(oldSettingFile)

            End If
        End If

        If nowForm.ExamEnd = True Then
            settingFile = oldSettingFile
        Else
            settingFile = newSettingFile
        End If

        Dim doc As New XmlDocument()
        Dim xmltParent As XmlNode = Nothing
        Dim xmltKeep As XmlNode = Nothing

        If File.Exists(settingFile) Then
            doc.LoadXml(My.Computer.FileSystem.ReadAllText(settingFile))

            xmltParent = doc.SelectSingleNode("root").SelectSingleNode("Exam1_Project9")
            If Not IsNothing(xmltParent) Then
                xmltKeep = xmltParent.SelectSingleNode("Task4")
            End If
            If Not IsNothing(xmltKeep) Then
                ' When several fileName nodes exist, the last one wins.
                For Each xmltNd As XmlNode In xmltKeep
                    Dim nodeName As String = xmltNd.LocalName
                    Select Case nodeName
                        Case "fileName"
                            userfileName = xmltNd.InnerText
                            receiptLoaded = True

                    End Select
                Next
            End If
        End If
        Return receiptLoaded
    End Function

End Class
