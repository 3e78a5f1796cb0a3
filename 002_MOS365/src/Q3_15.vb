' Runs one project task in which the user saves the open document as the template 施設利用申込書.dotx,
' and grades that result. BeforeProject restores files set aside earlier and opens the template,
' the user's last file or the task document. AfterProject records the active document's name and
' moves user files into the history backup folder, and AfterClose deletes them and clears the
' record. The record is settingBackup.xml holding root/Exam3_Project4/Task1/fileName; writeToXML
' writes it and readFromXML reads it back into userfileName, so that field carries state between
' calls. Each step picks mogi3-project4 or mogi3-15 names, and ExamEnd selects separate open and
' cleanup branches.
Imports System.IO
Imports Microsoft.Office.Interop

Public Class Q3_15
  Inherits Q3Base
  Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ312")
  ''' <summary>
  ''' Holds the name of the document the user last had open. readFromXML, AfterProject and Mark set
  ''' it, and the other methods build study and backup paths from it.
  ''' </summary>
  Private userfileName As String = ""

  Public Overrides Sub BeforeProject(isTask As Boolean)
    Dim origProjectFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)

    Dim UserBackupFolder As String = Path.Combine(clsMosBase.GetHistoyFolderPath, "backup")
    Dim examform = velrovikExam

    Dim backupstudyfile As String = ""
    Dim origstudyfile As String = ""
    Dim isStudy As Boolean = False
    Dim examTaskFileName As String = ""
    Dim examEndFileName As String = ""

    ' The mogi3-project4 names apply outside review or in project review mode, and the mogi3-15
    ' names apply otherwise. AfterProject, AfterClose and Mark repeat this same choice.
    If _IsReview = False Or velrovikExam.ReviewMode = velrovikExam.ReviewModes.Project Then
      examTaskFileName = "mogi3-project4.docx"
      examEndFileName = "mogi3-project4.dotx"
    Else
      examTaskFileName = "mogi3-15.docx"
      examEndFileName = "mogi3-15.dotx"
    End If

    ' Before reading, readFromXML moves a settingBackup.xml found in the project folder into the
    ' backup folder. It returns True, with userfileName filled, only when a fileName entry exists.
    isStudy = readFromXML()
    '施設利用申込書をコピー

    Dim origTemplate As String = Path.Combine(origProjectFolder, "施設利用申込書.dotx")
    Dim backupTemplate As String = Path.Combine(UserBackupFolder, "施設利用申込書.dotx")
    ' origstudyfile is the copy in the backup folder, and backupstudyfile is the restore target in
    ' the study folder; the copy is put back only when it is missing there. A recorded name other
    ' than the task .docx with no backup copy clears isStudy, so that file is not opened below.
    If isStudy = True Then
      backupstudyfile = Path.Combine(StudyCurrentFolderPath, userfileName)
      origstudyfile = Path.Combine(UserBackupFolder, userfileName)
      If File.Exists(origstudyfile) AndAlso Not userfileName = examTaskFileName Then
        If Not File.Exists(backupstudyfile) Then
          File.Copy(origstudyfile, backupstudyfile)
        End If
      Else
        If Not userfileName = examTaskFileName Then
          isStudy = False
        End If
      End If
    End If
    ' Puts back the template that AfterProject moved into the backup folder, without overwriting
    ' one already in the project folder.
    If File.Exists(backupTemplate) Then
      If Not File.Exists(origTemplate) Then
        File.Copy(backupTemplate, origTemplate)
      End If
    End If

    'テンプレートのコピー
    Dim backupExamEndTemplate As String = Path.Combine(origProjectFolder, examEndFileName)
    Dim origExamEndTemplate As String = Path.Combine(UserBackupFolder, examEndFileName)
    ' The exam-end .dotx is copied the same way, from the backup folder (origExamEndTemplate) into
    ' the project folder (backupExamEndTemplate). This is skipped when the recorded user file has
    ' that same name.
    If Not userfileName = examEndFileName Then
      If File.Exists(origExamEndTemplate) Then
        If Not File.Exists(backupExamEndTemplate) Then
          File.Copy(origExamEndTemplate, backupExamEndTemplate)
        End If
      End If
    End If

    ' The document currently open is closed before one of the candidates below is opened.
    _App.CloseFile()

    Dim strExamFile As String = ""
    Dim strExamAnswerFile As String = ""
    ' strExamAnswerFile is the packaged copy under the application's data folder, used to reset
    ' the task document when opening fails.
    If _IsReview = False Or velrovikExam.ReviewMode = velrovikExam.ReviewModes.Project Then
      strExamFile = Path.Combine(StudyCurrentFolderPath, "mogi3-project4.docx")
      strExamAnswerFile = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data\3\mogi3-project4.docx")
    Else
      strExamFile = Path.Combine(StudyCurrentFolderPath, "mogi3-15.docx")

      strExamAnswerFile = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data\3\examfile\3-15.docx")

    End If

    ' Documents are tried in this order: the template in the project folder, then the user's
    ' restored file when isStudy holds, then the task document. Any exception overwrites the task
    ' document with the packaged copy and opens that instead.
    If examform.ExamEnd = False Then    '模擬試験（本番）でない場合
      Try
        If File.Exists(origTemplate) Then
          _App.OpenFile(origTemplate)
        Else
          If isStudy = True Then
            _App.OpenFile(backupstudyfile)
          Else
            _App.OpenFile(strExamFile)
          End If
        End If
      Catch ex As Exception
        File.Copy(strExamAnswerFile, strExamFile, True)

        _App.OpenFile(strExamFile)
      End Try
      _App.CanNotClose()
    Else
      ' At exam end no fallback copy is made, so an open failure here propagates to the caller.
      If File.Exists(origTemplate) Then
        _App.OpenFile(origTemplate)
      Else
        _App.OpenFile(strExamFile)
      End If

    End If

    MyBase.BeforeProject(isTask)

  End Sub
  Public Overrides Sub AfterProject(isTask As Boolean)
    Dim origProjectFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)

    Dim UserBackupFolder As String = Path.Combine(clsMosBase.GetHistoyFolderPath, "backup")
    Dim templateFileName As String = "施設利用申込書.dotx"
    Dim origTemplate As String = Path.Combine(origProjectFolder, templateFileName)
    Dim backupTemplate As String = Path.Combine(UserBackupFolder, templateFileName)

    Dim examTaskFileName As String = ""
    Dim examEndFileName As String = ""
    If _IsReview = False Or velrovikExam.ReviewMode = velrovikExam.ReviewModes.Project Then
      examTaskFileName = "mogi3-project4.docx"
      examEndFileName = "mogi3-project4.dotx"
    Else
      examTaskFileName = "mogi3-15.docx"
      examEndFileName = "mogi3-15.dotx"

    End If

    Dim examform = velrovikExam
    ' Outside the exam end, the active name is captured and recorded, then the file is closed, so
    ' that the open document can be copied and deleted by the moves below.
    If examform.ExamEnd = False Then    '模擬試験（本番）でない場合

      userfileName = _Word.App.ActiveDocument.Name
      writeToXML()
      'バックアップさせたファイルを閉じる
      _App.CloseFile()

      Dim userStudyFile As String = System.IO.Path.Combine(Me.StudyCurrentFolderPath, userfileName)
      Dim origStudyTemplate As String = System.IO.Path.Combine(StudyCurrentFolderPath, examEndFileName)
      Dim userBakStudyFile As String = System.IO.Path.Combine(UserBackupFolder, userfileName)
      Dim userBakStudyTemplate As String = Path.Combine(UserBackupFolder, examEndFileName)

      ' Each move here deletes any existing target, copies, then deletes the source, so the backup
      ' folder keeps only the latest copy. The template takes priority: when it exists, the user's
      ' other file stays in the study folder.
      If File.Exists(origTemplate) Then
        If File.Exists(backupTemplate) Then
          File.Delete(backupTemplate)
        End If
        File.Copy(origTemplate, backupTemplate)
        File.Delete(origTemplate)
      Else
        ' The task .docx itself is never moved; only a file the user saved under a different name
        ' goes to backup.
        If File.Exists(userStudyFile) Then
          'テンプレートファイル以外でバックアップするファイルが有る場合
          If Not userfileName = examTaskFileName Then
            If File.Exists(userBakStudyFile) Then
              File.Delete(userBakStudyFile)
            End If
            File.Copy(userStudyFile, userBakStudyFile)
            File.Delete(userStudyFile)
          End If

        End If
      End If

      ' A study-folder .dotx named like the exam-end template also goes to backup, unless the
      ' recorded file has that same name.
      If Not userfileName = examEndFileName Then
        If File.Exists(origStudyTemplate) Then
          If File.Exists(userBakStudyTemplate) Then
            File.Delete(userBakStudyTemplate)
          End If
          File.Copy(origStudyTemplate, userBakStudyTemplate)
          File.Delete(origStudyTemplate)
        End If
      End If
    Else
      '模擬試験終了後の処理（全て元に戻すことを想定）
      Dim targetpath As String = System.IO.Path.Combine(
        Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory),
        clsMos._StudyDocumentsFolderName,
        "Result"
        )
      ' At exam end, leftovers under the Result folder are removed: the settings file, the
      ' exam-end .dotx, and the recorded file unless it is the template or the task document.
      Dim settingfilename As String = "settingBackup.xml"
      Dim settingpath As String = System.IO.Path.Combine(targetpath, settingfilename)
      Dim studyTempPath As String = System.IO.Path.Combine(targetpath, examEndFileName)

      If examform.ExamEnd = True Then
        If File.Exists(settingpath) Then
          File.Delete(settingpath)
        End If
        If File.Exists(studyTempPath) Then
          File.Delete(studyTempPath)

        End If
        If Not userfileName = templateFileName AndAlso Not userfileName = examTaskFileName Then
          Dim studyfilepath As String = System.IO.Path.Combine(targetpath, userfileName)
          If File.Exists(studyfilepath) Then
            File.Delete(studyfilepath)
          End If
        End If

      End If
    End If

  End Sub
  Public Overrides Sub AfterClose()
    MyBase.AfterClose()
    ' Office is closed first so that none of the files deleted below is still held open.
    _App.CloseOffice(False)
    Dim origProjectFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)

    Dim UserBackupFolder As String = Path.Combine(clsMosBase.GetHistoyFolderPath, "backup")

    Dim templateFileName As String = "施設利用申込書.dotx"
    Dim examEndFileName As String = ""
    Dim origTemplate As String = Path.Combine(origProjectFolder, templateFileName)
    Dim backupTemplate As String = Path.Combine(UserBackupFolder, templateFileName)
    If _IsReview = False Or velrovikExam.ReviewMode = velrovikExam.ReviewModes.Project Then
      examEndFileName = "mogi3-project4.dotx"
    Else
      examEndFileName = "mogi3-15.dotx"

    End If
    ' The template and the exam-end .dotx are removed from both the study side and the backup
    ' folder; the recorded user file follows.
    Dim origExamEndTemplate As String = Path.Combine(Me.StudyCurrentFolderPath, examEndFileName)
    Dim backupExamEndTemplate As String = Path.Combine(UserBackupFolder, examEndFileName)

    '提出ファイルの削除
    If File.Exists(origTemplate) Then
      File.Delete(origTemplate)
    End If
    If File.Exists(backupTemplate) Then
      File.Delete(backupTemplate)
    End If
    If File.Exists(origExamEndTemplate) Then
      File.Delete(origExamEndTemplate)
    End If
    If File.Exists(backupExamEndTemplate) Then
      File.Delete(backupExamEndTemplate)
    End If

    ' readFromXML refreshes userfileName, and outside the exam end it first moves a project-folder
    ' settings file into backup. The study and backup copies of the user file are deleted only
    ' when a name was recorded.
    If readFromXML() Then
      Dim userStudyFile As String = Path.Combine(Me.StudyCurrentFolderPath, userfileName)
      Dim userBakStudyFile As String = Path.Combine(UserBackupFolder, userfileName)
      If File.Exists(userStudyFile) Then
        File.Delete(userStudyFile)
      End If
      If File.Exists(userBakStudyFile) Then
        File.Delete(userBakStudyFile)
      End If
    End If

    Dim backuoSettingXml As String = "settingBackup.xml"
    Dim backuoSettingXmlPath As String = System.IO.Path.Combine(
        UserBackupFolder,
        backuoSettingXml
        )
    Dim doc As New Xml.XmlDocument
    Dim node As Xml.XmlNode = Nothing
    Dim node2 As Xml.XmlNode = Nothing
    If File.Exists(backuoSettingXmlPath) Then
      doc.LoadXml(My.Computer.FileSystem.ReadAllText(backuoSettingXmlPath))
      ' Task1 is emptied rather than the file deleted, so other entries under root stay. The next
      ' writeToXML finds the empty Task1 and refills it.
      node = doc.SelectSingleNode("root").SelectSingleNode("Exam3_Project4")
      If Not IsNothing(node) Then
        node2 = node.SelectSingleNode("Task1")
      End If
      If Not IsNothing(node2) Then
        node2.RemoveAll()
        doc.Save(backuoSettingXmlPath)

      End If
    End If
  End Sub
  Protected Overrides Function Mark() As Boolean
    Dim ret As New clsResult
    logger.Info("QE01")
    Try
      Dim origProjectFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)

      Dim templateFileName As String = "施設利用申込書.dotx"
      ' The template is looked for in StudyCurrentFolderPath. When it is absent a false result is
      ' added, but grading continues, so the document checks still run.
      Dim origTemplate As String = Path.Combine(Me.StudyCurrentFolderPath, templateFileName)

      Dim examform = velrovikExam
      Dim strExamFile As String = ""
      Dim strExamAnswerFile As String = ""
      Dim flgFileEx As Boolean = False

      If File.Exists(origTemplate) = False Then      'ファイルが存在しない場合
        ret.AddResult(False)
      End If

      ' Outside the exam end, the user's current file name is recorded first. The saved template
      ' is then reopened, so the checks below read the template's content rather than whatever
      ' document is open.
      If examform.ExamEnd = False Then    '模擬試験（本番）でない場合
        userfileName = _Word.App.ActiveDocument.Name
        writeToXML()

        If _IsReview = False Or velrovikExam.ReviewMode = velrovikExam.ReviewModes.Project Then
          strExamFile = Path.Combine(StudyCurrentFolderPath, "mogi3-project4.docx")
          strExamAnswerFile = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data\3\mogi3-project4.docx")
        Else
          strExamFile = Path.Combine(StudyCurrentFolderPath, "mogi3-15.docx")

          strExamAnswerFile = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data\3\examfile\3-15.docx")

        End If
        Try
          If File.Exists(origTemplate) Then
            _App.CloseFile()
            _App.OpenFile(origTemplate)
          End If
        Catch ex As Exception
          ' A failed reopen resets the task document from the packaged copy and opens it, so a
          ' document is still open for the checks below.
          _App.CloseFile()

          File.Copy(strExamAnswerFile, strExamFile, True)

          _App.OpenFile(strExamFile)
        End Try
        _App.CanNotClose()
      Else
        ' At exam end, the template, or else the task document, is opened without closing the
        ' current document first.
        If _IsReview = False Or velrovikExam.ReviewMode = velrovikExam.ReviewModes.Project Then
          strExamFile = Path.Combine(StudyCurrentFolderPath, "mogi3-project4.docx")
        Else
          strExamFile = Path.Combine(StudyCurrentFolderPath, "mogi3-15.docx")
        End If
        If File.Exists(origTemplate) Then
          _App.OpenFile(origTemplate)
        Else
          _App.OpenFile(strExamFile)
        End If
      End If

      With _Word.App.ActiveDocument
        Dim sct As Word.Section = .Sections(1)
        Dim flgContents As Boolean = False
        Dim idxCover As Integer = 0

        ' The cover section is the first one whose text begins with 施設利用申込書. Only its orientation
        ' is checked, and it must be landscape.
        For idx As Integer = 1 To .Sections.Count
          If .Sections(idx).Range.Text.StartsWith("施設利用申込書") Then
            idxCover = idx
            Exit For
          End If
        Next
        If idxCover > 0 Then
          ret.AddResult(.Sections(idxCover).Range.Sections.PageSetup.Orientation = Word.WdOrientation.wdOrientLandscape)
        Else
          ret.AddResult(False)
        End If

        ' The folder scan runs only while ret.IsRight holds. Otherwise flgFileEx stays False and
        ' adds a further false result.
        If ret.IsRight Then
          ' The FileSystemObject is late bound, so the members of oFile are resolved at run time
          ' while the files of StudyCurrentFolderPath are listed by name.
          Dim fso As Object = CreateObject("Scripting.FileSystemObject", "")
          Dim fileCnt As Long = 0
          For Each oFile In fso.GetFolder(StudyCurrentFolderPath).Files
            fileCnt += 1
            If oFile.Name = "施設利用申込書.dotx" Then
              flgFileEx = True
            End If
          Next
        End If
        ret.AddResult(flgFileEx)

      End With

    Catch ex As Exception
      logger.Warn("QE03")
      ret.AddResult(False)
    End Try

    logger.Info("QE02")
    Return ret.IsRight
  End Function

  ''' <summary>
  ''' Records userfileName under root/Exam3_Project4/Task1/fileName in the backup folder's
  ''' settingBackup.xml, creating the file or any missing elements as needed. Nothing is written at
  ''' exam end.
  ''' </summary>
  Private Sub writeToXML()

    Dim wordApp = _Word.App
    Dim doc As Word.Document = wordApp.ActiveDocument
    '設定ファイルと保存場所のファイル名
    Dim settingfilename As String = "settingBackup.xml"
    Dim targetpath As String = System.IO.Path.Combine(
        Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory),
        clsMos._StudyDocumentsFolderName,
      clsMos._StudyFolderName
        )
    Dim UserBackupFolder As String = Path.Combine(clsMosBase.GetHistoyFolderPath, "backup")

    Dim backuoSettingXml As String = "settingBackup.xml"
    Dim backuoSettingXmlPath As String = System.IO.Path.Combine(
        UserBackupFolder,
        backuoSettingXml
        )
    Dim doc2 As New Xml.XmlDocument
    Dim node As Xml.XmlNode
    Dim saveFlg As Boolean = False
    Dim node2 As Xml.XmlNode = Nothing
    Dim node3 As Xml.XmlNode = Nothing
    Dim examform = velrovikExam

    ' A new file gets the XML declaration, the full element chain and the active document's name,
    ' which also overwrites userfileName.
    If Not File.Exists(backuoSettingXmlPath) AndAlso Not examform.ExamEnd Then
      doc2.AppendChild(doc2.CreateProcessingInstruction("xml", "version=""1.0"" encoding=""utf-8"""))
      node = doc2.CreateElement("root")
      doc2.AppendChild(node)
      node2 = doc2.CreateElement("Exam3_Project4")
      node.AppendChild(node2)
      node3 = doc2.CreateElement("Task1")
      node2.AppendChild(node3)
      Dim filname As Xml.XmlNode = Nothing
      Dim filenamT As Xml.XmlText = Nothing
      userfileName = _Word.App.ActiveDocument.Name
      filname = doc2.CreateElement("fileName")
      filenamT = doc2.CreateTextNode(userfileName)
      node3.AppendChild(filname)
      filname.AppendChild(filenamT)

      saveFlg = True
    Else
      ' An existing file is reloaded. Task1 is emptied if present, otherwise created, together
      ' with Exam3_Project4 if that is missing too, so only one fileName entry remains.
      If examform.ExamEnd = False Then
        'ユーザ設定情報を保存
        doc2.LoadXml(My.Computer.FileSystem.ReadAllText(backuoSettingXmlPath))

        node = doc2.SelectSingleNode("root")
        node2 = node.SelectSingleNode("Exam3_Project4")
        If Not IsNothing(node2) Then
          node3 = node2.SelectSingleNode("Task1")
        End If
        Dim c As Xml.XmlNodeList = node.ChildNodes

        Dim filname As Xml.XmlNode = Nothing
        Dim filenamT As Xml.XmlText = Nothing

        If Not IsNothing(node3) Then
          node3.RemoveAll()
          doc2.Save(backuoSettingXmlPath)
        Else
          If IsNothing(node2) Then
            If IsNothing(node) Then
              doc2.AppendChild(node)
            End If
            node2 = doc2.CreateElement("Exam3_Project4")
            node.AppendChild(node2)
          End If
          node3 = doc2.CreateElement("Task1")
          node2.AppendChild(node3)
        End If
        ' This save writes Task1 without its fileName; the final save below adds the entry.
        doc2.Save(backuoSettingXmlPath)
        ' userfileName is used here as it stands, so AfterProject and Mark set it from the active
        ' document before calling.
        filname = doc2.CreateElement("fileName")
        filenamT = doc2.CreateTextNode(userfileName)
        node3.AppendChild(filname)
        filname.AppendChild(filenamT)
        saveFlg = True
      End If
    End If
    If saveFlg Then
      If Not System.IO.Directory.Exists(UserBackupFolder) Then
        System.IO.Directory.CreateDirectory(UserBackupFolder)
      End If
      doc2.Save(backuoSettingXmlPath)

    End If
  End Sub
  ''' <summary>
  ''' Returns True and sets userfileName when the settings file holds a Task1 fileName entry; when
  ''' it returns False, userfileName is left unchanged.
  ''' </summary>
  Private Function readFromXML() As Boolean
    Dim origProjectFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)

    Dim UserBackupFolder As String = Path.Combine(clsMosBase.GetHistoyFolderPath, "backup")
    Dim backuoSettingXml As String = "settingBackup.xml"
    Dim tmpSettingXmlPath As String = ""
    Dim examform = velrovikExam
    Dim HasUserFile As Boolean = False

    ' Outside the exam end, the backup folder is created, and a settings file left in the project
    ' folder is moved into it, replacing any older copy. At exam end, the project-folder copy is
    ' read in place.
    If Not examform.ExamEnd AndAlso Not System.IO.Directory.Exists(UserBackupFolder) Then
      System.IO.Directory.CreateDirectory(UserBackupFolder)
    End If
    Dim origSettingXmlPath As String = System.IO.Path.Combine(
        origProjectFolder,
        backuoSettingXml
        )
    Dim backuoSettingXmlPath As String = System.IO.Path.Combine(
        UserBackupFolder,
        backuoSettingXml
        )
    If Not examform.ExamEnd AndAlso System.IO.File.Exists(origSettingXmlPath) Then
      If System.IO.File.Exists(backuoSettingXmlPath) Then
        File.Delete(backuoSettingXmlPath)
      End If
      System.IO.File.Copy(origSettingXmlPath, backuoSettingXmlPath)
      System.IO.File.Delete(origSettingXmlPath)

    End If
    If examform.ExamEnd Then
      tmpSettingXmlPath = origSettingXmlPath
    Else
      tmpSettingXmlPath = backuoSettingXmlPath
    End If
    Dim doc As New Xml.XmlDocument
    Dim node As Xml.XmlNode = Nothing
    Dim node2 As Xml.XmlNode = Nothing

    If System.IO.File.Exists(tmpSettingXmlPath) Then
      doc.LoadXml(My.Computer.FileSystem.ReadAllText(tmpSettingXmlPath))
      ' The file must have a root element. A missing Exam3_Project4 or Task1 element only makes
      ' the result False.
      node = doc.SelectSingleNode("root").SelectSingleNode("Exam3_Project4")

      If Not IsNothing(node) Then
        node2 = node.SelectSingleNode("Task1")
      End If
      If Not IsNothing(node2) Then

        ' Any fileName child sets the name; when there are several, the last one wins.
        For Each xn As Xml.XmlNode In node2
          Dim str As String = xn.LocalName
          If str = "fileName" Then
            userfileName = xn.InnerText
            HasUserFile = True
          End If

        Next
      End If

    End If
    Return HasUserFile

  End Function

End Class
