' Grades a bulleted list in the active Word document. It requires the AutoFormat-as-you-type
' bulleted-list option to be on, and it locates the paragraph whose text matches a given schedule
' line through clsOfficeQuest.CompStr. It then inspects the seven paragraphs from two before to
' four after that paragraph through their WordOpenXML. Only offsets 0 to 2 may carry numbering,
' always at level 0, and each numbered level must define the given bullet glyph, bullet format and
' Segoe UI font. BeforeProject and AfterProject both remove the SymbolMRU registry value, but only
' when isTask is True.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Word
Imports Microsoft.Office.Interop.Word.WdSaveOptions
Imports Microsoft.Office.Interop.Word.WdParagraphAlignment
Imports Microsoft.Office.Interop.Word.WdOrientation
Imports Microsoft.Office.Interop.Word.WdSeekView
Imports Microsoft.Office.Interop.Word.WdInformation
Imports Microsoft.Office.Interop.Word.WdCollapseDirection
Imports Microsoft.Office.Interop.Word.WdUnits
Imports Microsoft.Office.Interop.Word.WdStatistic
Imports Microsoft.Office.Interop.Word.WdBreakType
Imports Microsoft.Office.Interop.Word.WdFieldType
Imports Microsoft.VisualBasic.FileIO
Imports System.Text
Imports System.Xml
Imports System.Xml.XPath

Public Class Q4_06
    Inherits MOS365.Q4Base

    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ406")

    Public Overrides Sub BeforeProject(isTask As Boolean)
        MyBase.BeforeProject(isTask)

        ' The value is removed here and again in AfterProject, so on the task pass it is cleared
        ' both before and after.
        If isTask = True Then
            clsCommon.DeleteRegValue(clsMos.OfficeSymbolKey, "SymbolMRU")
        End If

    End Sub
    Public Overrides Sub AfterProject(isTask As Boolean)
        If isTask = True Then
            clsCommon.DeleteRegValue(clsMos.OfficeSymbolKey, "SymbolMRU")
        End If

    End Sub

    Protected Overrides Function Mark() As Boolean

        Dim rc As New clsResult
        logger.Info("QE01")

        Try
            Dim paras As Paragraphs = _Word.App.ActiveDocument.Paragraphs
            rc.AddResult(_Word.App.Options.AutoFormatAsYouTypeApplyBulletedLists)

            ' One XmlDocument and one namespace manager are reused for every paragraph, and
            ' LoadXml replaces the content each time. The XPath queries below use the w and pkg
            ' prefixes, which must resolve through this manager or SelectSingleNode throws.
            Dim xmlDocument As New XmlDocument
            Dim nt As XmlNameTable = xmlDocument.NameTable
            Dim xmlns As XmlNamespaceManager = New XmlNamespaceManager(nt)
            clsXml.AddNamespace(xmlns)

            Dim aimPos As Integer = 0
            Dim cnt As Integer = paras.Count

            For i As Integer = 1 To cnt

                If clsOfficeQuest.CompStr(paras(i).Range.Text, "日時" & vbTab & "2023年7月7日（金）14：00～16：30" & vbCr) Then
                    aimPos = i
                    Exit For
                End If
            Next

            ' If no paragraph matches, aimPos stays 0 and this check fails. The loop below then
            ' asks for paragraph -2, which raises an error that is handled in the Catch.
            rc.AddResult(aimPos <> 0)

            Dim cntJouhou As Integer = 0

            ' Offsets -2 to 4 cover seven paragraphs; for example, with aimPos = 10 it reads
            ' paragraphs 8 to 14. If aimPos + 4 runs past the paragraph count, the resulting error
            ' also lands in the Catch.
            For j As Integer = -2 To 4

                xmlDocument.LoadXml(paras(aimPos + j).Range.WordOpenXML)

                Dim ilvl As String = ""

                Dim numPrNode As System.Xml.XmlNode = xmlDocument.SelectSingleNode("//w:p/w:pPr/w:numPr", xmlns)
                If IsNothing(numPrNode) = False Then
                    ' Numbering is allowed only at offsets 0, 1 and 2, since j <= -1 or j >= 3
                    ' adds a failure. The list therefore has to start at the found paragraph.
                    If (j <= -1) OrElse (j >= 2 + 1) Then
                        rc.AddResult(False)
                    End If

                    Dim ilvlNode As System.Xml.XmlNode = numPrNode.SelectSingleNode("./w:ilvl", xmlns)
                    If IsNothing(ilvlNode) = False Then
                        ilvl = ilvlNode.Attributes.Item("w:val").Value
                        If ilvl <> "0" Then
                            'ルール違反時はexit
                            rc.AddResult(False)
                        End If
                    End If

                    ' Scanning stops once any check has failed, whether from the offset rule or
                    ' the level rule. The final count check still runs afterwards.
                    If rc.IsRight = False Then
                        Exit For
                    End If

                    Dim numID = ""
                    Dim numIDNode As System.Xml.XmlNode = numPrNode.SelectSingleNode("./w:numId", xmlns)
                    If IsNothing(numIDNode) = False Then
                        numID = numIDNode.Attributes.Item("w:val").Value
                    End If

                    Dim abstractNumId As String = ""

                    If numID <> "" Then
                        ' The package returned by WordOpenXML also holds a numbering part. The
                        ' numId is mapped to its abstract definition inside that same XML, and the
                        ' next query picks the w:lvl that matches ilvl.
                        Dim absNode As System.Xml.XmlNode = xmlDocument.SelectSingleNode("//pkg:xmlData/w:numbering/w:num[@w:numId='" & numID & "']/w:abstractNumId", xmlns)
                        If IsNothing(absNode) = False Then
                            abstractNumId = absNode.Attributes.Item("w:val").Value
                        End If
                    End If

                    If abstractNumId <> "" Then
                        Dim lvlTextNode As System.Xml.XmlNode = xmlDocument.SelectSingleNode("//pkg:xmlData/w:numbering/w:abstractNum[@w:abstractNumId='" & abstractNumId & "']/w:lvl[@w:ilvl='" & ilvl & "']", xmlns)
                        If IsNothing(lvlTextNode) = False Then
                            ' Each child of the level is inspected by name. lvlText must be ♣,
                            ' numFmt must be bullet, and the first child of rPr must carry w:ascii
                            ' = Segoe UI. A missing attribute throws, which fails the grade.
                            For k As Integer = 0 To lvlTextNode.ChildNodes.Count - 1
                                Dim xel As XmlElement = lvlTextNode.ChildNodes(k)

                                If xel.Name = "w:lvlText" Then
                                    rc.AddResult(xel.Attributes.Item("w:val").Value = "♣")
                                ElseIf xel.Name = "w:numFmt" Then
                                    rc.AddResult(xel.Attributes.Item("w:val").Value = "bullet")
                                ElseIf xel.Name = "w:rPr" Then
                                    rc.AddResult(xel.FirstChild.Attributes.Item("w:ascii").Value = "Segoe UI")
                                    ' cntJouhou counts the rPr elements seen; for example,
                                    ' numbered paragraphs at offsets 0, 1 and 2 give the required
                                    ' 3.
                                    cntJouhou += 1
                                End If
                            Next

                        End If

                    End If
                End If
            Next
            rc.AddResult(cntJouhou = 3)

        Catch ex As Exception
            logger.Warn("QE03")
            rc.AddResult(False)
        End Try
        logger.Info("QE02")
        Return rc.IsRight
    End Function


End Class
