' Grades the revision-review task and carries the user's revision markup view setting across runs
' through a settingBackup.xml file. BeforeProject turns on display of insertions and deletions
' and, when readFromXML finds a stored value, restores the saved markup mode. AfterProject and a
' passing Mark capture the current markup mode into revisionSetting and persist it with
' writeToXML. readFromXML first moves a settingBackup.xml found in the study folder into the
' history backup folder, and AfterClose empties the Task6 entry in that backup.
' velrovikExam.ExamEnd decides which copy is read and whether the backup may be written.
Imports System.IO
Imports System.Xml

Public Class Q5_26
    Inherits Q5Base

    Dim logger As log4net.ILog = log4net.LogManager.GetLogger("LQ526")

    ''' <summary>
    ''' The markup mode kept as an Integer so it can be written as XML text; it starts at -1 until
    ''' readFromXML loads a value or AfterProject or Mark captures one from the view.
    ''' </summary>
    Private revisionSetting As Integer = -1

    Public Overrides Sub BeforeProject(isTask As Boolean)
        ' A failure in the base setup is logged and swallowed so the view settings below are still applied.
        Try
            MyBase.BeforeProject(isTask)
        Catch ex As Exception
            logger.Error("BeforeProject", ex)
        End Try

        ' View settings are touched only in task mode; otherwise only the base setup runs.
        If isTask Then
            ' 課題の前処理
            Dim App As Microsoft.Office.Interop.Word.Application
            App = _Word.App

            App.ActiveWindow.View.ShowInsertionsAndDeletions = True         ' 設問1.変更履歴を表示しておく
            ' readFromXML returns True only when a Task6/revision element was read, so without a
            ' stored value the markup mode stays as Word opened it.
            If readFromXML() Then
                ' The stored integer is cast back to WdRevisionsMarkup, so it has to be a value
                ' that was captured from RevisionsFilter.Markup.
                App.ActiveWindow.View.RevisionsFilter.Markup = CType(revisionSetting, Microsoft.Office.Interop.Word.WdRevisionsMarkup)
            End If
        End If
    End Sub

    Public Overrides Sub AfterProject(isTask As Boolean)
        If isTask Then
            ' 課題の後処理
            Dim App As Microsoft.Office.Interop.Word.Application
            App = _Word.App

            ' Captured before the view is changed below, so the saved value is the user's own
            ' choice and not the simple markup forced afterwards.
            revisionSetting = App.ActiveWindow.View.RevisionsFilter.Markup
            writeToXML()
            ' 設問5.吹き出しを右側に表示するが必ず適用すること
            App.ActiveWindow.View.RevisionsBalloonSide = Microsoft.Office.Interop.Word.WdRevisionsBalloonMargin.wdRightMargin
            ' Simple markup is set only after saving, so the next BeforeProject depends on the
            ' stored value to bring the user's mode back.
            App.ActiveWindow.View.RevisionsFilter.Markup = Microsoft.Office.Interop.Word.WdRevisionsMarkup.wdRevisionsMarkupSimple

        End If
    End Sub

    Public Overrides Sub AfterClose()
        MyBase.AfterClose()
        Dim baseFolder As String

        baseFolder = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        _App.CloseOffice(False)

        ' The same backup path that writeToXML writes and readFromXML reads outside ExamEnd, so
        ' clearing it here changes what the next BeforeProject restores.
        Dim outFolder As String = Path.Combine(clsMosBase.GetHistoyFolderPath(), "backup")
        Dim settingBackupName As String = "settingBackup.xml"
        Dim settingBackupFilePath As String = System.IO.Path.Combine(outFolder, settingBackupName)
        Dim objDomDocument As System.Xml.XmlDocument = New System.Xml.XmlDocument
        Dim objRoot As System.Xml.XmlNode = Nothing
        Dim objExam5_Project6 As System.Xml.XmlNode = Nothing
        If System.IO.File.Exists(settingBackupFilePath) Then
            objDomDocument.LoadXml(My.Computer.FileSystem.ReadAllText(settingBackupFilePath))

            objRoot = objDomDocument.SelectSingleNode("root")
            objExam5_Project6 = objRoot.SelectSingleNode("Exam5_Project6")

            Dim objNode As System.Xml.XmlNode = Nothing
            If Not IsNothing(objExam5_Project6) Then
                objNode = objExam5_Project6.SelectSingleNode("Task6")
            End If

            If Not IsNothing(objNode) Then
                ' RemoveAll drops the revision child but keeps the empty Task6 element, so the
                ' next readFromXML finds no revision and returns False.
                objNode.RemoveAll()
                objDomDocument.Save(settingBackupFilePath)
            End If
        End If
    End Sub

    ''' <summary>
    ''' When tracked revisions remain, Mark returns False at once, skipping the closing log and the
    ''' settings save.
    ''' </summary>
    Protected Overrides Function Mark() As Boolean
        Dim retObj As New clsResult

        logger.Info("QE01")
        Try
            Dim App As Microsoft.Office.Interop.Word.Application
            Dim doc As Microsoft.Office.Interop.Word.Document

            App = _Word.App
            doc = App.ActiveDocument
            Dim domWordOpenXml As New System.Xml.XmlDocument
            Dim xmlNamespaceMngr As System.Xml.XmlNamespaceManager
            Dim xmlNameTbl As System.Xml.XmlNameTable

            xmlNameTbl = domWordOpenXml.NameTable
            xmlNamespaceMngr = New System.Xml.XmlNamespaceManager(xmlNameTbl)
            clsXml.AddNamespace(xmlNamespaceMngr)
            domWordOpenXml.LoadXml(doc.WordOpenXML)

            ' 設問1.削除済みの文字列が残っていない
            Dim chk As Boolean = False
            ' w:delText appears only inside deletions that are still tracked, so zero such nodes
            ' means every deletion was accepted.
            If domWordOpenXml.SelectNodes("//w:delText", xmlNamespaceMngr).Count = 0 Then
                chk = True
            Else
                chk = False
            End If
            retObj.AddResult(chk)

            Dim bunsouRv As Integer
            bunsouRv = doc.Revisions.Count()

            Dim bunsou As Microsoft.Office.Interop.Word.Paragraphs
            bunsou = doc.Paragraphs
            Dim bunsouCnt As Integer
            bunsouCnt = bunsou.Count()

            ' The paragraph checks run only when no tracked revision of any kind is left.
            If bunsouRv = 0 Then
                ' Records whether the markup view has been set to show all markup.
                retObj.AddResult(App.ActiveWindow.View.RevisionsFilter.Markup = Microsoft.Office.Interop.Word.WdRevisionsMarkup.wdRevisionsMarkupAll)
                Dim flg As Integer = 0
                For i As Integer = 1 To bunsouCnt
                    Dim text As String = bunsou.Item(i).Range.Text

                    ' Each target paragraph is found by its prefix and must then equal the full
                    ' sentence plus the paragraph mark vbCr, with no revisions inside it.
                    If text.StartsWith("すべての野菜をみじん切り") Then
                        retObj.AddResult(text = "すべての野菜をみじん切りにする" & vbCr)       ' 設問2.文字「にする」を挿入する
                        retObj.AddResult(bunsou.Item(i).Range.Revisions.Count = 0)
                        flg = flg + 1
                    ElseIf text.StartsWith("厚手のなべにサラダ油を熱し、しょうがとにんにくを入れ、弱火で香り") Then
                        retObj.AddResult(text = "厚手のなべにサラダ油を熱し、しょうがとにんにくを入れ、弱火で香りが立つまで炒める" & vbCr)
                        retObj.AddResult(bunsou.Item(i).Range.Revisions.Count = 0)
                        flg = flg + 1
                    ElseIf text.StartsWith("お好みで野菜の素揚げや目玉焼き") Then
                        retObj.AddResult(text = "お好みで野菜の素揚げや目玉焼きをのせる" & vbCr)
                        retObj.AddResult(bunsou.Item(i).Range.Revisions.Count = 0)
                        flg = flg + 1
                    End If
                Next
                ' flg counts the matched paragraphs. For example, if one prefix was edited away,
                ' flg ends at 2 and this check fails even when every other check passed; a prefix
                ' matched twice pushes it past 3 and fails as well.
                retObj.AddResult(flg = 3)

                ' After the paragraph checks the current markup mode is persisted in the same way
                ' AfterProject does it.
                revisionSetting = App.ActiveWindow.View.RevisionsFilter.Markup
                ' 設定内容をXMLファイルに出力
                writeToXML()
            Else
                Return False
            End If
        Catch ex As Exception
            logger.Warn("QE03")
            retObj.AddResult(False)
        End Try

        logger.Info("QE02")
        Return retObj.IsRight
    End Function

    ''' <summary>
    ''' Writes revisionSetting to root/Exam5_Project6/Task6/revision, creating the file or missing
    ''' elements as needed. Once velrovikExam.ExamEnd is set, the backup is not touched and only the copy
    ''' in the Result folder is deleted.
    ''' </summary>
    Private Sub writeToXML()
        Dim bunsou As Microsoft.Office.Interop.Word.Document = _Word.App.ActiveDocument
        ' 採点用XMLファイル名称
        Dim backupFileName = "settingBackup.xml"
        Dim baseFolder As String = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)

        Dim outFolder As String = Path.Combine(clsMosBase.GetHistoyFolderPath(), "backup")
        Dim filepath As String = System.IO.Path.Combine(outFolder, backupFileName)
        Dim objDomDocument As System.Xml.XmlDocument = New System.Xml.XmlDocument

        Dim chk As Boolean = False
        Dim xmlDec As XmlNode
        Dim objRoot As System.Xml.XmlNode = Nothing
        Dim objExam5_Project6 As System.Xml.XmlNode = Nothing
        Dim objNodeTop As System.Xml.XmlNode = Nothing
        ' With no file yet, the whole tree root/Exam5_Project6/Task6/revision is built from
        ' scratch under an XML declaration.
        If Not System.IO.File.Exists(filepath) AndAlso Not velrovikExam.ExamEnd Then
            xmlDec = objDomDocument.CreateProcessingInstruction("xml", "version=""1.0"" encoding=""utf-8""")
            objDomDocument.AppendChild(xmlDec)

            objRoot = objDomDocument.CreateElement("root")
            objDomDocument.AppendChild(objRoot)

            objExam5_Project6 = objDomDocument.CreateElement("Exam5_Project6")
            objRoot.AppendChild(objExam5_Project6)

            objNodeTop = objDomDocument.CreateElement("Task6")
            objExam5_Project6.AppendChild(objNodeTop)

            Dim objNode As System.Xml.XmlNode = Nothing
            Dim text As System.Xml.XmlText = Nothing
            objNode = objDomDocument.CreateElement("revision")
            ' CreateTextNode takes a String, so the Integer is stored as the decimal text of the
            ' markup mode's numeric value.
            text = objDomDocument.CreateTextNode(Me.revisionSetting)
            objNodeTop.AppendChild(objNode)
            objNode.AppendChild(text)
            chk = True
        ElseIf Not velrovikExam.ExamEnd Then
            ' With an existing file, the document is loaded in full and its Task6 element is
            ' reused, or created when it is missing.
            objDomDocument.LoadXml(My.Computer.FileSystem.ReadAllText(filepath))

            objRoot = objDomDocument.SelectSingleNode("root")
            objExam5_Project6 = objRoot.SelectSingleNode("Exam5_Project6")

            If Not IsNothing(objExam5_Project6) Then
                objNodeTop = objExam5_Project6.SelectSingleNode("Task6")
            End If

            Dim objNodes As System.Xml.XmlNodeList = objRoot.ChildNodes

            Dim objNode As System.Xml.XmlNode = Nothing
            Dim text As System.Xml.XmlText = Nothing

            If Not IsNothing(objNodeTop) Then
                ' Clearing Task6 first means repeated writes leave a single revision child instead
                ' of piling up several.
                objNodeTop.RemoveAll()
                objDomDocument.Save(filepath)
            Else
                If IsNothing(objExam5_Project6) Then
                    If IsNothing(objRoot) Then
                        objDomDocument.AppendChild(objRoot)
                    End If

                    objExam5_Project6 = objDomDocument.CreateElement("Exam5_Project6")
                    objRoot.AppendChild(objExam5_Project6)
                End If

                objNodeTop = objDomDocument.CreateElement("Task6")
                objExam5_Project6.AppendChild(objNodeTop)
            End If
            ' The revision element added next reaches disk only through the save near the end of
            ' the method.
            objDomDocument.Save(filepath)

            objNode = objDomDocument.CreateElement("revision")
            text = objDomDocument.CreateTextNode(Me.revisionSetting)
            objNodeTop.AppendChild(objNode)
            objNode.AppendChild(text)
            chk = True
        End If

        ' chk is set in both writing branches, so the save is skipped only when ExamEnd is set.
        ' The folder is created here in case readFromXML has not run yet.
        If chk Then
            If Not Directory.Exists(outFolder) Then
                Directory.CreateDirectory(outFolder)
            End If

            objDomDocument.Save(filepath)
        End If

        ' Result is a separate subfolder of the desktop study documents folder, apart from both
        ' the study folder and the history backup folder.
        Dim resultFilderPath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, "Result")
        Dim resultFileName As String = "settingBackup.xml"
        Dim resultFilePath As String = Path.Combine(resultFilderPath, resultFileName)
        If velrovikExam.ExamEnd Then
            If System.IO.File.Exists(resultFilePath) Then
                System.IO.File.Delete(resultFilePath)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True only if a revision value was loaded into revisionSetting; a missing file or a
    ''' missing element leaves revisionSetting unchanged.
    ''' </summary>
    Private Function readFromXML() As Boolean
        Dim baseFolder As String

        baseFolder = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        Dim outFolder As String = Path.Combine(clsMosBase.GetHistoyFolderPath(), "backup")
        Dim settingBackupName As String = "settingBackup.xml"
        Dim retxmlPath As String = ""
        ' When ExamEnd is set, the study-folder file is read where it is and nothing is created,
        ' moved or deleted; otherwise the backup folder is prepared and used.
        Dim isJiyuSaiten As Boolean = velrovikExam.ExamEnd

        Dim retVal As Boolean = False

        If Not isJiyuSaiten Then
            If Not System.IO.Directory.Exists(outFolder) Then
                ' 履歴フォルダーが存在しないときは作成する
                System.IO.Directory.CreateDirectory(outFolder)
            End If
        End If

        Dim settingBasicFilePath As String = Path.Combine(baseFolder, settingBackupName)
        Dim settingBackupFilePath As String = System.IO.Path.Combine(outFolder, settingBackupName)
        If Not isJiyuSaiten Then
            ' A settingBackup.xml in the study folder replaces any existing backup: the old backup
            ' is deleted, the file is copied over and the original is deleted, so it is consumed
            ' once.
            If System.IO.File.Exists(settingBasicFilePath) Then
                If System.IO.File.Exists(settingBackupFilePath) Then
                    System.IO.File.Delete(settingBackupFilePath)
                End If
                System.IO.File.Copy(settingBasicFilePath, settingBackupFilePath)
                System.IO.File.Delete(settingBasicFilePath)
            End If
        End If

        If isJiyuSaiten Then
            retxmlPath = settingBasicFilePath
        Else
            retxmlPath = settingBackupFilePath
        End If

        Dim objDomDocument As System.Xml.XmlDocument = New System.Xml.XmlDocument
        Dim objRoot As System.Xml.XmlNode = Nothing
        Dim objExam5_Project6 As System.Xml.XmlNode = Nothing
        If System.IO.File.Exists(retxmlPath) Then
            objDomDocument.LoadXml(My.Computer.FileSystem.ReadAllText(retxmlPath))

            objRoot = objDomDocument.SelectSingleNode("root")
            objExam5_Project6 = objRoot.SelectSingleNode("Exam5_Project6")

            Dim objNodeTop As System.Xml.XmlNode = Nothing
            If Not IsNothing(objExam5_Project6) Then
                objNodeTop = objExam5_Project6.SelectSingleNode("Task6")
            End If

            If Not IsNothing(objNodeTop) Then
                Dim objNode As System.Xml.XmlNode

                ' Each child of Task6 named revision is read in turn; if there were several, the
                ' last one wins.
                For Each objNode In objNodeTop
                    Select Case objNode.LocalName
                        Case "revision"
                            revisionSetting = CInt(objNode.InnerText)
                            retVal = True
                    End Select
                Next
            End If
        End If
        Return retVal
    End Function

End Class
