' Marks an exercise that gives three event-detail paragraphs a picture bullet. For task runs,
' BeforeProject and AfterProject copy in and delete マーク.gif. Mark loads each paragraph's own Open
' XML, reads its numbering level and list id, and gets a bullet title from
' getBulletImagedataTitle. Paragraphs 6 to 8 must hold the expected text with the "マーク" bullet,
' and every other paragraph must have no titled bullet.
Imports System.Xml
Imports Microsoft.Office.Interop.Word

Public Class Q3_33
    Inherits Q3Base

    Dim logger As log4net.ILog = log4net.LogManager.GetLogger("LQ333")

    Public Overrides Sub BeforeProject(ByVal isTask As Boolean)
        MyBase.BeforeProject(isTask)
        If isTask Then
            Dim studyFolder As String = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
            Dim resourcesFolder As String = clsMosBase.GetResourcesFolderPath(3)
            Dim destPath As String = System.IO.Path.Combine(studyFolder, "マーク.gif")
            System.IO.File.Copy(System.IO.Path.Combine(resourcesFolder, "マーク.gif"), destPath)
        End If
    End Sub

    Public Overrides Sub AfterProject(ByVal isTask As Boolean)
        If isTask Then
            System.IO.File.Delete(System.IO.Path.Combine(System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName), "マーク.gif"))
        End If
    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim result As clsResult = New clsResult()
        logger.Info("QE01")
        Try
            Dim doc As Document = _Word.App.ActiveDocument
            Dim paras As Paragraphs = _Word.App.ActiveDocument.Paragraphs
            Dim xmlDoc As XmlDocument = New XmlDocument()
            Dim nt As XmlNameTable = xmlDoc.NameTable
            Dim nsManager As XmlNamespaceManager = New XmlNamespaceManager(nt)
            Dim markCount As Integer = 0
            clsXml.AddNamespace(nsManager)
            For idx As Integer = 1 To paras.Count
                ' LoadXml replaces the previous paragraph's content, so the XPath queries below
                ' see only the current paragraph.
                xmlDoc.LoadXml(paras(idx).Range.WordOpenXML)
                Dim ilvl As String = ""
                Dim bulletTitle As String = ""
                Dim numPr As XmlNode = xmlDoc.SelectSingleNode("//w:p/w:pPr/w:numPr", nsManager)
                If Not IsNothing(numPr) Then
                    Dim ilvlNode As XmlNode = numPr.SelectSingleNode("./w:ilvl", nsManager)
                    If Not IsNothing(ilvlNode) Then
                        ilvl = ilvlNode.Attributes("w:val").Value
                    End If
                    Dim numId As String = ""
                    Dim numIdNode As XmlNode = numPr.SelectSingleNode("./w:numId", nsManager)
                    If Not IsNothing(numIdNode) Then
                        numId = numIdNode.Attributes("w:val").Value
                    End If
                    bulletTitle = getBulletImagedataTitle(numId, ilvl, xmlDoc, nsManager)
                    ' A numbered paragraph with no w:ilvl leaves ilvl blank, which CInt cannot
                    ' convert. The exception then lands in the catch as a failure.
                    Dim level As Integer = CInt(ilvl)
                End If
                ' Paragraphs 6, 7 and 8 each add a text check, and each counts toward markCount
                ' when its bullet title is "マーク".
                If 5 < idx And idx < 9 Then
                    Select Case idx
                        Case 6
                            result.AddResult(CompStr(paras(idx).Range.Text, "開催日：2023年７月22日（土）"))
                        Case 7
                            result.AddResult(CompStr(paras(idx).Range.Text, "開催時間：19：00～20：45"))
                        Case 8
                            result.AddResult(CompStr(paras(idx).Range.Text, "開催場所：承久緑地公園河川敷"))
                    End Select
                    If bulletTitle = "マーク" Then
                        markCount += 1
                    End If
                ElseIf idx <> 15 Then
                    result.AddResult(bulletTitle = "")
                Else
                    ' The count is judged at paragraph 15. If paragraph 7 lacked the picture
                    ' bullet, markCount would be 2 there and the mark would fail. A document with
                    ' fewer than 15 paragraphs never runs this check.
                    result.AddResult(markCount = 3)
                End If
                ' The scan stops at the first failing check, so later paragraphs are not
                ' inspected.
                If Not result.IsRight Then
                    Exit For
                End If
            Next
        Catch ex As Exception
            logger.Warn("QE03")
            result.AddResult(False)
        End Try
        logger.Info("QE02")
        Return result.IsRight
    End Function
End Class
