Option Explicit On

Imports log4net
Imports Microsoft.Office.Interop

''' <summary>
''' Grades the primary header and footer of the first section. The header must be right-aligned and
''' hold exactly the expected line. The footer fails if its first paragraph contains that same text
''' while the footer is right-aligned. The header's Open XML must contain content-control aliases,
''' each equal to the expected name. The alias check loads the header range's WordOpenXML into an
''' XmlDocument and queries it with Word's namespace prefixes.
''' </summary>
Public Class Q5_11
    Inherits Q5Base

    Dim logger As log4net.ILog = log4net.LogManager.GetLogger("LQ511")

    Protected Overrides Function Mark() As Boolean

        Dim lst As New clsResult()

        logger.Info("QE01")
        Try
            With App.ActiveDocument.Sections(1)
                ' Passes if the header is right-aligned, or if the header alignment equals
                ' 9999999.
                lst.AddResult(.Headers(Word.WdHeaderFooterIndex.wdHeaderFooterPrimary).Range.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphRight Or .Headers(Word.WdHeaderFooterIndex.wdHeaderFooterPrimary).Range.ParagraphFormat.Alignment = 9999999)
                ' The trailing vbCr is the paragraph mark, so the header must be one paragraph
                ' with no other text.
                lst.AddResult(.Headers(Word.WdHeaderFooterIndex.wdHeaderFooterPrimary).Range.Text = "あかね台不動産販売" & vbCr)

                ' footerNg makes sure exactly one result is added for the footer: False in the
                ' failing case, True otherwise.
                Dim footerNg As Boolean = False
                If .Footers(Word.WdHeaderFooterIndex.wdHeaderFooterPrimary).Range.Paragraphs.Item(1).Range.Text.Contains("あかね台不動産販売") Then
                    If .Footers(Word.WdHeaderFooterIndex.wdHeaderFooterPrimary).Range.ParagraphFormat.Alignment = Word.WdParagraphAlignment.wdAlignParagraphRight OrElse .Footers(Word.WdHeaderFooterIndex.wdHeaderFooterPrimary).Range.ParagraphFormat.Alignment = 9999999 Then
                        lst.AddResult(False)
                        footerNg = True
                    End If
                End If
                If Not footerNg Then
                    lst.AddResult(True)
                End If

            End With

            With App.ActiveDocument
                ' フィールドコードの文書プロパティを取得するためWordOpenXMLを取得
                Dim wordOpenXML As New Xml.XmlDocument()
                Dim nameTable As Xml.XmlNameTable = wordOpenXML.NameTable
                Dim nsmgr As Xml.XmlNamespaceManager = New Xml.XmlNamespaceManager(nameTable)
                clsXml.AddNamespace(nsmgr) ' 名前空間マネージャにWordの名前空間を追加
                wordOpenXML.LoadXml(App.ActiveDocument.Sections(1).Headers(Word.WdHeaderFooterIndex.wdHeaderFooterPrimary).Range.WordOpenXML)

                Dim nodes = wordOpenXML.SelectNodes("//w:alias", nsmgr)
                If nodes.Count > 0 Then
                    For Each node As Xml.XmlNode In nodes
                        ' An alias without a w:val attribute makes Attributes return Nothing. The
                        ' resulting exception is recorded as a failure in the Catch block.
                        If node.Attributes("w:val").Value = "会社" Then
                            lst.AddResult(True)
                        Else
                            lst.AddResult(False)
                        End If
                    Next
                Else
                    lst.AddResult(False)
                End If

            End With

        Catch ex As Exception
            logger.Warn("QE03")
            lst.AddResult(False)
        End Try
        logger.Info("QE02")

        Return lst.IsRight

    End Function

End Class
