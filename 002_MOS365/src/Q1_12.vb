' Grades character formatting by walking the document's WordOpenXML. For every w:t text element
' whose run's parent text contains TEL, the site address or the phone number, it inspects the
' w:rPr element just before it. TEL runs must have a given underline, font, theme color and size,
' while the other two need size and font. Each of the three texts must be seen at least once.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Word

Imports log4net
Imports System.Xml

Public Class Q1_12
    Inherits Q1Base
    Private logger As ILog = LogManager.GetLogger("LQ112")

    Public Sub New()

    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        logger.Info("QE01")

        Try
            Dim doc As Document = _Word.App.ActiveDocument
            Dim flgTel As Boolean = False
            Dim flgUrl As Boolean = False
            Dim flgNum As Boolean = False

            Dim xmlDoc As New XmlDocument
            Dim nsmgr As XmlNamespaceManager = New XmlNamespaceManager(xmlDoc.NameTable)
            clsXml.AddNamespace(nsmgr)
            xmlDoc.LoadXml(doc.WordOpenXML)
            Dim xmlnodelist As XmlNodeList = xmlDoc.SelectNodes("//w:t", nsmgr)
            For Each xmln As System.Xml.XmlNode In xmlnodelist
                Dim pText As String = xmln.ParentNode.ParentNode.InnerText

                If clsOfficeQuest.IsInnerStr(pText, "TEL") Then
                    flgTel = True
                    ' Properties are picked by position (FirstChild, ChildNodes(3), LastChild and
                    ' the node before it), so the checks depend on the exact children of w:rPr. A
                    ' run without rPr, or with other children, fails or throws into the Catch.
                    ' Sizes are in half-points, so "24" means 12 pt.
                    result.AddResult(xmln.PreviousSibling.LastChild.Attributes.Item("w:val").Value = "single")
                    result.AddResult(xmln.PreviousSibling.FirstChild.Attributes.Item("w:ascii").Value = "メイリオ")
                    result.AddResult(xmln.PreviousSibling.ChildNodes(3).Attributes.Item("w:val").Value = "833C0B")
                    result.AddResult(xmln.PreviousSibling.ChildNodes(3).Attributes.Item("w:themeColor").Value = "accent2")
                    result.AddResult(xmln.PreviousSibling.LastChild.PreviousSibling.Attributes.Item("w:val").Value = "24")

                ElseIf clsOfficeQuest.IsInnerStr(pText, "https://midori.xx.xx/") Then
                    flgUrl = True
                    result.AddResult(xmln.PreviousSibling.LastChild.Attributes.Item("w:val").Value = "24")
                    result.AddResult(xmln.PreviousSibling.FirstChild.Attributes.Item("w:ascii").Value = "游ゴシック")

                ElseIf clsOfficeQuest.IsInnerStr(pText, "0120-555-XXX") Then
                    flgNum = True
                    result.AddResult(xmln.PreviousSibling.LastChild.Attributes.Item("w:val").Value = "24")
                    result.AddResult(xmln.PreviousSibling.FirstChild.Attributes.Item("w:ascii").Value = "游ゴシック")
                End If
            Next

            ' Each flag shows the text was found; without it no format check ran for that item, so
            ' absence must fail here.
            result.AddResult(flgTel)
            result.AddResult(flgUrl)
            result.AddResult(flgNum)
        Catch ex As Exception
            logger.Warn("QE03")
            result.AddResult(False)
        End Try

        logger.Info("QE02")
        Return result.IsRight
    End Function

End Class
