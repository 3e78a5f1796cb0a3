' Keeps the revision display settings of the active Word window across visits to this project by
' storing them in settingBackup.xml, under root/Exam1_Project1/Task2 in the history backup folder.
' AfterProject copies the markup mode and the insertion/deletion and format-change flags into
' three fields and writes them out. BeforeProject first applies the base defaults, then reads the
' values back and re-applies them. While the exam runs, readFromXML first moves a
' settingBackup.xml found in the desktop study folder into the backup folder. AfterClose empties
' Task2 when no review, or only project review, is active.
Imports System.IO
Imports System.Management
Imports System.Windows.Forms
Imports System.Text
Imports System.Xml
Imports Microsoft.Office.Interop

Public Class Q1_01
    Inherits Q1Base

    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ101")

    ''' <summary>
    ''' -1 means no markup mode has been read or captured yet; readFromXML replaces it when a
    ''' revision element is present, and AfterProject replaces it from the window.
    ''' </summary>
    Dim revisionSetting As Integer = -1
    ''' <summary>
    ''' Both flags start as True and keep that value unless readFromXML finds their element or
    ''' AfterProject captures the window state.
    ''' </summary>
    Dim showInsertionsAndDeletions As Boolean = True
    Dim showFormatChanges As Boolean = True

    Public Overrides Sub BeforeProject(isTask As Boolean)

        ' The base defaults are applied first and any exception from them is dropped, so the saved
        ' values below are laid on top of the defaults.
        Try
            ''指定されたプログラムを起動
            MyBase.BeforeProject(isTask)
        Catch ex As Exception

        End Try

        ' Settings are restored only when isTask is False and at least one of the three values was
        ' read; a value whose element was missing keeps its current field value.
        If isTask = False Then
            If readFromXML() = True Then
                '校正→変更履歴の表示
                _Word.App.ActiveWindow.View.RevisionsFilter.Markup = revisionSetting                        ''変更履歴、コメント、書式
                _Word.App.ActiveWindow.View.ShowInsertionsAndDeletions = showInsertionsAndDeletions
                _Word.App.ActiveWindow.View.ShowFormatChanges = showFormatChanges
            End If
        End If

    End Sub

    Public Overrides Sub AfterProject(isTask As Boolean)

        If isTask = False Then
            ' The window's current state is copied into the fields before writeToXML runs, so the
            ' file stores what the user left, not the defaults.
            revisionSetting = CInt(_Word.App.ActiveWindow.View.RevisionsFilter.Markup)
            showInsertionsAndDeletions = _Word.App.ActiveWindow.View.ShowInsertionsAndDeletions
            showFormatChanges = _Word.App.ActiveWindow.View.ShowFormatChanges
            writeToXML()
        End If

    End Sub

    Public Overrides Sub AfterClose()
        MyBase.AfterClose()

        ' Task2 is cleared only in no-review mode or project review mode; in any other review
        ' mode, the stored settings are kept.
        If My.Forms.velrovikExam.ReviewMode = velrovikExam.ReviewModes.None OrElse My.Forms.velrovikExam.ReviewMode = velrovikExam.ReviewModes.Project Then
            Dim defaultFilePath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)

            Dim startKey As String = "backup"
            _App.CloseOffice(False)

            Dim dirPath As String = Path.Combine(clsMosBase.GetHistoyFolderPath(), startKey)

            Dim fileName As String = "settingBackup.xml"
            Dim backupFilePath As String = Path.Combine(dirPath, fileName)
            Dim xmlDoc As New XmlDocument
            Dim rootNode As XmlNode = Nothing
            Dim exam1Node As XmlNode = Nothing
            Dim answerNode As XmlNode = Nothing
            ' If the file has root/Exam1_Project1/Task2, its children are removed and the file is
            ' saved, so the next readFromXML finds no values and returns False.
            If File.Exists(backupFilePath) = True Then
                xmlDoc.LoadXml(My.Computer.FileSystem.ReadAllText(backupFilePath))
                rootNode = xmlDoc.SelectSingleNode("root")
                exam1Node = rootNode.SelectSingleNode("Exam1_Project1")
                If Not IsNothing(exam1Node) Then
                    answerNode = exam1Node.SelectSingleNode("Task2")
                End If
                If Not IsNothing(answerNode) Then
                    answerNode.RemoveAll()
                    xmlDoc.Save(backupFilePath)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Writes the three fields into settingBackup.xml in the history backup folder, but only while
    ''' the exam form's ExamEnd is False. A missing file gets a new root/Exam1_Project1/Task2 tree.
    ''' In an existing file, Task2 is emptied, or Task2 is created, and the three elements are
    ''' appended again. After the exam has ended, this method instead deletes a settingBackup.xml in
    ''' the Result folder under the study documents folder.
    ''' </summary>
    Private Sub writeToXML()

        Dim toDoc1 As Word.Document = _Word.App.ActiveDocument    ''第1文書

        Dim fileName As String = "settingBackup.xml"

        Dim xmlFilePath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        Dim startKey As String = "backup"
        ''バックアップ用
        Dim dirPath As String = Path.Combine(clsMosBase.GetHistoyFolderPath(), startKey)
        Dim filePath As String = Path.Combine(dirPath, fileName)

        Dim xmlDoc As New XmlDocument
        Dim rootNode As XmlNode
        Dim isSave As Boolean = False

        Dim exam1Node As XmlNode = Nothing
        Dim answerNode As XmlNode = Nothing

        Dim hMyForm As velrovikExam = My.Forms.velrovikExam

        ' A missing file while the exam runs builds the document from scratch, starting with an
        ' XML declaration for UTF-8.
        If File.Exists(filePath) = False AndAlso hMyForm.ExamEnd = False Then
            xmlDoc.AppendChild(xmlDoc.CreateProcessingInstruction("xml", "version=""1.0"" encoding=""utf-8"""))
            rootNode = xmlDoc.CreateElement("root")
            xmlDoc.AppendChild(rootNode)

            exam1Node = xmlDoc.CreateElement("Exam1_Project1")
            rootNode.AppendChild(exam1Node)
            answerNode = xmlDoc.CreateElement("Task2")
            exam1Node.AppendChild(answerNode)

            Dim anw_Node As XmlNode = Nothing
            Dim anwText As XmlText = Nothing

            anw_Node = xmlDoc.CreateElement("revision")
            ' CreateTextNode takes a String, so the Integer and Boolean fields are converted
            ' implicitly, e.g. -1 becomes "-1" and True becomes "True", which CInt and CBool in
            ' readFromXML parse back.
            anwText = xmlDoc.CreateTextNode(revisionSetting)                         ''文字ノードを作成
            answerNode.AppendChild(anw_Node)
            anw_Node.AppendChild(anwText)                                        ''文字ノードを設定

            anw_Node = xmlDoc.CreateElement("showInsertionsAndDeletions")
            anwText = xmlDoc.CreateTextNode(showInsertionsAndDeletions)                 ''文字ノードを作成
            answerNode.AppendChild(anw_Node)
            anw_Node.AppendChild(anwText)                                        ''文字ノードを設定

            anw_Node = xmlDoc.CreateElement("showFormatChanges")
            anwText = xmlDoc.CreateTextNode(showFormatChanges)                          ''文字ノードを作成
            answerNode.AppendChild(anw_Node)
            anw_Node.AppendChild(anwText)                                        ''文字ノードを設定

            isSave = True
        ElseIf hMyForm.ExamEnd = False Then
            xmlDoc.LoadXml(My.Computer.FileSystem.ReadAllText(filePath))
            rootNode = xmlDoc.SelectSingleNode("root")
            exam1Node = rootNode.SelectSingleNode("Exam1_Project1")
            If exam1Node Is Nothing = False Then
                answerNode = exam1Node.SelectSingleNode("Task2")
            End If
            Dim rootChildNodes As XmlNodeList = rootNode.ChildNodes

            Dim anw_Node As XmlNode = Nothing
            Dim anwText As XmlText = Nothing

            ' Emptying an existing Task2 first keeps the three elements from being duplicated on
            ' repeated writes.
            If Not IsNothing(answerNode) Then
                answerNode.RemoveAll()
                xmlDoc.Save(filePath)
            Else
                ''なければ作る
                If IsNothing(exam1Node) = True Then
                    If IsNothing(rootNode) Then
                        xmlDoc.AppendChild(rootNode)
                    End If
                    exam1Node = xmlDoc.CreateElement("Exam1_Project1")
                    rootNode.AppendChild(exam1Node)
                End If
                answerNode = xmlDoc.CreateElement("Task2")
                exam1Node.AppendChild(answerNode)
            End If
            xmlDoc.Save(filePath)

            anw_Node = xmlDoc.CreateElement("revision")
            anwText = xmlDoc.CreateTextNode(revisionSetting)                         ''文字ノードを作成
            answerNode.AppendChild(anw_Node)
            anw_Node.AppendChild(anwText)                                        ''文字ノードを設定

            anw_Node = xmlDoc.CreateElement("showInsertionsAndDeletions")
            anwText = xmlDoc.CreateTextNode(showInsertionsAndDeletions)                 ''文字ノードを作成
            answerNode.AppendChild(anw_Node)
            anw_Node.AppendChild(anwText)                                        ''文字ノードを設定

            anw_Node = xmlDoc.CreateElement("showFormatChanges")
            anwText = xmlDoc.CreateTextNode(showFormatChanges)                          ''文字ノードを作成
            answerNode.AppendChild(anw_Node)
            anw_Node.AppendChild(anwText)                                        ''文字ノードを設定

            isSave = True
        End If
        ' isSave is set only by the two branches above, so once ExamEnd is True, no XML is saved
        ' here.
        If isSave = True Then
            If Directory.Exists(dirPath) = False Then
                '出題フォルダにドラッグアンドドロップした時、エラーになるのでここでチェック
                Directory.CreateDirectory(dirPath)
            End If
            xmlDoc.Save(filePath)                                  ''XMLファイルのみバックアップ
        End If

        Dim defaultFilePath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, "Result")
        Dim strKey As String = "settingBackup.xml"

        Dim defFilePath As String = Path.Combine(defaultFilePath, strKey)
        ' The Result copy is removed only after the exam has ended; while the exam runs, it is
        ' left in place.
        If hMyForm.ExamEnd = True AndAlso File.Exists(defFilePath) = True Then
            File.Delete(defFilePath)
        End If

    End Sub

    ''' <summary>
    ''' Fills the three fields from the saved settings and returns True when at least one of
    ''' revision, showInsertionsAndDeletions or showFormatChanges was found. While the exam runs, a
    ''' file in the study folder replaces the backup copy and is then deleted from the study folder,
    ''' and the backup copy is read. After ExamEnd, the study folder file is read directly.
    ''' </summary>
    Private Function readFromXML() As Boolean

        Dim defaultFilePath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        Dim startKey As String = "backup"
        Dim dirPath As String = Path.Combine(clsMosBase.GetHistoyFolderPath(), startKey)
        Dim fileName As String = "settingBackup.xml"
        Dim tmpFilePath As String = ""

        Dim hMyForm As velrovikExam = My.Forms.velrovikExam

        Dim isRead As Boolean = False

        ' The backup folder is created up front so that File.Copy below has a target folder.
        If hMyForm.ExamEnd = False AndAlso Directory.Exists(dirPath) = False Then
            Directory.CreateDirectory(dirPath)
        End If

        Dim fromFilePath As String = Path.Combine(defaultFilePath, fileName)
        Dim toFilePath As String = Path.Combine(dirPath, fileName)
        If hMyForm.ExamEnd = False AndAlso File.Exists(fromFilePath) = True Then
            ' The old backup copy is deleted first because File.Copy without an overwrite flag
            ' fails when the target already exists.
            If File.Exists(toFilePath) Then
                File.Delete(toFilePath)                           ''同名の同一フォルダ内にファイルが存在する場合、ファイルを削除
            End If
            File.Copy(fromFilePath, toFilePath)                   ''他のフォルダからのコピー
            File.Delete(fromFilePath)                            ''ロッカーのXMLファイルを削除
        End If

        If hMyForm.ExamEnd = True Then
            tmpFilePath = fromFilePath
        Else
            tmpFilePath = toFilePath
        End If

        Dim xmlDoc As New XmlDocument()

        Dim rootNode As XmlNode = Nothing
        Dim exam1Node As XmlNode = Nothing
        Dim answerNode As XmlNode = Nothing
        If File.Exists(tmpFilePath) = True Then
            xmlDoc.LoadXml(My.Computer.FileSystem.ReadAllText(tmpFilePath))
            rootNode = xmlDoc.SelectSingleNode("root")
            exam1Node = rootNode.SelectSingleNode("Exam1_Project1")
            If exam1Node Is Nothing = False Then
                answerNode = exam1Node.SelectSingleNode("Task2")
            End If
            If Not IsNothing(answerNode) Then
                ' Children are matched by local name, so their order does not matter, unknown
                ' names are ignored and a repeated name leaves the last value. CInt and CBool
                ' throw on text they cannot parse, such as an empty element.
                For Each anw_Node As XmlNode In answerNode
                    Select Case anw_Node.LocalName
                        Case "revision"
                            revisionSetting = CInt(anw_Node.InnerText)
                            isRead = True
                        Case "showInsertionsAndDeletions"
                            showInsertionsAndDeletions = CBool(anw_Node.InnerText)
                            isRead = True
                        Case "showFormatChanges"
                            showFormatChanges = CBool(anw_Node.InnerText)
                            isRead = True
                    End Select
                Next
            End If
        End If

        Return isRead

    End Function

End Class
