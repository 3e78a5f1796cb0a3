' Marks an exercise that recolors heading text, reading the runs directly inside body paragraphs
' from the document's Open XML. Listed italic heading runs and two contact runs must carry color
' 593E24 with theme accent6 and shade 80. Other non-italic formatted runs must have no color.
Imports System.Xml
Imports Microsoft.Office.Interop.Word

Public Class Q4_02
    Inherits Q4Base

    Dim logger As log4net.ILog = log4net.LogManager.GetLogger("LQ216")

    Protected Overrides Function Mark() As Boolean
        Dim result As clsResult = New clsResult()
        logger.Info("QE01")
        Try

            Dim doc As Document
            doc = _Word.App.ActiveDocument

            Dim xmlDoc As XmlDocument = New XmlDocument()
            Dim nt As XmlNameTable = xmlDoc.NameTable
            Dim nsManager As XmlNamespaceManager = New XmlNamespaceManager(nt)
            clsXml.AddNamespace(nsManager)
            xmlDoc.LoadXml(doc.WordOpenXML)

            Dim nodes As XmlNodeList = xmlDoc.SelectNodes("//w:body/w:p/w:r", nsManager)

            For Each n As XmlNode In nodes
                ' The run's last child supplies the text. Runs with empty text, or without w:rPr,
                ' add no check.
                Dim s As String = n.LastChild.InnerText
                If s <> "" Then
                    If Not IsNothing(n("w:rPr")) Then
                        ' Italic runs are those with both w:i and w:iCs. Italic runs outside the
                        ' listed fragments add no check.
                        If (Not IsNothing(n("w:rPr")("w:iCs")) AndAlso Not IsNothing(n("w:rPr")("w:i"))) Then
                            If s = "■" OrElse s = "所在" OrElse s = "地" OrElse s = "交" OrElse s = "通" OrElse s = "総戸" OrElse s = "数" OrElse s = "敷地面" OrElse s = "積" OrElse s = "■専有床面積■" OrElse s = "販売価" OrElse s = "格" Then
                                ' ChildNodes(1).PreviousSibling is the run's first child, so the
                                ' color is expected as that element's fourth child. Any other
                                ' layout either fails the comparison or raises into the catch as a
                                ' failure.
                                result.AddResult(n.ChildNodes(1).PreviousSibling.ChildNodes(3).Attributes("w:val").Value = "593E24")
                                result.AddResult(n.ChildNodes(1).PreviousSibling.ChildNodes(3).Attributes("w:themeColor").Value = "accent6")
                                result.AddResult(n.ChildNodes(1).PreviousSibling.ChildNodes(3).Attributes("w:themeShade").Value = "80")

                            End If
                        ElseIf s = "お問い合わせ先　" OrElse s = "マンションパビリオン" Then
                            result.AddResult(n.ChildNodes(1).PreviousSibling.ChildNodes(3).Attributes("w:val").Value = "593E24")
                            result.AddResult(n.ChildNodes(1).PreviousSibling.ChildNodes(3).Attributes("w:themeColor").Value = "accent6")
                            result.AddResult(n.ChildNodes(1).PreviousSibling.ChildNodes(3).Attributes("w:themeShade").Value = "80")
                        Else
                            result.AddResult(IsNothing(n("w:rPr")("w:color")))
                        End If
                    End If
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
