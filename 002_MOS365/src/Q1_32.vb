' Prepares, grades and cleans up a Word exercise whose document the learner may have saved under a
' different name. BeforeProject, when not a task, calls readFromXML to find a recorded learner
' file name in settingBackup.xml. It then restores missing working files from the history backup
' folder and opens an RTF file if present, else the learner's file, else the default docx, falling
' back to a fresh copy of the packaged exam file if opening throws. writeToXML records the active
' document's name under root/Exam1_Project9/Task4/fileName. AfterClose deletes the RTF and learner
' files from both folders and empties that Task4 node. The userfileName field is shared state:
' readFromXML fills it, so BeforeProject and AfterClose call it before building any path from that
' name.
Imports System.IO
Imports System.Xml
Imports Word = Microsoft.Office.Interop.Word
Public Class Q1_32
    Inherits Q1Base

    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ132")

    ''' <summary>
    ''' Filled by readFromXML from the Task4/fileName node, or by writeToXML from the active
    ''' document's name; an empty value means no learner file has been recorded yet.
    ''' </summary>
    Private userfileName As String = ""

    Public Overrides Sub BeforeProject(isTask As Boolean)
        MyBase.BeforeProject(isTask)
        ' When isTask is True only the base class setup runs; all file preparation below is for
        ' the project form.
        If (isTask = False) Then
            Dim fPath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
            Dim fPath_backup As String = Path.Combine(clsMosBase.GetHistoyFolderPath(), "backup")
            Dim thisForm As velrovikExam = velrovikExam
            Dim filePathToBeOpen As String = ""
            Dim filebacup As String = ""
            Dim isopenUserfile As Boolean = False

            Dim fileName = ""
            Dim fileNameRtf = ""
            ' Outside review, and in project review mode, the project9 files are used; every other
            ' review mode uses the 1-35 files.
            If Not _IsReview Or MOS365.velrovikExam.ReviewMode = MOS365.velrovikExam.ReviewModes.Project Then
                fileName = "mogi1-project9.docx"
                fileNameRtf = "mogi1-project9.rtf"

            Else
                fileName = "mogi1-35.docx"
                fileNameRtf = "mogi1-35.rtf"

            End If
            ' Must run before the learner paths are built, because it fills userfileName; during
            ' the exam it also moves a settingBackup.xml found in the study folder into the backup
            ' folder.
            isopenUserfile = readFromXML()

            Dim fileDocRtf = Path.Combine(fPath, "海外旅行保険.rtf")
            Dim fileDocRtf_bk = Path.Combine(fPath_backup, "海外旅行保険.rtf")
            If isopenUserfile Then
                filePathToBeOpen = Path.Combine(StudyCurrentFolderPath, userfileName)
                filebacup = Path.Combine(fPath_backup, userfileName)
                ' The learner's file is restored from backup only when its name differs from the
                ' default docx. An existing filePathToBeOpen is kept and not overwritten.
                If File.Exists(filebacup) AndAlso userfileName <> fileName Then
                    If Not File.Exists(filePathToBeOpen) Then
                        IO.File.Copy(filebacup, filePathToBeOpen)
                    End If
                Else
                    ' With no usable backup and a non-default name, the learner file is dropped
                    ' during the exam, and after the exam only when it is absent from the study
                    ' folder.
                    If userfileName <> fileName Then
                        If Not thisForm.ExamEnd Then
                            isopenUserfile = False

                        ElseIf Not File.Exists(filePathToBeOpen) Then
                            isopenUserfile = False
                        End If

                    End If

                End If
            End If
            ' The shared RTF is restored only when the study folder lacks it, so an existing copy
            ' is never overwritten.
            If File.Exists(fileDocRtf_bk) AndAlso Not File.Exists(fileDocRtf) Then
                File.Copy(fileDocRtf_bk, fileDocRtf)
            End If
            Dim fileDocx_rtf = Path.Combine(fPath, fileNameRtf)
            Dim filebacup_rtf = Path.Combine(fPath_backup, fileNameRtf)
            ' The same restore for the exam-specific RTF, skipped when the recorded learner file
            ' is that RTF, since the learner branch above already restores it.
            If userfileName <> fileNameRtf _
            AndAlso File.Exists(filebacup_rtf) _
            AndAlso Not File.Exists(fileDocx_rtf) Then
                File.Copy(filebacup_rtf, fileDocx_rtf)
            End If

            ' Whatever file is open is closed before choosing which one to open.
            _App.CloseFile()
            Dim fullName = ""
            Dim fileExam = ""
            If Not _IsReview Or MOS365.velrovikExam.ReviewMode = MOS365.velrovikExam.ReviewModes.Project Then
                fullName = Path.Combine(StudyCurrentFolderPath, "mogi1-project9.docx")

                fileExam = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data\1\mogi1-project9.docx")
            Else
                fullName = Path.Combine(StudyCurrentFolderPath, "mogi1-35.docx")

                fileExam = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data\1\examfile\1-35.docx")

            End If
            Try

                ' Open priority: the shared RTF if it exists, then the learner's recorded file,
                ' then the default docx in the study folder.
                If File.Exists(fileDocRtf) Then
                    _App.OpenFile(fileDocRtf)
                Else
                    If isopenUserfile Then
                        _App.OpenFile(filePathToBeOpen)
                    Else
                        _App.OpenFile(fullName)
                    End If
                End If

            Catch ex As Exception
                ' Any failure while opening overwrites the study copy with the packaged file from
                ' the application's data folder and opens that instead; this second attempt has no
                ' handler of its own.
                File.Copy(fileExam, fullName, True)
                _App.OpenFile(fullName)

            End Try
            _App.CanNotClose()

        End If
    End Sub
    Public Overrides Sub AfterClose()
        MyBase.AfterClose()
        ' Cleanup runs only outside review or in project review mode, and Office is closed before
        ' any file is deleted.
        If MOS365.velrovikExam.ReviewMode = velrovikExam.ReviewModes.None _
        OrElse MOS365.velrovikExam.ReviewMode = velrovikExam.ReviewModes.Project Then
            _App.CloseOffice(False)
            Dim fPath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
            Dim fPath_backup As String = Path.Combine(clsMosBase.GetHistoyFolderPath(), "backup")
            Dim fileDocRtf = Path.Combine(fPath, "海外旅行保険.rtf")
            Dim fileDocRtf_bk = Path.Combine(fPath_backup, "海外旅行保険.rtf")
            Dim fileName = ""
            If Not _IsReview Or MOS365.velrovikExam.ReviewMode = MOS365.velrovikExam.ReviewModes.Project Then
                fileName = "mogi1-project9.rtf"
            Else
                fileName = "mogi1-35.rtf"
            End If
            Dim fileDocx_rtf = Path.Combine(StudyCurrentFolderPath, fileName)
            Dim filebacup_rtf = Path.Combine(fPath_backup, fileName)

            If File.Exists(fileDocRtf) Then
                File.Delete(fileDocRtf)
            End If
            If File.Exists(fileDocRtf_bk) Then
                File.Delete(fileDocRtf_bk)
            End If
            If File.Exists(fileDocx_rtf) Then
                File.Delete(fileDocx_rtf)

            End If
            If File.Exists(filebacup_rtf) Then
                File.Delete(filebacup_rtf)
            End If
            ' readFromXML runs again here to refill userfileName; when a name is recorded, that
            ' file is removed from both the study folder and the backup folder.
            If readFromXML() Then
                Dim fileUser = Path.Combine(StudyCurrentFolderPath, userfileName)
                Dim fileBacupUser = Path.Combine(fPath_backup, userfileName)

                If File.Exists(fileUser) Then
                    IO.File.Delete(fileUser)
                End If
                If File.Exists(fileBacupUser) Then
                    IO.File.Delete(fileBacupUser)
                End If

            End If

            ' Emptying Task4 removes the recorded file name while keeping root and Exam1_Project9,
            ' so a later readFromXML during the exam returns False and BeforeProject opens the
            ' default document.
            Dim fileNameXML As String = "settingBackup.xml"
            Dim pathXML As String = Path.Combine(fPath_backup, fileNameXML)
            Dim doc = New XmlDocument()
            Dim root As XmlNode = Nothing
            Dim exam1_Project9 As XmlNode = Nothing
            Dim task4 As XmlNode = Nothing
            If System.IO.File.Exists(pathXML) Then
                doc.LoadXml(My.Computer.FileSystem.ReadAllText(pathXML))
                root = doc.SelectSingleNode("root")
                exam1_Project9 = root.SelectSingleNode("Exam1_Project9")
                If Not IsNothing(exam1_Project9) Then
                    task4 = exam1_Project9.SelectSingleNode("Task4")
                End If

                If Not IsNothing(task4) Then
                    ' RemoveAll drops both child nodes and attributes; the file is saved only when
                    ' Task4 existed.
                    task4.RemoveAll()
                    doc.Save(pathXML)
                End If
            End If
        End If

    End Sub
    Protected Overrides Function Mark() As Boolean
        Dim result = New clsResult
        logger.Info("QE01")
        Try
            Dim doc As Word.Document = _Word.App.ActiveDocument
            ' Anything other than exactly one table fails at once, without checking any text.
            If doc.Tables.Count = 1 Then
                Dim paras As Word.Paragraphs = doc.Paragraphs
                Dim num As Integer = 0
                ' Word paragraphs are 1-based; the first paragraph whose text equals the heading
                ' plus a paragraph mark is taken.
                For i As Integer = 1 To paras.Count
                    If clsOfficeQuest.CompStr(paras.Item(i).Range.Text, "特徴" & vbCr) Then
                        num = i
                        Exit For
                    End If
                Next
                ' Five results are added: the heading again, then the next four paragraphs in
                ' order, each compared with its trailing vbCr. If fewer than four paragraphs
                ' follow, Item throws and the catch records a failure.
                If num > 0 Then
                    result.AddResult(clsOfficeQuest.CompStr(paras.Item(num).Range.Text, "特徴" & vbCr))
                    result.AddResult(clsOfficeQuest.CompStr(paras.Item(num + 1).Range.Text, "1, 観光、留学、出張など渡航目的に合わせた保険が選べます。" & vbCr))
                    result.AddResult(clsOfficeQuest.CompStr(paras.Item(num + 2).Range.Text, "2, 海外60か国に日本語で対応できるヘルプデスクがあるので、いざというときに安心です。" & vbCr))
                    result.AddResult(clsOfficeQuest.CompStr(paras.Item(num + 3).Range.Text, "3, 1日から31日まで保険期間を自由に設定することができます。" & vbCr))
                    result.AddResult(clsOfficeQuest.CompStr(paras.Item(num + 4).Range.Text, "4, 出発日当日のお申し込みも可能です。" & vbCr))
                Else
                    result.AddResult(False)
                End If
            Else
                result.AddResult(False)
            End If
        Catch ex As Exception
            logger.Warn("QE03")
            result.AddResult(False)
        End Try
        logger.Info("QE02")
        Return result.IsRight
    End Function
    ''' <summary>
    ''' Records the active document's name as the learner file so BeforeProject can reopen it later;
    ''' nothing is written once the exam has ended.
    ''' </summary>
    Private Sub writeToXML()
        Dim doc As Word.Document = _Word.App.ActiveDocument

        Dim fileName = "settingBackup.xml"
        Dim fPath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        Dim fPath_backup As String = Path.Combine(clsMosBase.GetHistoyFolderPath(), "backup")
        Dim pathXML As String = Path.Combine(fPath_backup, fileName)
        Dim doc1 = New XmlDocument
        Dim root As XmlNode
        Dim isSaveProcess = False
        Dim exam1_Project9 As XmlNode = Nothing
        Dim task4 As XmlNode = Nothing
        Dim thisForm As MOS365.velrovikExam = MOS365.velrovikExam
        ' First write: root/Exam1_Project9/Task4/fileName is built from scratch, with the name
        ' taken from the active document.
        If (Not IO.File.Exists(pathXML)) AndAlso Not thisForm.ExamEnd Then


            doc1.AppendChild(doc1.CreateProcessingInstruction("xml", "version=""1.0"" encoding=""utf-8"""))

            root = doc1.CreateElement("root")
            doc1.AppendChild(root)
            exam1_Project9 = doc1.CreateElement("Exam1_Project9")
            root.AppendChild(exam1_Project9)
            task4 = doc1.CreateElement("Task4")
            exam1_Project9.AppendChild(task4)
            Dim fileUserName As XmlNode = Nothing
            Dim fileUserNameText As XmlText = Nothing
            userfileName = _Word.App.ActiveDocument.Name
            fileUserName = doc1.CreateElement("fileName")
            fileUserNameText = doc1.CreateTextNode(userfileName)
            task4.AppendChild(fileUserName)
            fileUserName.AppendChild(fileUserNameText)
            isSaveProcess = True


        ElseIf Not thisForm.ExamEnd Then

            doc1.LoadXml(My.Computer.FileSystem.ReadAllText(pathXML))
            root = doc1.SelectSingleNode("root")
            exam1_Project9 = root.SelectSingleNode("Exam1_Project9")
            If Not IsNothing(exam1_Project9) Then
                task4 = exam1_Project9.SelectSingleNode("Task4")
            End If
            Dim nodeList = root.ChildNodes
            If Not IsNothing(task4) Then
                task4.RemoveAll()
                doc1.Save(pathXML)
            Else
                If IsNothing(exam1_Project9) Then
                    If IsNothing(root) Then
                        doc1.AppendChild(root)
                    End If
                    exam1_Project9 = doc1.CreateElement("Exam1_Project9")
                    root.AppendChild(exam1_Project9)
                End If
                task4 = doc1.CreateElement("Task4")
                exam1_Project9.AppendChild(task4)
            End If
            doc1.Save(pathXML)
            Dim fileUserName As XmlNode = Nothing
            Dim fileUserNameText As XmlText = Nothing
            fileUserName = doc1.CreateElement("fileName")
            fileUserNameText = doc1.CreateTextNode(userfileName)
            task4.AppendChild(fileUserName)
            fileUserName.AppendChild(fileUserNameText)
            isSaveProcess = True

        End If

        ' The backup directory is created before the final save, because the first-write branch
        ' can run before the directory exists.
        If isSaveProcess Then
            If Not IO.Directory.Exists(fPath_backup) Then
                System.IO.Directory.CreateDirectory(fPath_backup)
            End If

            doc1.Save(pathXML)
        End If
    End Sub
    ''' <summary>
    ''' Returns True only when Task4 has a child named fileName, storing its text in userfileName;
    ''' otherwise userfileName keeps whatever value it already had.
    ''' </summary>
    Private Function readFromXML() As Boolean
        Dim fPath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        Dim fPath_backup As String = Path.Combine(clsMosBase.GetHistoyFolderPath(), "backup")
        Dim fileNameXML = "settingBackup.xml"
        Dim pathxmlUse = ""
        Dim thisForm As MOS365.velrovikExam = MOS365.velrovikExam
        Dim isxml = False
        If Not thisForm.ExamEnd AndAlso Not System.IO.Directory.Exists(fPath_backup) Then
            System.IO.Directory.CreateDirectory(fPath_backup)
        End If
        Dim pathXML As String = Path.Combine(fPath, fileNameXML)
        Dim pathXML_backup As String = Path.Combine(fPath_backup, fileNameXML)
        ' During the exam, an XML left in the study folder replaces the backup copy and is then
        ' deleted, so only the backup folder holds it afterwards.
        If Not thisForm.ExamEnd AndAlso System.IO.File.Exists(pathXML) Then
            If System.IO.File.Exists(pathXML_backup) Then
                System.IO.File.Delete(pathXML_backup)
            End If
            System.IO.File.Copy(pathXML, pathXML_backup)
            System.IO.File.Delete(pathXML)
        End If
        ' After the exam the study-folder copy is read; during the exam the backup copy is read.
        If thisForm.ExamEnd Then
            pathxmlUse = pathXML
        Else
            pathxmlUse = pathXML_backup
        End If
        Dim docread = New XmlDocument
        Dim rootread As XmlNode = Nothing
        Dim exam1_Project9 As XmlNode = Nothing
        Dim task4 As XmlNode = Nothing
        If System.IO.File.Exists(pathxmlUse) Then
            docread.LoadXml(My.Computer.FileSystem.ReadAllText(pathxmlUse))
            rootread = docread.SelectSingleNode("root")
            exam1_Project9 = rootread.SelectSingleNode("Exam1_Project9")
            If Not IsNothing(exam1_Project9) Then
                task4 = exam1_Project9.SelectSingleNode("Task4")
            End If

            If Not IsNothing(task4) Then
                ' If several fileName children exist, the last one read wins.
                For Each item As XmlNode In task4
                    Dim attcurren = item.LocalName
                    Select Case attcurren
                        Case "fileName"
                            userfileName = item.InnerText
                            isxml = True
                    End Select
                Next
            End If
        End If
        Return isxml
    End Function
End Class
