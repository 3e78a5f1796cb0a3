' Grades a table-of-contents task. It first requires field codes to be hidden. It then requires
' the first table's cells to begin with four numbered headings, each followed by a tab, and the
' table to hold exactly four hyperlinks. The first TOC must have underscore tab leaders,
' right-aligned page numbers, heading level 1 only and page numbers, plus a given TOC 1 style font
' and a fixed start offset, with the four headings as entries. An optional leading blank paragraph
' shifts the indexes and the start offset by one.
Imports Microsoft.Office.Interop

Public Class Q1_22
    Inherits Q1Base
    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ122")
    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        logger.Info("QE01")
        Try
            ' Field codes must be hidden, so the document shows field results.
            result.AddResult(_Word.App.ActiveWindow.View.ShowFieldCodes = False)
            Dim doc As Word.Document = _Word.App.ActiveDocument
            Dim paras As Word.Paragraphs = doc.Paragraphs

            Dim pc As Integer = paras.Count

            Dim table As Word.Table
            If doc.Tables.Count >= 1 Then
                table = (doc.Tables(1))
                Dim cells() As String = Split(table.Range.Text, vbCr, -1, vbBinaryCompare)


                Dim check As String() = New String() {"1.コース" & vbTab, "2.費用" & vbTab, "3.スケジュール" & vbTab, "4.無料体験レッスン" & vbTab,
                                                      "",
                                                      "",
                                                      ""}
                Dim AdPara = 0
                ' A first piece that is empty apart from tabs means a blank leading paragraph, so
                ' AdPara shifts every comparison by one.
                If cells(0).Replace(vbTab, "") = "" Then AdPara += 1
                ' The loop covers cells.Length minus AdPara pieces and compares each against check
                ' in order.
                For p As Integer = 0 To cells.Length - (1 + AdPara)
                    cells(p + AdPara) = cells(p + AdPara).Replace(ChrW(7), "")
                    result.AddResult(BeginWith(cells(p + AdPara), check(p)))
                Next

                result.AddResult(table.Range.Hyperlinks.Count = 4)
            Else
                result.AddResult(False)
            End If

            If doc.TablesOfContents.Count >= 1 Then
                Dim toc As Word.TableOfContents = doc.TablesOfContents(1)
                Dim AdPara = 0
                ' A six-paragraph TOC whose first paragraph holds only tabs and marks is treated
                ' as having one extra leading paragraph.
                If toc.Range.Paragraphs.Count = 6 AndAlso toc.Range.Paragraphs(1).Range.Text.Replace(vbTab, "").Replace(vbCr, "") = "" Then AdPara += 1

                Dim xmldoc As New Xml.XmlDocument
                Dim xnt As Xml.XmlNameTable = xmldoc.NameTable
                Dim xnsm As New Xml.XmlNamespaceManager(xnt)
                clsXml.AddNamespace(xnsm)
                ' The whole document's flat XML is parsed so that tab-stop leaders can be read.
                xmldoc.LoadXml(doc.WordOpenXML)
                Dim TabList As Xml.XmlNodeList = xmldoc.SelectNodes("//w:tab", xnsm)
                If TabList.Count > 0 Then
                    ' Every w:tab carrying a leader anywhere in the document must use underscore;
                    ' a document with no w:tab elements fails.
                    For Each tabNode As Xml.XmlNode In TabList
                        If Not IsNothing(tabNode.Attributes("w:leader")) Then
                            result.AddResult(tabNode.Attributes("w:leader").Value = "underscore")
                        End If
                    Next
                Else
                    result.AddResult(False)
                End If
                result.AddResult(toc.RightAlignPageNumbers)
                ' The style is found by its localized name; if no style has that name, no font
                ' checks are added.
                For Each re As Word.Style In _Word.App.ActiveDocument.Styles
                    Dim sname = re.NameLocal
                    If sname = "目次 1" Then
                        result.AddResult(re.Font.Color = Word.WdColor.wdColorAutomatic)
                        result.AddResult(re.Font.Bold = True)
                        result.AddResult(re.Font.Italic = True)
                        result.AddResult(re.Font.Size = 12)
                        result.AddResult(re.Font.Name = "游明朝")
                    End If
                Next
                ' The TOC must start at character offset 206, or 207 when AdPara is 1.
                result.AddResult(toc.Range.Start = 206 + AdPara)
                ' Upper and lower heading levels must both be 1, so only level-1 headings are
                ' listed.
                result.AddResult(toc.LowerHeadingLevel = 1)
                result.AddResult(toc.UpperHeadingLevel = 1)
                result.AddResult(toc.IncludePageNumbers = True)
                ' Five paragraphs are expected, or six with the blank one, and the four entries
                ' are read from index 1 + AdPara onward.
                If toc.Range.Paragraphs.Count = 5 + AdPara Then
                    result.AddResult(BeginWith(toc.Range.Paragraphs(1 + AdPara).Range.Text, "1.コース"))
                    result.AddResult(BeginWith(toc.Range.Paragraphs(2 + AdPara).Range.Text, "2.費用"))
                    result.AddResult(BeginWith(toc.Range.Paragraphs(3 + AdPara).Range.Text, "3.スケジュール"))
                    result.AddResult(BeginWith(toc.Range.Paragraphs(4 + AdPara).Range.Text, "4.無料体験レッスン"))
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

        Return result.IsRight()

    End Function

End Class
