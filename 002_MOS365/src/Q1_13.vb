' Grades the active Word document's bullet formatting. It finds a specific heading paragraph, then
' reads that paragraph and the six after it through their WordOpenXML. Only the first and sixth of
' those seven may carry list numbering. For each numbered paragraph it follows numId to
' abstractNumId to the level definition, and requires a bullet format whose glyph is a heart in
' Segoe UI. Every check goes into one clsResult, whose IsRight is returned, and any exception
' records False.
Imports Microsoft.Office.Interop

Public Class Q1_13
    Inherits Q1Base
    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ113")
    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        logger.Info("QE01")
        Try
            Dim paras As Word.Paragraphs = _Word.App.ActiveDocument.Paragraphs
            ' The AutoFormat-as-you-type bulleted-list option is recorded as a check before any
            ' paragraph is read.
            result.AddResult(_Word.App.Options.AutoFormatAsYouTypeApplyBulletedLists)
            Dim xmldoc As New Xml.XmlDocument
            Dim xnt As Xml.XmlNameTable = xmldoc.NameTable
            Dim xnsm As New Xml.XmlNamespaceManager(xnt)
            ' One namespace manager is reused for every XPath query below, so the w: and pkg:
            ' prefixes must be registered here first.
            clsXml.AddNamespace(xnsm)

            Dim TargetPara As Integer = 0
            For i As Integer = 1 To paras.Count
                ' A paragraph's Range.Text ends with its paragraph mark, so vbCr is appended to
                ' match the whole paragraph; the first match wins.
                If CompStr(paras(i).Range.Text, "お申し込み先" & vbCr) Then
                    TargetPara = i
                    Exit For
                End If
            Next
            result.AddResult(TargetPara <> 0)
            Dim BulletCount = 0
            ' Offsets 0 to 6 cover the heading and the next six paragraphs; numbering is allowed
            ' only at offsets 0 and 5, and any other numbered offset records False.
            For i As Integer = 0 To 6
                ' A single paragraph's WordOpenXML is a flat package that includes the numbering
                ' part, so the num and abstractNum lookups below work within this one XmlDocument.
                xmldoc.LoadXml(paras(TargetPara + i).Range.WordOpenXML)
                Dim level As String = ""
                Dim listnode = xmldoc.SelectSingleNode("//w:p/w:pPr/w:numPr", xnsm)
                If Not IsNothing(listnode) Then
                    Select Case i
                        Case 0
                        Case 5
                        Case Else
                            result.AddResult(False)
                    End Select
                    Dim illNode = listnode.SelectSingleNode("./w:ilvl", xnsm)
                    If Not IsNothing(illNode) Then
                        ' When no w:ilvl exists, level stays "" and the level-0 check is skipped.
                        level = illNode.Attributes("w:val").Value
                        If level <> "0" Then
                            result.AddResult(False)
                        End If
                    End If
                    ' Scanning stops at the first paragraph after which result.IsRight no longer
                    ' holds.
                    If Not result.IsRight Then Exit For
                    Dim numId As String = ""
                    Dim numnode = listnode.SelectSingleNode("./w:numId", xnsm)
                    If Not IsNothing(numnode) Then
                        numId = numnode.Attributes("w:val").Value
                    End If
                    Dim abnum As String = ""
                    If numId <> "" Then
                        ' The paragraph's numId leads through w:num to an abstractNumId, and the
                        ' abstract definition holds the actual bullet format.
                        Dim abtarget = xmldoc.SelectSingleNode("//pkg:xmlData/w:numbering/w:num[@w:numId='" & numId & "']/w:abstractNumId", xnsm)
                        If Not IsNothing(abtarget) Then
                            abnum = abtarget.Attributes("w:val").Value
                        End If
                    End If
                    If abnum <> "" Then
                        Dim abtarget = xmldoc.SelectSingleNode("//pkg:xmlData/w:numbering/w:abstractNum[@w:abstractNumId='" & abnum & "']/w:lvl[@w:ilvl='" & level & "']", xnsm)
                        If Not IsNothing(abtarget) Then
                            ' For each child of the matching w:lvl, lvlText must be the heart and
                            ' numFmt must be bullet. The first child of rPr must name Segoe UI as
                            ' its ascii font, and each rPr seen adds one to BulletCount.
                            For j As Integer = 0 To abtarget.ChildNodes.Count - 1
                                Dim target As Xml.XmlElement = abtarget.ChildNodes(j)

                                If target.Name = "w:lvlText" Then
                                    result.AddResult(target.Attributes("w:val").Value = "♥")
                                ElseIf target.Name = "w:numFmt" Then
                                    result.AddResult(target.Attributes("w:val").Value = "bullet")
                                ElseIf target.Name = "w:rPr" Then
                                    result.AddResult(target.FirstChild.Attributes("w:ascii").Value = "Segoe UI")
                                    BulletCount += 1
                                End If
                            Next

                        End If
                    End If
                End If
            Next
            ' Exactly two level definitions with run properties must have been seen, for example
            ' one each at offsets 0 and 5.
            result.AddResult(BulletCount = 2)
        Catch ex As Exception
            logger.Warn("QE03")
            result.AddResult(False)
        End Try
        logger.Info("QE02")

        Return result.IsRight()

    End Function

End Class
