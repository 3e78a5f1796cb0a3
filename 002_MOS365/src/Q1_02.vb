' Carries the review view settings of the active Word window (markup mode, insertions and
' deletions shown, format changes shown) across sessions through settingBackup.xml in the history
' folder's backup directory, and grades a track-changes exercise. BeforeProject calls readFromXML
' and, when it reports a stored key, writes the three fields into the view. AfterProject and Mark
' read the view back into those fields and call WriteToXML. All stored data sits under
' root/Exam1_Project1/Task2, which AfterClose empties after closing Office. The exam form's
' ExamEnd decides which copy of the file is read and whether anything is written.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Word

Imports log4net
Imports System.IO
Imports System.Xml

Public Class Q1_02
    Inherits Q1Base
    Private logger As ILog = LogManager.GetLogger("LQ102")
    ''' <summary>
    ''' Kept as a plain Integer so the WdRevisionsMarkup value round-trips through XML text; it is
    ''' -1 until readFromXML or a view read replaces it.
    ''' </summary>
    Private revisionSetting As Integer = -1
    ''' <summary>
    ''' Both Booleans default to True until the stored value or the current view replaces them.
    ''' </summary>
    Private showInsertionsAndDeletions As Boolean = True
    Private showFormatChanges As Boolean = True

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Restores the saved view only for task runs; if readFromXML finds no file, no Task2 node or
    ''' no known key, Word's current view is left as it is.
    ''' </summary>
    Public Overrides Sub BeforeProject(isTask As Boolean)
        MyBase.BeforeProject(isTask)

        If isTask Then
            If readFromXML() Then
                _Word.App.ActiveWindow.View.RevisionsFilter.Markup = revisionSetting
                _Word.App.ActiveWindow.View.ShowInsertionsAndDeletions = showInsertionsAndDeletions
                _Word.App.ActiveWindow.View.ShowFormatChanges = showFormatChanges
            End If
        End If

    End Sub

    ''' <summary>
    ''' Captures the view as the user left it for the next BeforeProject; unlike BeforeProject it
    ''' does not call the base method.
    ''' </summary>
    Public Overrides Sub AfterProject(isTask As Boolean)
        If isTask Then
            revisionSetting = _Word.App.ActiveWindow.View.RevisionsFilter.Markup
            showInsertionsAndDeletions = _Word.App.ActiveWindow.View.ShowInsertionsAndDeletions
            showFormatChanges = _Word.App.ActiveWindow.View.ShowFormatChanges

            WriteToXML()
        End If

    End Sub

    ''' <summary>
    ''' Clears the stored settings after Office has been closed: the Task2 node of the history
    ''' backup loses its keys, so a later readFromXML on that file returns False.
    ''' </summary>
    Public Overrides Sub AfterClose()
        MyBase.AfterClose()

        Dim pathWord As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        _App.CloseOffice(False)

        Dim histpath As String = IO.Path.Combine(clsMosBase.GetHistoyFolderPath, "backup")
        Dim backupFilename As String = "settingBackup.xml"

        Dim backupPath As String = IO.Path.Combine(histpath, backupFilename)
        Dim backupXml As New XmlDocument
        Dim backupExamXml As System.Xml.XmlNode = Nothing
        Dim backupTaskXml As System.Xml.XmlNode = Nothing
        If IO.File.Exists(backupPath) Then
            backupXml.LoadXml(My.Computer.FileSystem.ReadAllText(backupPath))
            backupExamXml = backupXml.SelectSingleNode("root").SelectSingleNode("Exam1_Project1")

            If Not IsNothing(backupExamXml) Then
                backupTaskXml = backupExamXml.SelectSingleNode("Task2")

            End If

            If Not IsNothing(backupTaskXml) Then
                ' RemoveAll drops the children and attributes but keeps the empty Task2 element
                ' itself, which WriteToXML later finds and refills.
                backupTaskXml.RemoveAll()
                backupXml.Save(backupPath)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Grades in stages, each running only while every earlier check has passed: view settings,
    ''' four matching revisions, exact lengths of the three paragraphs after the title, then no
    ''' deleted text left in the XML. The current view is saved afterwards whatever the grade.
    ''' </summary>
    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult()
        logger.Info("QE01")
        Try
            ' If any of the three view settings is wrong, no document check runs, but the fields
            ' are still saved below.
            result.AddResult(_Word.App.ActiveWindow.View.RevisionsFilter.Markup = WdRevisionsMarkup.wdRevisionsMarkupAll)
            result.AddResult(_Word.App.ActiveWindow.View.ShowInsertionsAndDeletions = True)
            result.AddResult(_Word.App.ActiveWindow.View.ShowFormatChanges = False)

            If result.IsRight Then
                Dim doc As Document = _Word.App.ActiveDocument
                Dim parags As Paragraphs = doc.Paragraphs
                Dim rCnt As Integer = parags.Count
                Dim mCnt As Integer = 0

                ' Exactly four revisions are required, each starting and ending with one of four
                ' known paragraph texts including its closing vbCr, so a revision covering only
                ' part of a paragraph matches nothing and fails.
                Dim r2 As Integer = doc.Revisions.Count
                If r2 = 4 Then
                    For idx = 1 To r2
                        Dim txt As String = doc.Revisions(idx).Range.Text
                        If txt.StartsWith("野菜、果物、肉類は") AndAlso txt.EndsWith("心掛けています。" & vbCr) Then
                            mCnt += 1
                        ElseIf txt.StartsWith("食材の組み合わせ") AndAlso txt.EndsWith("取り入れています。" & vbCr) Then
                            mCnt += 1
                        ElseIf txt.StartsWith("野菜ビビンパ、") AndAlso txt.EndsWith("混ぜご飯が人気です。" & vbCr) Then
                            mCnt += 1
                        ElseIf txt.StartsWith("スープや出汁など") AndAlso txt.EndsWith("使用しておりません。" & vbCr) Then
                            mCnt += 1
                        Else
                            result.AddResult(False)
                        End If
                    Next idx
                Else
                    result.AddResult(False)
                End If
                ' With any other revision count mCnt stays 0; it counts matches rather than
                ' distinct paragraphs, so two revisions matching the same pattern add 2.
                result.AddResult(mCnt = 4)

                If result.IsRight Then
                    '既存文書のtext部分
                    Dim stIdx As Integer = 0
                    ' stIdx is the title paragraph; if no paragraph starts with that text, stIdx
                    ' stays 0 and the checks below read paragraphs 1 to 3 instead.
                    For idx = 1 To rCnt
                        If parags(idx).Range.Text.StartsWith("給食試食会のご報告") Then
                            stIdx = idx
                            Exit For
                        End If
                    Next
                    For idx = 1 To rCnt
                        If parags(idx).Range.Text.StartsWith("栄養教諭　佐々木先生にお聞きしました！") Then
                            Exit For
                        End If
                    Next

                    ' Each of the three paragraphs after the title must start with its known
                    ' opening and have an exact total length; Range.Text includes the closing
                    ' vbCr, so a paragraph of 218 visible characters reads as 219 and passes the
                    ' second check.
                    If parags(stIdx + 1).Range.Text.StartsWith("秋晴れの候、皆様におかれまして") Then
                        result.AddResult(parags(stIdx + 1).Range.Text.Length = 74 + 0)
                    Else
                        result.AddResult(False)
                    End If

                    If parags(stIdx + 2).Range.Text.StartsWith("9月27日（水）に、2023年度給食試食会を開催いたしました。") Then
                        result.AddResult(parags(stIdx + 2).Range.Text.Length = 218 + 1)
                    Else
                        result.AddResult(False)
                    End If

                    If parags(stIdx + 3).Range.Text.StartsWith("当日の献立「野菜ビビンパ」「鶏肉団子スープ」") Then
                        result.AddResult(parags(stIdx + 3).Range.Text.Length = 127 + 1)
                    Else
                        result.AddResult(False)
                    End If
                End If

                If result.IsRight Then
                    ' WordOpenXML gives the whole document as one XML package, and zero w:delText
                    ' elements means no deletion is still pending as a revision. The w prefix must
                    ' be registered in nsmgr by clsXml.AddNamespace before SelectNodes, otherwise
                    ' the query throws.
                    Dim xmlDoc As New XmlDocument
                    Dim nsmgr As XmlNamespaceManager = New XmlNamespaceManager(xmlDoc.NameTable)
                    clsXml.AddNamespace(nsmgr)
                    xmlDoc.LoadXml(doc.WordOpenXML)
                    Dim delChk As Boolean = False
                    If xmlDoc.SelectNodes("//w:delText", nsmgr).Count = 0 Then
                        delChk = True
                    Else
                        delChk = False
                    End If
                    result.AddResult(delChk)
                End If

                result.AddResult(doc.TrackRevisions = False)
            End If

            ' Only an exception before this point skips the save, so even a failed grade keeps the
            ' view for the next BeforeProject.
            revisionSetting = _Word.App.ActiveWindow.View.RevisionsFilter.Markup
            showInsertionsAndDeletions = _Word.App.ActiveWindow.View.ShowInsertionsAndDeletions
            showFormatChanges = _Word.App.ActiveWindow.View.ShowFormatChanges

            WriteToXML()
        Catch ex As Exception
            logger.Warn("QE03")
            result.AddResult(False)
        End Try

        logger.Info("QE02")
        Return result.IsRight
    End Function

    ''' <summary>
    ''' Writes the three fields into Task2 of the history backup only while the exam form's ExamEnd
    ''' is False. With no file it builds a new document; otherwise it loads the file, empties or
    ''' creates Task2 and appends fresh keys, keeping other nodes. Once ExamEnd is True it writes
    ''' nothing and only deletes the Result-folder copy.
    ''' </summary>
    Private Sub WriteToXML()
        Dim doc As Document = _Word.App.ActiveDocument
        Dim backupFilename As String = "settingBackup.xml"
        Dim pathWordDesktop As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)

        Dim histpath As String = IO.Path.Combine(clsMosBase.GetHistoyFolderPath, "backup")
        Dim backupPath As String = IO.Path.Combine(histpath, backupFilename)
        Dim backupXml As New XmlDocument
        Dim backupFlg As Boolean = False
        Dim rootNode As System.Xml.XmlNode
        Dim examNode As System.Xml.XmlNode = Nothing
        Dim targetTaskXml As System.Xml.XmlNode = Nothing
        Dim examEND As velrovikExam = My.Forms.velrovikExam

        If Not (IO.File.Exists(backupPath)) AndAlso Not (examEND.ExamEnd) Then
            backupXml.AppendChild(backupXml.CreateProcessingInstruction("xml", "version=""1.0"" encoding=""utf-8"""))
            rootNode = backupXml.CreateElement("root")
            backupXml.AppendChild(rootNode)
            examNode = backupXml.CreateElement("Exam1_Project1")
            rootNode.AppendChild(examNode)

            targetTaskXml = backupXml.CreateElement("Task2")
            examNode.AppendChild(targetTaskXml)

            Dim xnKey As System.Xml.XmlNode = Nothing
            Dim xtnValue As System.Xml.XmlText = Nothing

            xnKey = backupXml.CreateElement("revision")
            ' CreateTextNode takes a String, so the values convert implicitly: -1 is stored as
            ' "-1" and True as "True", which readFromXML turns back with CInt and CBool.
            xtnValue = backupXml.CreateTextNode(revisionSetting)
            targetTaskXml.AppendChild(xnKey)
            xnKey.AppendChild(xtnValue)

            xnKey = backupXml.CreateElement("showInsertionsAndDeletions")
            xtnValue = backupXml.CreateTextNode(showInsertionsAndDeletions)
            targetTaskXml.AppendChild(xnKey)
            xnKey.AppendChild(xtnValue)

            xnKey = backupXml.CreateElement("showFormatChanges")
            xtnValue = backupXml.CreateTextNode(showFormatChanges)
            targetTaskXml.AppendChild(xnKey)
            xnKey.AppendChild(xtnValue)

            backupFlg = True
        ElseIf Not (examEND.ExamEnd) Then
            backupXml.LoadXml(My.Computer.FileSystem.ReadAllText(backupPath))

            ' A loaded file without a root element makes the next line throw; from Mark that
            ' becomes a fail, from AfterProject it propagates.
            rootNode = backupXml.SelectSingleNode("root")
            examNode = rootNode.SelectSingleNode("Exam1_Project1")
            Dim childNodes As XmlNodeList = rootNode.ChildNodes
            If Not IsNothing(examNode) Then
                targetTaskXml = examNode.SelectSingleNode("Task2")
            End If
            Dim xnKey As System.Xml.XmlNode = Nothing
            Dim xtnValue As System.Xml.XmlText = Nothing

            If Not IsNothing(targetTaskXml) Then
                ' The file is saved with an empty Task2 here and again below; only the final save
                ' after the keys are appended holds the new values.
                targetTaskXml.RemoveAll()
                backupXml.Save(backupPath)
            Else
                If IsNothing(examNode) Then
                    If IsNothing(rootNode) Then backupXml.AppendChild(rootNode)
                    examNode = backupXml.CreateElement("Exam1_Project1")
                    rootNode.AppendChild(examNode)
                End If
                targetTaskXml = backupXml.CreateElement("Task2")
                examNode.AppendChild(targetTaskXml)
            End If

            backupXml.Save(backupPath)

            xnKey = backupXml.CreateElement("revision")
            xtnValue = backupXml.CreateTextNode(revisionSetting)
            targetTaskXml.AppendChild(xnKey)
            xnKey.AppendChild(xtnValue)

            xnKey = backupXml.CreateElement("showInsertionsAndDeletions")
            xtnValue = backupXml.CreateTextNode(showInsertionsAndDeletions)
            targetTaskXml.AppendChild(xnKey)
            xnKey.AppendChild(xtnValue)

            xnKey = backupXml.CreateElement("showFormatChanges")
            xtnValue = backupXml.CreateTextNode(showFormatChanges)
            targetTaskXml.AppendChild(xnKey)
            xnKey.AppendChild(xtnValue)

            backupFlg = True


        End If

        If backupFlg Then

            ' Mark calls WriteToXML regardless of isTask, so readFromXML may not have created the
            ' folder before a new file is saved.
            If Not IO.Directory.Exists(histpath) Then
                IO.Directory.CreateDirectory(histpath)
            End If

            backupXml.Save(backupPath)

        End If


        Dim pathResultFolder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, "Result")

        Dim backupResultName As String = "settingBackup.xml"
        Dim backupResultPath As String = IO.Path.Combine(pathResultFolder, backupResultName)
        If examEND.ExamEnd AndAlso IO.File.Exists(backupResultPath) Then
            IO.File.Delete(backupResultPath)
        End If

    End Sub

    ''' <summary>
    ''' Fills the three fields from Task2 and returns True when at least one known key was read.
    ''' While the exam runs it uses the history backup, first moving a settingBackup.xml from the
    ''' desktop study folder over it. After the exam has ended it reads that desktop file in place
    ''' and moves nothing.
    ''' </summary>
    Private Function readFromXML() As Boolean
        Dim pathDeskTop As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        Dim histpath As String = IO.Path.Combine(clsMosBase.GetHistoyFolderPath, "backup")
        Dim backupFilename As String = "settingBackup.xml"
        Dim backupOrigPath As String = ""
        Dim examEND As velrovikExam = My.Forms.velrovikExam

        Dim backupFlg As Boolean = False

        If Not examEND.ExamEnd AndAlso Not (IO.Directory.Exists(histpath)) Then
            IO.Directory.CreateDirectory(histpath)
        End If

        Dim backupDesktopPath As String = IO.Path.Combine(pathDeskTop, backupFilename)
        Dim backupPath As String = IO.Path.Combine(histpath, backupFilename)

        If Not examEND.ExamEnd AndAlso IO.File.Exists(backupDesktopPath) Then
            ' File.Copy without overwrite throws when the target exists, so the old history file
            ' is deleted first; deleting the source afterwards turns the copy into a move.
            If IO.File.Exists(backupPath) Then
                IO.File.Delete(backupPath)
            End If
            IO.File.Copy(backupDesktopPath, backupPath)
            IO.File.Delete(backupDesktopPath)
        End If

        If examEND.ExamEnd Then
            backupOrigPath = backupDesktopPath
        Else
            backupOrigPath = backupPath
        End If
        Dim backupXml As New XmlDocument
        Dim backupExamXml As System.Xml.XmlNode = Nothing
        Dim backupTaskXml As System.Xml.XmlNode = Nothing
        If IO.File.Exists(backupOrigPath) Then
            backupXml.LoadXml(My.Computer.FileSystem.ReadAllText(backupOrigPath))
            backupExamXml = backupXml.SelectSingleNode("root").SelectSingleNode("Exam1_Project1")

            If Not IsNothing(backupExamXml) Then
                backupTaskXml = backupExamXml.SelectSingleNode("Task2")

            End If

            If Not IsNothing(backupTaskXml) Then
                ' Each child element is matched by name; unknown names are skipped and a repeated
                ' key overwrites the earlier value. Text that CInt or CBool cannot convert throws,
                ' and nothing here catches it.
                For Each xn As System.Xml.XmlNode In backupTaskXml

                    Select Case xn.LocalName

                        Case "revision"
                            revisionSetting = CInt(xn.InnerText)
                            backupFlg = True
                        Case "showInsertionsAndDeletions"
                            showInsertionsAndDeletions = CBool(xn.InnerText)
                            backupFlg = True
                        Case "showFormatChanges"
                            showFormatChanges = CBool(xn.InnerText)
                            backupFlg = True
                        Case Else
                            '処理なし
                    End Select
                Next

            End If
        End If
        ' True if any one key was read, with the other fields keeping their values; False stops
        ' BeforeProject from touching the view.
        Return backupFlg
    End Function

End Class
