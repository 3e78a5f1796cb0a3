' Manages the working Word document for one exercise across a session: BeforeProject reopens it,
' AfterProject and AfterClose move it to a backup folder or clear it out, and Mark grades its page
' border. The name the user last saved under is kept in userfileName and persisted by writeToXML
' and readFromXML as root/Exam1_Project7/Task1/fileName in settingBackup.xml. readFromXML must run
' before any path is built from that field. Every method picks the mogi1-project7 or mogi1-27 file
' names with the same review-mode test, so these pairs must stay in step.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Word = Microsoft.Office.Interop.Word
Imports log4net
Imports System.Xml
Imports System.IO

Public Class Q1_27
    Inherits Q1Base
    ''' <summary>
    ''' Mark logs QE01 on entry, QE03 when a check throws and QE02 on exit, all through this logger.
    ''' </summary>
    Dim logger As ILog = LogManager.GetLogger("LQ127")

    ''' <summary>
    ''' Holds the user's last document name, with its extension; it stays empty until readFromXML or
    ''' a save records it, and it is compared with the stock names to tell a renamed copy from a
    ''' stock file.
    ''' </summary>
    Dim userfileName As String = ""

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Restores the user's copy before a project starts, but only when settingBackup.xml yields a
    ''' stored name. The file is chosen in this order: the .docx already in the study folder, else
    ''' the backed-up .docx copied back, else a backed-up renamed copy, else the original .doc.
    ''' Without a stored name, nothing is opened here.
    ''' </summary>
    Public Overrides Sub BeforeProject(isTask As Boolean)
        MyBase.BeforeProject(isTask)
        Dim sSourceFolder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        Dim backup As String = Path.Combine(clsMosBase.GetHistoyFolderPath(), "backup")

        'Xml用処理
        Dim isGetXml As Boolean = False
        Dim fileName As String = ""
        Dim fileName_docx As String = ""
        ' Outside review, or when reviewing by project, the project file names apply; other review
        ' modes use the single-question names.
        If Not _IsReview Or velrovikExam.ReviewMode = velrovikExam.ReviewModes.Project Then
            fileName = "mogi1-project7.doc"
            fileName_docx = "mogi1-project7.docx"
        Else
            fileName = "mogi1-27.doc"
            fileName_docx = "mogi1-27.docx"
        End If
        ' This must come before the paths below because it fills userfileName; it may also move
        ' the XML from the study folder into the backup folder.
        isGetXml = readFromXML()
        Dim userFile As String = Path.Combine(sSourceFolder, userfileName)
        Dim srcDocx As String = Path.Combine(sSourceFolder, fileName_docx)
        Dim srcFile As String = Path.Combine(sSourceFolder, fileName)
        Dim backupUserfile As String = Path.Combine(backup, userfileName)
        Dim backupDocx As String = Path.Combine(backup, fileName_docx)
        Dim backupFile As String = Path.Combine(backup, fileName)

        If isGetXml Then
            If File.Exists(srcDocx) Then
                ' The open document is closed first so that the restored file becomes the active
                ' document.
                _App.CloseFile()
                _App.OpenFile(srcDocx)
            ElseIf File.Exists(backupDocx) Then
                File.Copy(backupDocx, srcDocx, True)
                _App.CloseFile()
                _App.OpenFile(srcDocx)
            ElseIf File.Exists(backupUserfile) AndAlso userfileName <> fileName Then
                File.Copy(backupUserfile, userFile, True)
                _App.CloseFile()
                _App.OpenFile(userFile)
            Else
                _App.OpenFile(srcFile)
            End If
        End If

        _App.CanNotClose()
    End Sub

    ''' <summary>
    ''' While the exam runs, saves the user's work and moves it into the backup folder; after the
    ''' exam ends, deletes the result-folder XML and any renamed copy instead. In both cases it then
    ''' refreshes the backup of the stock .docx, or failing that the .doc, when both the
    ''' study-folder file and its backup exist.
    ''' </summary>
    Public Overrides Sub AfterProject(isTask As Boolean)
        Dim sSourceFolder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        Dim backup As String = Path.Combine(clsMosBase.GetHistoyFolderPath(), "backup")
        Dim objWord = _Word.App.ActiveDocument
        Dim fileName As String = ""
        Dim fileNameDocx As String = ""
        If Not _IsReview Or velrovikExam.ReviewMode = velrovikExam.ReviewModes.Project Then
            fileName = "mogi1-project7.doc"
            fileNameDocx = "mogi1-project7.docx"
        Else
            fileName = "mogi1-27.doc"
            fileNameDocx = "mogi1-27.docx"
        End If
        If Not velrovikExam.ExamEnd Then
            'Xml用処理
            If Not Directory.Exists(backup) Then
                Directory.CreateDirectory(backup)
            End If
            ' The name is recorded before writing because writeToXML reuses userfileName when the
            ' XML already exists.
            userfileName = _Word.App.ActiveDocument.Name
            writeToXML()

            ' Saves into the study folder under the document's base name; no extension or format
            ' is passed, so Word decides both.
            objWord.SaveAs2(Path.Combine(sSourceFolder, Path.GetFileNameWithoutExtension(objWord.Name)))
            _App.CloseOffice(False)

            Dim userFile As String = Path.Combine(sSourceFolder, userfileName)
            Dim userFileDocx As String = Path.Combine(sSourceFolder, fileNameDocx)
            Dim srcFileDocx As String = Path.Combine(sSourceFolder, fileName)

            Dim backupUserFile As String = Path.Combine(backup, userfileName)
            Dim backupUserFileDocx As String = Path.Combine(backup, fileNameDocx)
            Dim backupFile As String = Path.Combine(backup, fileName)

            ' At most one user file is moved: the stock .docx if present, otherwise a renamed copy
            ' whose name differs from both stock names, so a stock file is never treated as a
            ' renamed one. Copying and then deleting leaves only the backup copy.
            If File.Exists(userFileDocx) AndAlso Not velrovikExam.ExamEnd Then
                File.Copy(userFileDocx, backupUserFileDocx, True)
                File.Delete(userFileDocx)
            ElseIf File.Exists(userFile) AndAlso userfileName <> fileNameDocx AndAlso userfileName <> fileName Then
                File.Copy(userFile, backupUserFile, True)
                File.Delete(userFile)
            End If

            ' Despite its variable name, this path is the stock .doc, and it is moved to the
            ' backup folder the same way.
            If File.Exists(srcFileDocx) Then
                File.Copy(srcFileDocx, backupFile, True)
                File.Delete(srcFileDocx)
            End If
        Else
            ' After the exam ends, files live under the Result folder; only the XML and a renamed
            ' copy are removed, and the stock names are left in place.
            Dim resultFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, "Result")
            Dim backupFname As String = "settingBackup.xml"
            Dim xmlFile As String = Path.Combine(resultFolder, backupFname)
            Dim srcFileDocx As String = Path.Combine(resultFolder, fileNameDocx)
            If File.Exists(xmlFile) Then
                File.Delete(xmlFile)
            End If
            If userfileName <> fileNameDocx AndAlso userfileName <> fileName Then
                Dim userfile As String = Path.Combine(resultFolder, userfileName)
                If File.Exists(userfile) Then
                    File.Delete(userfile)
                End If
            End If
        End If

        Dim _file As String = Path.Combine(sSourceFolder, fileNameDocx)
        Dim backupFiledocx As String = Path.Combine(backup, fileNameDocx)
        Dim _file2 As String = Path.Combine(sSourceFolder, fileName)
        Dim backupFile2 As String = Path.Combine(backup, fileName)
        ' In the running-exam branch these study-folder files were just moved away, so this
        ' refresh acts only when they remain. The .doc pair is checked only when the .docx pair is
        ' incomplete.
        If File.Exists(_file) AndAlso File.Exists(backupFiledocx) Then
            File.Copy(_file, backupFiledocx, True)
            Return
        Else
            If File.Exists(_file2) AndAlso File.Exists(backupFile2) Then
                File.Copy(_file2, backupFile2, True)
                Return
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unless the scoring button was pressed, resets the exercise. It saves and closes Office,
    ''' deletes both stock .docx names and any recorded user file from the study and backup folders,
    ''' empties Task1 in the backup XML so no name is restored next time, and reopens Office.
    ''' </summary>
    Public Overrides Sub AfterClose()
        MyBase.AfterClose()
        With velrovikStartMenu
            Dim sSourceFolder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
            Dim backup As String = Path.Combine(clsMosBase.GetHistoyFolderPath(), "backup")
            If Not .Exam.PbpSaiten_Click Then '采点ボタンが押した時、以下の処理をしない
                _App.SaveFile()
                _App.CloseOffice(False)

                Directory_Delete(sSourceFolder, "mogi1-project7.docx")
                Directory_Delete(sSourceFolder, "mogi1-27.docx")
                Directory_Delete(backup, "mogi1-project7.docx")
                Directory_Delete(backup, "mogi1-27.docx")
                ' readFromXML is called again so that userfileName is current before deleting;
                ' when it returns False, the recorded file is left alone.
                If readFromXML() Then
                    Directory_Delete(sSourceFolder, userfileName)
                    Directory_Delete(backup, userfileName)
                End If
                Dim backupFname As String = "settingBackup.xml"
                Dim xmlFile As String = Path.Combine(backup, backupFname)
                Dim tmpRoot As New XmlDocument
                Dim examNode As XmlNode = Nothing
                Dim SecnarioNode As XmlNode = Nothing
                If File.Exists(xmlFile) Then
                    tmpRoot.LoadXml(My.Computer.FileSystem.ReadAllText(xmlFile))
                    examNode = tmpRoot.SelectSingleNode("root").SelectSingleNode("Exam1_Project7")
                    If Not IsNothing(examNode) Then
                        SecnarioNode = examNode.SelectSingleNode("Task1")
                    End If
                    If Not IsNothing(SecnarioNode) Then
                        ' RemoveAll drops the fileName child, so later readFromXML calls return
                        ' False until writeToXML records a name again.
                        SecnarioNode.RemoveAll()
                        tmpRoot.Save(xmlFile)
                    End If
                End If

                Dim pjFile As String = Path.Combine(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName), clsMos._StudyFolderName)
                _App.OpenOffice(False)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Removes the path whether it is a directory (recursively, with its contents) or a file; if it
    ''' is neither, nothing happens.
    ''' </summary>
    Private Sub Directory_Delete(folderPath As String, sFileName As String)
        Dim _file As String = Path.Combine(folderPath, sFileName)
        If IO.Directory.Exists(_file) Then
            IO.Directory.Delete(_file, True)
            Return
        End If
        If System.IO.File.Exists(_file) Then
            IO.File.Delete(_file)
            Return
        End If
    End Sub

    ''' <summary>
    ''' Grades the page border. Before the exam ends, it saves the user's document, records its name
    ''' and reopens the preferred copy: the stock .docx, else the recorded file, else the stock
    ''' .doc. If opening throws, the stock .doc is overwritten from the application's data folder
    ''' and opened. After the exam it simply opens the .docx or the .doc. Any exception adds a False
    ''' result.
    ''' </summary>
    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        logger.Info("QE01")
        Try
            Dim wk = _Word.App.ActiveDocument
            Dim sSourceFolder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)

            'Xml用処理
            Dim fileNameDocx As String = ""
            With velrovikExam
                Dim fileName As String = ""
                Dim fileNameTKNG As String = ""
                Dim fileTKNbackup As String = ""
                If Not _IsReview Or velrovikExam.ReviewMode = velrovikExam.ReviewModes.Project Then
                    fileNameDocx = Path.Combine(sSourceFolder, "mogi1-project7.docx")
                    fileName = Path.Combine(sSourceFolder, "mogi1-project7.doc")
                    fileNameTKNG = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data\1\mogi1-project7.doc")
                Else
                    fileNameDocx = Path.Combine(sSourceFolder, "mogi1-27.docx")
                    fileName = Path.Combine(sSourceFolder, "mogi1-27.doc")
                    fileNameTKNG = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data\1\examfile\1-27.doc")
                End If
                If Not .ExamEnd Then
                    userfileName = _Word.App.ActiveDocument.Name
                    writeToXML()

                    ' Saving, closing and reopening makes the checks read the file on disk.
                    wk.SaveAs2(Path.Combine(sSourceFolder, Path.GetFileNameWithoutExtension(wk.Name)))
                    _App.CloseFile()

                    Dim backupFname As String = Path.Combine(sSourceFolder, userfileName)
                    Try
                        If File.Exists(fileNameDocx) Then
                            _App.OpenFile(fileNameDocx)
                        ElseIf File.Exists(backupFname) AndAlso userfileName <> fileTKNbackup Then
                            _App.OpenFile(backupFname)
                        Else
                            _App.OpenFile(fileName)
                        End If
                    Catch ex As Exception
                        ' This fallback replaces the study-folder .doc with the packaged copy,
                        ' discarding any edits in that file.
                        _App.CloseFile()
                        System.IO.File.Copy(fileNameTKNG, fileName, True)
                        _App.OpenFile(fileName)
                    End Try
                    _App.CanNotClose()
                Else
                    If File.Exists(fileNameDocx) Then
                        _App.OpenFile(fileNameDocx)
                    Else
                        _App.OpenFile(fileName)
                    End If
                End If
            End With
            ' The run fails unless the active document carries one of the two stock .docx names,
            ' so a copy reopened under another name cannot pass.
            result.AddResult((_Word.App.ActiveDocument.Name = "mogi1-project7.docx") OrElse (_Word.App.ActiveDocument.Name = "mogi1-27.docx"))
            ' wk must be fetched again because the document captured at the top was closed above.
            wk = _Word.App.ActiveDocument

            Dim resultFlag As Boolean = False
            ' Only the first section is inspected. Its border must be enabled, single-lined, of
            ' the 1.5-point width, shadowed and in either of two accepted colour values.
            result.AddResult(wk.Sections(1).Borders.Enable = True) 'ページ罫線表示確認
            '罫線の種類が一致か確認
            result.AddResult(wk.Sections(1).Borders.OutsideLineStyle = Word.WdLineStyle.wdLineStyleSingle)
            '罫線の太さが一致か確認
            result.AddResult(wk.Sections(1).Borders.OutsideLineWidth = Word.WdLineWidth.wdLineWidth150pt)
            result.AddResult(wk.Sections(1).Borders.Shadow)
            '罫線の色が一致か確認
            result.AddResult((wk.Sections(1).Borders.OutsideColor = CType(-654245889, Word.WdColor)) OrElse (wk.Sections(1).Borders.OutsideColor = CType(4697456, Word.WdColor)))

            ' The folder scan and the XML checks run only if every check so far has passed;
            ' otherwise resultFlag stays False and is still added below.
            If result.IsRight Then
                Dim objFSO = CreateObject("Scripting.FileSystemObject")
                Dim i As Long = 0
                ' Lists StudyCurrentFolderPath through the scripting FileSystemObject; resultFlag
                ' becomes True if either stock .docx name is found there.
                For Each fileItem As Object In objFSO.GetFolder(StudyCurrentFolderPath).Files
                    i += 1
                    If fileItem.Name = "mogi1-project7.docx" OrElse fileItem.Name = "mogi1-27.docx" Then
                        resultFlag = True
                    End If
                Next

                Dim xmlRoot As New XmlDocument
                Dim xmlFile = xmlRoot.NameTable
                Dim namespaceManager As XmlNamespaceManager = New XmlNamespaceManager(xmlFile)
                clsXml.AddNamespace(namespaceManager)
                ' The document's WordOpenXML is parsed so that the raw pgBorders element can be
                ' read; the XPath query needs namespaceManager, prepared by clsXml.AddNamespace,
                ' to resolve the w prefix.
                xmlRoot.LoadXml(wk.WordOpenXML)
                Dim xml = xmlRoot.SelectNodes("//w:pgBorders", namespaceManager)

                ' Each w:pgBorders element must carry exactly one attribute, w:offsetFrom set to
                ' page. For example, offsetFrom=page alone passes both checks, an extra attribute
                ' fails the count, and a missing offsetFrom throws on .Value and lands in the
                ' Catch.
                For Each node As XmlNode In xml
                    result.AddResult(node.Attributes.Count = 1)

                    '文書全体の設定結果が一致か確認
                    result.AddResult(node.Attributes("w:offsetFrom").Value = "page")
                Next

            End If
            result.AddResult(resultFlag)
        Catch ex As Exception
            logger.Warn("QE03")
            result.AddResult(False)
        End Try
        logger.Info("QE02")
        Return result.IsRight
    End Function

    ''' <summary>
    ''' Persists userfileName as root/Exam1_Project7/Task1/fileName in the backup folder's
    ''' settingBackup.xml, and does nothing once the exam has ended. A missing file is built from
    ''' scratch, taking the name from the active document. In an existing file, Task1 is emptied or
    ''' created and a single fileName child is appended from userfileName, so callers must set that
    ''' field first.
    ''' </summary>
    Private Sub writeToXML()
        Dim saveBook = _Word.App.ActiveDocument
        Dim backupFname As String = "settingBackup.xml"
        Dim sSourceFolder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        Dim backup As String = Path.Combine(clsMosBase.GetHistoyFolderPath(), "backup")
        Dim xmlFile As String = Path.Combine(backup, backupFname)
        Dim backupxml As New XmlDocument
        Dim root As XmlNode
        Dim result As Boolean = False
        Dim examNode As XmlNode = Nothing
        Dim SecnarioNode As XmlNode = Nothing
        With velrovikExam
            If Not File.Exists(xmlFile) AndAlso Not .ExamEnd Then
                backupxml.AppendChild(backupxml.CreateProcessingInstruction("xml", "version=""1.0"" encoding=""utf-8"""))
                root = backupxml.CreateElement("root")
                backupxml.AppendChild(root)
                examNode = backupxml.CreateElement("Exam1_Project7")
                root.AppendChild(examNode)
                SecnarioNode = backupxml.CreateElement("Task1")
                examNode.AppendChild(SecnarioNode)
                Dim aryScenarioNode As XmlNode = Nothing
                Dim aryScenario As XmlText = Nothing
                userfileName = _Word.App.ActiveDocument.Name
                aryScenarioNode = backupxml.CreateElement("fileName")
                aryScenario = backupxml.CreateTextNode(userfileName)
                SecnarioNode.AppendChild(aryScenarioNode)
                aryScenarioNode.AppendChild(aryScenario)
                result = True
            ElseIf Not .ExamEnd Then
                ' Existing content is replaced rather than merged, so the Task1 found here ends up
                ' with only the one fileName added below.
                backupxml.LoadXml(My.Computer.FileSystem.ReadAllText(xmlFile))
                root = backupxml.SelectSingleNode("root")
                examNode = root.SelectSingleNode("Exam1_Project7")
                If Not IsNothing(examNode) Then
                    SecnarioNode = examNode.SelectSingleNode("Task1")
                End If
                Dim root2 = root.ChildNodes
                Dim aryScenarioNode As XmlNode = Nothing
                Dim aryScenario As XmlText = Nothing
                If Not IsNothing(SecnarioNode) Then
                    SecnarioNode.RemoveAll()
                    backupxml.Save(xmlFile)
                Else
                    If IsNothing(examNode) Then
                        If IsNothing(root) Then
                            backupxml.AppendChild(root)
                        End If
                        examNode = backupxml.CreateElement("Exam1_Project7")
                        root.AppendChild(examNode)
                    End If
                    SecnarioNode = backupxml.CreateElement("Task1")
                    examNode.AppendChild(SecnarioNode)
                End If
                ' This save stores the emptied or newly built Task1; the save after the If
                ' overwrites it with fileName included.
                backupxml.Save(xmlFile)
                aryScenarioNode = backupxml.CreateElement("fileName")
                aryScenario = backupxml.CreateTextNode(userfileName)
                SecnarioNode.AppendChild(aryScenarioNode)
                aryScenarioNode.AppendChild(aryScenario)
                result = True
            End If
        End With
        If result Then
            ' The backup folder is created, if absent, before the final save.
            If Not Directory.Exists(backup) Then
                Directory.CreateDirectory(backup)
            End If
            backupxml.Save(xmlFile)
        End If
    End Sub

    ''' <summary>
    ''' Returns True and sets userfileName when the XML holds a Task1/fileName entry. It returns
    ''' False when the file, Exam1_Project7 or Task1 is missing. While the exam runs it reads the
    ''' copy in the backup folder; after the exam, the copy in the study folder.
    ''' </summary>
    Private Function readFromXML() As Boolean
        Dim sSourceFolder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        Dim backup As String = Path.Combine(clsMosBase.GetHistoyFolderPath(), "backup")
        Dim backupFname As String = "settingBackup.xml"
        Dim xmlFile As String = ""
        With velrovikExam
            Dim result As Boolean = False
            If Not .ExamEnd AndAlso Not Directory.Exists(backup) Then
                Directory.CreateDirectory(backup)
            End If
            Dim xmlPath As String = Path.Combine(sSourceFolder, backupFname)
            Dim xmlPath2 As String = Path.Combine(backup, backupFname)
            ' An XML file found in the study folder is moved into the backup folder, replacing any
            ' older copy; the delete is needed because File.Copy without overwrite throws when the
            ' target exists.
            If Not .ExamEnd AndAlso File.Exists(xmlPath) Then
                If File.Exists(xmlPath2) Then
                    File.Delete(xmlPath2)
                End If
                File.Copy(xmlPath, xmlPath2)
                File.Delete(xmlPath)
            End If
            If .ExamEnd Then
                xmlFile = xmlPath
            Else
                xmlFile = xmlPath2
            End If
            Dim xmlRoot As New XmlDocument
            Dim examNode As XmlNode = Nothing
            Dim ScenarioNode As XmlNode = Nothing
            If File.Exists(xmlFile) Then
                xmlRoot.LoadXml(My.Computer.FileSystem.ReadAllText(xmlFile))
                examNode = xmlRoot.SelectSingleNode("root").SelectSingleNode("Exam1_Project7")
                If Not IsNothing(examNode) Then
                    ScenarioNode = examNode.SelectSingleNode("Task1")
                End If
                If Not IsNothing(ScenarioNode) Then
                    ' If several fileName children exist, the last one wins.
                    For Each nodes As XmlNode In ScenarioNode
                        Dim str As String = nodes.LocalName
                        If str = "fileName" Then
                            userfileName = nodes.InnerText
                            result = True
                        End If
                    Next
                End If

            End If
            Return result
        End With
    End Function
End Class
