''' <summary>
''' Grades the footnote task in the active Word document. It first checks through the Word object
''' model for exactly two footnotes with the expected texts, uppercase-letter numbering and a
''' two-column footnote layout. Only if all of those pass does it parse the document's WordOpenXML
''' and re-check the same two settings in each section's properties. With no footnote at all,
''' nothing is recorded before the result is returned. Any exception is logged and recorded as a
''' failure.
''' </summary>
Public Class Q5_25
    Inherits Q5Base

    Dim logger As log4net.ILog = log4net.LogManager.GetLogger("LQ525")

    Protected Overrides Function Mark() As Boolean
        Dim retObj As New clsResult

        logger.Info("QE01")
        Try
            Dim App As Microsoft.Office.Interop.Word.Application
            Dim doc As Microsoft.Office.Interop.Word.Document
            App = _Word.App
            doc = App.ActiveDocument
            Dim para As Microsoft.Office.Interop.Word.Paragraphs

            para = doc.Paragraphs

            ' タスク4.
            If doc.Footnotes.Count >= 1 Then
                ' Count is compared here, but indexes 1 and 2 are read below regardless, so a
                ' single footnote makes the second text lookup throw and the catch records the
                ' failure.
                retObj.AddResult(doc.Footnotes.Count = 2)                       ' 設問1:脚注が2つある
                retObj.AddResult(doc.Footnotes(1).Range.Text = "ナツメグで代用可") ' 設問2:脚注の内容が正しい
                retObj.AddResult(doc.Footnotes(2).Range.Text = "「カレーベースの作り方」参照")   ' 設問3:脚注の内容が正しい
                retObj.AddResult(doc.Range.FootnoteOptions.NumberStyle = Microsoft.Office.Interop.Word.WdNoteNumberStyle.wdNoteNumberStyleUppercaseLetter)     ' 設問4:脚注番号が大文字のアルファベット
                retObj.AddResult(doc.Range.FootnoteOptions.LayoutColumns = 2)   ' 設問5:脚注の段組数が2段組み

                Dim domWordOpenXml As New System.Xml.XmlDocument
                Dim xmlNamespaceMngr As System.Xml.XmlNamespaceManager
                Dim xmlNameTbl As System.Xml.XmlNameTable
                Dim objNodeList As System.Xml.XmlNodeList

                xmlNameTbl = domWordOpenXml.NameTable
                xmlNamespaceMngr = New System.Xml.XmlNamespaceManager(xmlNameTbl)
                clsXml.AddNamespace(xmlNamespaceMngr)
                domWordOpenXml.LoadXml(doc.WordOpenXML)
                ' The XML pass runs only while every result recorded so far is right.
                If retObj.IsRight Then
                    objNodeList = domWordOpenXml.SelectNodes("//w:sectPr", xmlNamespaceMngr)

                    For Each ndNodeData As System.Xml.XmlNode In objNodeList
                        For Each fruitNode As System.Xml.XmlNode In ndNodeData.ChildNodes
                            If fruitNode.Name.Contains("w:footnotePr") Then
                                ' Inside w:footnotePr the first child's first attribute must read
                                ' "upperLetter", the WordprocessingML number format name for A, B,
                                ' C numbering.
                                retObj.AddResult(fruitNode.FirstChild.Attributes(0).FirstChild.InnerText = "upperLetter")
                            ElseIf fruitNode.Name.Contains("footnoteColumns") Then
                                ' The first attribute of footnoteColumns holds the column count as
                                ' text, so "2" means two columns.
                                retObj.AddResult(fruitNode.Attributes(0).InnerText = "2")
                            End If
                        Next
                    Next

                End If
            End If

        Catch ex As Exception
            logger.Warn("QE03")
            retObj.AddResult(False)
        End Try

        logger.Info("QE02")
        Return retObj.IsRight
    End Function
End Class
