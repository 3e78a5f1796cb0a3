' Manages one Word practice task in which a guide document must be opened and its paragraph
' spacing checked, by moving the task's documents between a study folder and a backup folder.
' BeforeProject restores those documents and opens one in Word, and AfterProject closes and moves
' them back out. AfterClose deletes every copy and clears the stored entry, and Mark opens the
' guide and scores it. The shared field userfileName holds the name of the learner's active
' document. writeToXML saves it under root/Exam5_Project1/Task1/fileName in settingBackup.xml, and
' readFromXML loads it again, so the name survives between runs.
Imports System.Text
Imports System.Xml
Imports Microsoft.Office.Interop

Public Class Q5_01
    Inherits Q5Base
    ''' <summary>
    ''' Mark writes the QE01 and QE02 markers around its work and QE03 when an exception is caught.
    ''' </summary>
    Dim logger As log4net.ILog = log4net.LogManager.GetLogger("LQ501")
    ''' <summary>
    ''' Starts empty and is set by AfterProject, Mark, writeToXML and readFromXML. File paths built
    ''' from it only point at a real document after one of these has run.
    ''' </summary>
    Dim userfileName As String = ""

    ''' <summary>
    ''' Restores the task files from backup without overwriting anything already in the study
    ''' folder, then opens one document. The exam form's ExamEnd flag decides between the normal
    ''' path and the grading path.
    ''' </summary>
    Public Overrides Sub BeforeProject(isTask As Boolean)


        ' The study folder sits under the desktop and the backup folder sits under the history
        ' folder; every method builds the same two paths.
        Dim studyfilefolderpath As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        Dim backupfolderpath As String = IO.Path.Combine(clsMosBase.GetHistoyFolderPath(), "backup")
        Dim frm As velrovikExam = MOS365.velrovikExam
        Dim guideFilePopFrom As String = ""   '起動させるガイドファイル場所 (学習ファイル)
        Dim guideFilePopTo As String = ""     '起動させるガイドファイル場所 (バックアップファイル）
        Dim isExisItem As Boolean = False
        Dim orginFileName As String = ""

        ' The project file names are used outside review mode or when reviewing a whole project,
        ' and the single-question names are used otherwise. Each method repeats this same test, so
        ' the names they build match.
        If _IsReview = False Or velrovikExam.ReviewMode = velrovikExam.ReviewModes.Project Then
            orginFileName = "mogi5-project1.docx"
        Else
            orginFileName = "mogi5-01.docx"
        End If
        ' Fills userfileName from the stored settings and returns True only when a fileName entry
        ' was found.
        isExisItem = readFromXML()
        Dim guideFilePathPop_From As String = IO.Path.Combine(studyfilefolderpath, "宅配サービスのご案内.docx")
        Dim guideFilePath_To As String = IO.Path.Combine(backupfolderpath, "宅配サービスのご案内.docx")


        ' A stored user file is copied back only when the study folder lacks it. If no backup copy
        ' exists, isExisItem is reset so the open step below does not try to open that file.
        If isExisItem = True Then
            guideFilePopFrom = IO.Path.Combine(studyfilefolderpath, userfileName)
            guideFilePopTo = IO.Path.Combine(backupfolderpath, userfileName)
            If IO.File.Exists(guideFilePopTo) = True Then
                If IO.File.Exists(guideFilePopFrom) = False Then
                    IO.File.Copy(guideFilePopTo, guideFilePopFrom)
                End If
            Else
                isExisItem = False
            End If
        End If
        ' The guide is restored the same way: it is copied only when a backup exists and the study
        ' copy is missing.
        If IO.File.Exists(guideFilePath_To) = True Then
            If IO.File.Exists(guideFilePathPop_From) = False Then
                IO.File.Copy(guideFilePath_To, guideFilePathPop_From)
            End If
        End If
        Dim nextFileFrom As String = IO.Path.Combine(studyfilefolderpath, orginFileName)
        Dim nextfileTo As String = IO.Path.Combine(backupfolderpath, orginFileName)
        ' When the learner's file already carries the original name, the restore above has handled
        ' it.
        If (userfileName <> orginFileName) Then
            If IO.File.Exists(nextfileTo) = True Then
                If IO.File.Exists(nextFileFrom) = False Then
                    IO.File.Copy(nextfileTo, nextFileFrom)
                End If
            End If

        End If

        'レイアウトの崩れの補正のためにグループプロジェクトで最初の設問のときのみ、文書を一度開いて閉じる
        _App.CloseFile()
        Dim wordfilepath As String = ""
        Dim copyfilepath As String = ""
        Dim backupFullFileName As String = ""

        ' Builds three paths for the macro-enabled document: its place in the study folder, the
        ' template shipped under the application folder, and its backup copy.
        If _IsReview = False Or velrovikExam.ReviewMode = velrovikExam.ReviewModes.Project Then
            wordfilepath = IO.Path.Combine(Me.StudyCurrentFolderPath, "mogi5-project1.docm")
            copyfilepath = IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "data\5\mogi5-project1.docm")
            backupFullFileName = IO.Path.Combine(backupfolderpath, "mogi5-project1.docm")

        Else
            wordfilepath = IO.Path.Combine(Me.StudyCurrentFolderPath, "mogi5-01.docm")
            copyfilepath = IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "data\5\examfile\5-01.docm")
            backupFullFileName = IO.Path.Combine(backupfolderpath, "mogi5-01.docm")
        End If

        ' Normal session: opens the first document that exists, following the order given in the
        ' comment below.
        If frm.ExamEnd = False Then '採点でない場合
            Try
                If IO.File.Exists(guideFilePathPop_From) = True Then
                    ' Opening order is: the guide file in the study folder, then the learner's
                    ' file in the study folder, then the macro document.
                    _Word.App.Documents.Open(guideFilePathPop_From, PasswordDocument:="1234")
                Else

                    If isExisItem = True Then
                        _Word.App.Documents.Open(guideFilePopFrom, PasswordDocument:="1234")
                    Else
                        _Word.App.Documents.Open(wordfilepath, PasswordDocument:="1234")
                    End If
                End If
            Catch ex As Exception
                ' If opening failed but the guide or user file exists, the exam list is closed and
                ' the file is opened through _App.OpenFile, with the guide preferred. Otherwise
                ' the template overwrites the macro document and that document is opened instead.
                If IO.File.Exists(guideFilePathPop_From) = True Or isExisItem = True Then
                    If (frm.ExamListForm.Visible = True) Then
                        frm.ExamListForm.Dispose()
                    End If
                    _App.OpenFile(If(IO.File.Exists(guideFilePathPop_From), guideFilePathPop_From, guideFilePopFrom))
                Else
                    IO.File.Copy(copyfilepath, wordfilepath, True)
                    _Word.App.Documents.Open(wordfilepath, PasswordDocument:="1234")
                End If
            End Try

            ' Ensures the macro document exists in the study folder after the open step, taking
            ' the backup first and the template second.
            If (IO.File.Exists(wordfilepath) = False) Then
                If (IO.File.Exists(backupFullFileName) = True) Then
                    IO.File.Copy(backupFullFileName, wordfilepath, True)
                Else
                    IO.File.Copy(copyfilepath, wordfilepath, True)
                End If
            End If
            ' The document is locked against closing only when Word actually holds an open
            ' document.
            If _Word.App.Documents.Count <> 0 Then
                _App.CanNotClose()
            End If
        Else '採点の場合
            ' During grading the guide is always tried first. If it cannot be opened, a fresh
            ' template copy of the macro document is opened.
            Try
                _Word.App.Documents.Open(guideFilePathPop_From, PasswordDocument:="1234")

            Catch ex As Exception
                IO.File.Copy(copyfilepath, wordfilepath, True)
                _Word.App.Documents.Open(wordfilepath, PasswordDocument:="1234")

            End Try

        End If

        ' The base load and project steps run only when a document ended up open.
        If _Word.App.Documents.Count <> 0 Then
            MyBase.AfterLoad(True)
            MyBase.BeforeProject(isTask)
        End If


    End Sub

    ''' <summary>
    ''' On leaving the task in a normal session, records the active document and moves the study
    ''' copies into backup. During grading it deletes the task's files from the Result folder
    ''' instead.
    ''' </summary>
    Public Overrides Sub AfterProject(isTask As Boolean)
        Dim studyfilefolderpath As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        Dim backupfolderpath As String = IO.Path.Combine(clsMosBase.GetHistoyFolderPath(), "backup")
        Dim resultfolderpath As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, "Result")
        Dim guidFileName As String = "宅配サービスのご案内.docx"
        Dim guideFilePath_From As String = IO.Path.Combine(studyfilefolderpath, guidFileName)
        Dim guideFilePath_To As String = IO.Path.Combine(backupfolderpath, guidFileName)
        Dim fileName As String = ""
        Dim orginFileName As String = ""

        If _IsReview = False Or velrovikExam.ReviewMode = velrovikExam.ReviewModes.Project Then
            fileName = "mogi5-project1.docm"
            orginFileName = "mogi5-project1.docx"
        Else
            fileName = "mogi5-01.docm"
            orginFileName = "mogi5-01.docx"
        End If
        Dim frm As velrovikExam = MOS365.velrovikExam

        If frm.ExamEnd = False AndAlso _Word.App.Documents.Count <> 0 Then '採点中ではない
            ' The name must be stored in the field before writeToXML runs, because writeToXML's
            ' existing-file branch writes the field's value.
            userfileName = _Word.App.ActiveDocument.Name
            writeToXML()
            ' Word keeps its open files locked, so the document is closed before it is copied and
            ' deleted.
            _App.CloseFile()
            Dim studyfilepath As String = IO.Path.Combine(Me.StudyCurrentFolderPath, userfileName)
            Dim orgininalFilepath As String = IO.Path.Combine(Me.StudyCurrentFolderPath, orginFileName)
            Dim backupUserfilepath As String = IO.Path.Combine(backupfolderpath, userfileName)
            Dim backupOrginalFilepath As String = IO.Path.Combine(backupfolderpath, orginFileName)
            ' File.Copy without overwrite throws when the target exists, so the old backup is
            ' deleted first. Copy then delete acts as a move.
            If IO.File.Exists(guideFilePath_From) = True Then
                If IO.File.Exists(guideFilePath_To) = True Then
                    IO.File.Delete(guideFilePath_To)
                End If
                IO.File.Copy(guideFilePath_From, guideFilePath_To)
                IO.File.Delete(guideFilePath_From)
            Else
                ' The user file is moved only when there is no guide and the file is not the macro
                ' document, which stays in the study folder.
                If IO.File.Exists(studyfilepath) = True AndAlso (userfileName <> fileName) Then
                    If IO.File.Exists(backupUserfilepath) Then
                        IO.File.Delete(backupUserfilepath)
                    End If
                    IO.File.Copy(studyfilepath, backupUserfilepath)
                    IO.File.Delete(studyfilepath)
                End If
            End If
            ' The original document is moved separately. The check skips it when the user's file
            ' has the same name, leaving that name to the branch above.
            If (userfileName <> orginFileName) Then
                If (IO.File.Exists(orgininalFilepath) = True) Then
                    If IO.File.Exists(backupOrginalFilepath) Then
                        IO.File.Delete(backupOrginalFilepath)
                    End If
                    IO.File.Copy(orgininalFilepath, backupOrginalFilepath)
                    IO.File.Delete(orgininalFilepath)
                End If
            End If

        Else '採点中の場合

            ' Reached while grading, or when no document is open. Only the grading case deletes
            ' anything: the settings copy, the original document and the user's file in Result.
            ' The user's file is kept when its name matches the guide or the macro document.
            Dim SettingFilename As String = "settingBackup.xml"
            Dim ResultSettingFilenameFullpath As String = IO.Path.Combine(resultfolderpath, SettingFilename)
            Dim resultOriginalFilepath As String = IO.Path.Combine(resultfolderpath, orginFileName)

            If frm.ExamEnd = True Then
                If (IO.File.Exists(ResultSettingFilenameFullpath) = True) Then
                    IO.File.Delete(ResultSettingFilenameFullpath)
                End If

                If (IO.File.Exists(resultOriginalFilepath) = True) Then
                    IO.File.Delete(resultOriginalFilepath)
                End If
                If userfileName <> guidFileName Then
                    If userfileName <> fileName Then
                        Dim resultuserfilepath As String = IO.Path.Combine(resultfolderpath, userfileName)
                        If IO.File.Exists(resultuserfilepath) = True Then
                            IO.File.Delete(resultuserfilepath)
                        End If
                    End If

                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs when the task is closed: it shuts Office, deletes every study and backup copy of the
    ''' task's documents, and empties the stored settings entry.
    ''' </summary>
    Public Overrides Sub AfterClose()
        MyBase.AfterClose()
        ' Office is shut before the deletes, since files still open in Word could not be removed.
        _App.CloseOffice(False)
        Dim studyfilefolderpath As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        Dim backupfolderpath As String = IO.Path.Combine(clsMosBase.GetHistoyFolderPath(), "backup")
        Dim guidFileName As String = "宅配サービスのご案内.docx"
        Dim guideFilePath_From As String = IO.Path.Combine(studyfilefolderpath, guidFileName)
        Dim guideFilePath_To As String = IO.Path.Combine(backupfolderpath, guidFileName)
        Dim fileName As String = ""

        If _IsReview = False Or velrovikExam.ReviewMode = velrovikExam.ReviewModes.Project Then
            fileName = "mogi5-project1.docx"

        Else
            fileName = "mogi5-01.docx"
        End If
        Dim usingfilename As String = IO.Path.Combine(Me.StudyCurrentFolderPath, fileName)
        Dim stockFilename As String = IO.Path.Combine(backupfolderpath, fileName)

        ' Deletes the guide and the original document from both folders, so the next BeforeProject
        ' finds no copy to restore.
        If IO.File.Exists(guideFilePath_From) = True Then
            System.IO.File.Delete(guideFilePath_From)

        End If

        If IO.File.Exists(guideFilePath_To) = True Then
            System.IO.File.Delete(guideFilePath_To)
        End If

        If IO.File.Exists(usingfilename) = True Then
            System.IO.File.Delete(usingfilename)
        End If
        If IO.File.Exists(stockFilename) = True Then
            System.IO.File.Delete(stockFilename)
        End If

        ' The stored name must be read before the user's file can be found. With no entry,
        ' readFromXML returns False and this step is skipped.
        If readFromXML() Then
            Dim userfilepath As String = IO.Path.Combine(Me.StudyCurrentFolderPath, userfileName)
            Dim backupfilepath As String = IO.Path.Combine(backupfolderpath, userfileName)
            If IO.File.Exists(userfilepath) = True Then
                System.IO.File.Delete(userfilepath)
            End If
            If IO.File.Exists(backupfilepath) = True Then
                System.IO.File.Delete(backupfilepath)
            End If

        End If

        'タスク単位で復元するもの
        '設定ファイルの削除（グループ）
        Dim SettingFilename As String = "settingBackup.xml"
        Dim GroupBackupfolderSettingFilenameFullpath As String = IO.Path.Combine(backupfolderpath, SettingFilename)

        Dim doc As New System.Xml.XmlDocument
        Dim exam5project5node As System.Xml.XmlNode = Nothing
        Dim task5node As System.Xml.XmlNode = Nothing

        ' Clears only the children of Task1. The empty Task1 and Exam5_Project1 elements stay, so
        ' readFromXML then returns False and writeToXML reuses the empty node.
        If (IO.File.Exists(GroupBackupfolderSettingFilenameFullpath) = True) Then

            doc.LoadXml(My.Computer.FileSystem.ReadAllText(GroupBackupfolderSettingFilenameFullpath))
            Dim foot As System.Xml.XmlNode = doc.SelectSingleNode("root")

            exam5project5node = foot.SelectSingleNode("Exam5_Project1")
            If Not IsNothing(exam5project5node) Then
                task5node = exam5project5node.SelectSingleNode("Task1")
            End If

            If Not IsNothing(task5node) Then
                task5node.RemoveAll()
                doc.Save(GroupBackupfolderSettingFilenameFullpath)

            End If

        End If
    End Sub
    ''' <summary>
    ''' Scores the task. Each check adds one entry to result, and any exception adds False, so the
    ''' task passes only if result.IsRight holds at the end.
    ''' </summary>
    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        logger.Info("QE01")

        Try
            Dim studyfilefolderpath As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
            Dim guidFilePath_From As String = IO.Path.Combine(Me.StudyCurrentFolderPath, "宅配サービスのご案内.docx")
            Dim frm As velrovikExam = MOS365.velrovikExam
            Dim wordfilepath As String = ""
            Dim copyfilepath As String = ""

            ' A guide missing from the study folder adds a failure, but the checks below still
            ' run.
            If IO.File.Exists(guidFilePath_From) = False Then
                result.AddResult(False)
            End If
            If _Word.App.Documents.Count <> 0 Then

                Dim wdoc As Word.Document = _Word.App.ActiveDocument

                If _IsReview = False Or velrovikExam.ReviewMode = velrovikExam.ReviewModes.Project Then
                    wordfilepath = IO.Path.Combine(Me.StudyCurrentFolderPath, "mogi5-project1.docm")
                    copyfilepath = IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "data\5\mogi5-project1.docm")
                Else
                    wordfilepath = IO.Path.Combine(Me.StudyCurrentFolderPath, "mogi5-01.docm")
                    copyfilepath = IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "data\5\examfile\5-01.docm")
                End If
                ' Normal session: stores the active document's name, then switches Word to the
                ' guide if the guide is not already the active document.
                If frm.ExamEnd = False Then
                    userfileName = wdoc.Name
                    writeToXML()
                    ' Only the guide at exactly this desktop path counts as already open; any
                    ' other active document causes a close and reopen.
                    If Not wdoc.FullName.EndsWith("\Desktop\VELROVIK Shuppan Documents\MOS 365-Word(2)\宅配サービスのご案内.docx") Then
                        If IO.File.Exists(guidFilePath_From) = True Then

                            _App.CloseFile()
                            Try
                                _Word.App.Documents.Open(guidFilePath_From, PasswordDocument:="1234")

                            Catch ex As Exception
                                _App.OpenFile(guidFilePath_From)
                            End Try
                            If _Word.App.Documents.Count <> 0 Then
                                _App.CanNotClose()
                            End If
                        End If
                    End If

                Else '採点中の場合
                    ' Grading: closes the current document and opens the guide with the password
                    ' supplied.
                    Try
                        _App.CloseFile()
                        Dim document As Word.Document = _Word.App.Documents.Open(guidFilePath_From, PasswordDocument:="1234")
                        ' Because the password is supplied, the guide opens whether or not it
                        ' still has one, so HasPassword = False shows the protection was removed.
                        result.AddResult(document.HasPassword = False)


                    Catch ex As Exception
                        ' If the guide fails to open, a template copy of the macro document is
                        ' opened so the checks below have a document to read.
                        clsCommon.CopyFile(copyfilepath, wordfilepath)
                        _Word.App.Documents.Open(wordfilepath, PasswordDocument:="1234")

                    End Try

                End If
                If _Word.App.Documents.Count <> 0 Then


                    ' Re-reads ActiveDocument because the opens above may have replaced the
                    ' document captured earlier.
                    wdoc = _Word.App.ActiveDocument
                    result.AddResult(wdoc.HasPassword = False)
                    ' The spacing checks run only while the results gathered so far still pass.
                    If result.IsRight Then
                        For i As Integer = wdoc.Range.Paragraphs.Count To 1 Step -1

                            ' The nested tests skip any paragraph whose text does not start with
                            ' one of the four labels. For example, paragraphs "社名…" with
                            ' SpaceBefore 0 and "住所…" with SpaceBefore 6 add True and then False,
                            ' which fails the task.
                            If Not (wdoc.Range.Paragraphs(i).Range.Text.StartsWith("社名")) Then
                                If Not (wdoc.Range.Paragraphs(i).Range.Text.StartsWith("住所")) Then
                                    If Not (wdoc.Range.Paragraphs(i).Range.Text.StartsWith("設立")) Then
                                        If Not (wdoc.Range.Paragraphs(i).Range.Text.StartsWith("資本金")) Then
                                            Continue For
                                        End If
                                    End If
                                End If
                            End If
                            ' Each labelled paragraph adds its own result, so every one of them
                            ' must have zero space before.
                            result.AddResult(wdoc.Range.Paragraphs(i).Range.ParagraphFormat.SpaceBefore = 0)
                        Next
                    End If
                Else

                    result.AddResult(False)
                End If

            Else

                result.AddResult(False)
            End If
        Catch ex As Exception
            ' Any COM or file error during scoring is logged and counted as a failure rather than
            ' being passed on.
            logger.Warn("QE03")
            result.AddResult(False)
        End Try
        logger.Info("QE02")
        Return result.IsRight
    End Function
    ''' <summary>
    ''' Writes userfileName into settingBackup.xml in the backup folder, replacing whatever Task1
    ''' held before. Nothing is written while grading.
    ''' </summary>
    Private Sub writeToXML()
        Dim activedoc As Word.Document = _Word.App.ActiveDocument
        Dim backupfilename As String = "settingBackup.xml"
        Dim studyfilefolderpath As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        Dim backupfolderpath As String = IO.Path.Combine(clsMosBase.GetHistoyFolderPath(), "backup")
        Dim backupSettingFilenameFullpath As String = IO.Path.Combine(backupfolderpath, backupfilename)
        Dim stockDoc As New System.Xml.XmlDocument
        Dim exam5project1node As System.Xml.XmlNode
        Dim isChanged As Boolean = False
        Dim task5node As System.Xml.XmlNode = Nothing
        Dim frm As velrovikExam = MOS365.velrovikExam
        ' With no settings file yet, a new document is built from scratch as root, then
        ' Exam5_Project1, then Task1, then fileName.
        If IO.File.Exists(backupSettingFilenameFullpath) = False Then
            If frm.ExamEnd = True Then
                Return
            End If


            stockDoc.AppendChild(stockDoc.CreateProcessingInstruction("xml", "version=""1.0"" encoding=""utf-8"""))

            Dim foot As System.Xml.XmlNode = stockDoc.CreateElement("root")
            stockDoc.AppendChild(foot)
            exam5project1node = stockDoc.CreateElement("Exam5_Project1")
            foot.AppendChild(exam5project1node)
            task5node = stockDoc.CreateElement("Task1")
            exam5project1node.AppendChild(task5node)

            Dim fileNameNode As System.Xml.XmlNode = Nothing
            Dim fileNameText As System.Xml.XmlText = Nothing

            ' In this branch the name comes straight from Word's active document rather than from
            ' the caller.
            userfileName = _Word.App.ActiveDocument.Name

            'ノードの作成
            'orignal fileName
            fileNameNode = stockDoc.CreateElement("fileName")
            fileNameText = stockDoc.CreateTextNode(userfileName)
            task5node.AppendChild(fileNameNode)
            fileNameNode.AppendChild(fileNameText)

            isChanged = True

        Else 'ファイルが存在する場合
            If frm.ExamEnd = True Then
                Return
            End If
            stockDoc.LoadXml(My.Computer.FileSystem.ReadAllText(backupSettingFilenameFullpath))

            Dim docRoot As System.Xml.XmlNode = stockDoc.SelectSingleNode("root")
            exam5project1node = docRoot.SelectSingleNode("Exam5_Project1")
            If Not IsNothing(exam5project1node) Then
                task5node = exam5project1node.SelectSingleNode("Task1")
            End If

            Dim chileds As System.Xml.XmlNodeList = docRoot.ChildNodes

            Dim fileNameNode As System.Xml.XmlNode = Nothing
            Dim fileNameText As System.Xml.XmlText = Nothing


            ' With an existing file, Task1 is emptied so only one fileName entry remains; any
            ' missing parent elements are created instead.
            If Not IsNothing(task5node) Then
                task5node.RemoveAll()
                stockDoc.Save(backupSettingFilenameFullpath)
            Else
                If IsNothing(exam5project1node) Then
                    If IsNothing(docRoot) Then
                        stockDoc.AppendChild(docRoot)
                    End If
                    exam5project1node = stockDoc.CreateElement("Exam5_Project1")
                    docRoot.AppendChild(exam5project1node)
                End If
                task5node = stockDoc.CreateElement("Task1")
                exam5project1node.AppendChild(task5node)

            End If

            stockDoc.Save(backupSettingFilenameFullpath)


            'ノードの作成
            'orignal fileName
            fileNameNode = stockDoc.CreateElement("fileName")
            ' The fileName text is the field value set by the caller before the call.
            fileNameText = stockDoc.CreateTextNode(userfileName)
            task5node.AppendChild(fileNameNode)
            fileNameNode.AppendChild(fileNameText)
            isChanged = True


        End If
        ' The backup folder may not exist yet when the file is created for the first time, so it
        ' is created before saving.
        If isChanged = True Then
            If Not IO.Directory.Exists(backupfolderpath) Then
                IO.Directory.CreateDirectory(backupfolderpath)
            End If
            stockDoc.Save(backupSettingFilenameFullpath)
        End If
    End Sub
    ''' <summary>
    ''' Loads the stored user-file name into userfileName and returns True only if Task1 has a
    ''' fileName child. A missing file, missing Task1 or no fileName entry gives False.
    ''' </summary>
    Private Function readFromXML() As Boolean
        Dim studyfilefolderpath As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        Dim backupfolderpath As String = IO.Path.Combine(clsMosBase.GetHistoyFolderPath(), "backup")
        Dim backupfilename As String = "settingBackup.xml"
        Dim usingSettingFilename As String = ""


        Dim frm As velrovikExam = MOS365.velrovikExam
        Dim result As Boolean = False


        ' Outside grading the backup folder is created so the later copy and load have a target.
        If frm.ExamEnd = False AndAlso IO.Directory.Exists(backupfolderpath) = False Then
            IO.Directory.CreateDirectory(backupfolderpath)
        End If
        Dim studyBackupSettingFilenameFullpath As String = IO.Path.Combine(studyfilefolderpath, backupfilename)
        Dim backupSettingFilenameFullpath As String = IO.Path.Combine(backupfolderpath, backupfilename)

        ' A settings file found in the study folder replaces the backup copy and is removed from
        ' the study folder, so later reads and writes use the backup.
        If frm.ExamEnd = False AndAlso IO.File.Exists(studyBackupSettingFilenameFullpath) Then
            If (IO.File.Exists(backupSettingFilenameFullpath) = True) Then
                IO.File.Delete(backupSettingFilenameFullpath)
            End If
            IO.File.Copy(studyBackupSettingFilenameFullpath, backupSettingFilenameFullpath)
            IO.File.Delete(studyBackupSettingFilenameFullpath)
        End If

        ' Grading reads the study-folder copy, while normal sessions read the backup copy.
        If frm.ExamEnd = True Then

            usingSettingFilename = studyBackupSettingFilenameFullpath
        Else
            usingSettingFilename = backupSettingFilenameFullpath
        End If
        Dim stockDoc As New System.Xml.XmlDocument

        Dim exam5project1node As System.Xml.XmlNode = Nothing

        Dim task5node As System.Xml.XmlNode = Nothing
        If IO.File.Exists(usingSettingFilename) Then
            stockDoc.LoadXml(My.Computer.FileSystem.ReadAllText(usingSettingFilename))
            Dim foot As System.Xml.XmlNode = stockDoc.SelectSingleNode("root")

            exam5project1node = foot.SelectSingleNode("Exam5_Project1")
            If Not IsNothing(exam5project1node) Then
                task5node = exam5project1node.SelectSingleNode("Task1")
            End If

            If Not IsNothing(task5node) Then
                ' Only fileName children are read. If there are several, the last one sets the
                ' field.
                For Each stocknode As XmlNode In task5node
                    Dim nodeName As String = stocknode.LocalName
                    Select Case nodeName
                        Case "fileName"
                            userfileName = stocknode.InnerText
                            result = True
                    End Select
                Next
            End If
        End If
        Return result
    End Function


End Class
