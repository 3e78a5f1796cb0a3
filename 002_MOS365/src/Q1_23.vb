' Grades the crop shape of a picture identified by its alt-text prefix. If the selection is in the
' comments story, it sends Escape up to three times until the selection holds no comments. It then
' toggles the revisions-and-comments view and saves through _App. Next it parses the document's
' flat XML, and every picture whose descr begins with the expected text must use the snip2DiagRect
' preset geometry. A document with no inline or floating shapes fails.
Imports Microsoft.Office.Interop

Public Class Q1_23
    Inherits Q1Base
    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ123")

    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        logger.Info("QE01")
        Try
            If _Word.App.ActiveDocument.ActiveWindow.ActivePane.Selection.StoryType = Word.WdStoryType.wdCommentsStory Then
                Dim escCount = 0
                ' Each pass enables _App, sends Escape, waits 500 ms for Word to react and
                ' disables _App again. escCount caps this at three passes so the loop always ends.
                Do While _Word.App.ActiveDocument.ActiveWindow.ActivePane.Selection.Comments.Count <> 0
                    _App.Enabled = True
                    SendEsc()
                    Threading.Thread.Sleep(500)
                    escCount += 1
                    _App.Enabled = False
                    If escCount = 3 Then Exit Do
                Loop
                _Word.App.ScreenUpdating = False
                ' The view is switched off and back on with screen updating suspended, leaving
                ' revisions and comments shown.
                _Word.App.ActiveWindow.View.ShowRevisionsAndComments = False
                _Word.App.ActiveWindow.View.ShowRevisionsAndComments = True
                _Word.App.ScreenUpdating = True
                _App.SaveFile()
            End If
            ' The document is read again after the possible save.
            Dim doc As Word.Document = _Word.App.ActiveDocument

            If doc.InlineShapes.Count <> 0 Or doc.Shapes.Count <> 0 Then
                Dim xmldoc As New Xml.XmlDocument
                Dim xnt As Xml.XmlNameTable = xmldoc.NameTable
                Dim xnsm As New Xml.XmlNamespaceManager(xnt)
                clsXml.AddNamespace(xnsm)
                xmldoc.LoadXml(doc.WordOpenXML)
                ' Each pic:cNvPr holds a picture's non-visual properties, including its descr alt
                ' text.
                Dim picList As Xml.XmlNodeList = xmldoc.SelectNodes("//pic:cNvPr", xnsm)
                For Each pic As Xml.XmlNode In picList
                    If Not IsNothing(pic.Attributes("descr")) AndAlso BeginWith(pic.Attributes("descr").Value, "炊き込みご飯の写真") Then
                        ' Two ParentNode steps lead from cNvPr to the pic:pic element, whose spPr
                        ' holds prstGeom. A matching picture without prstGeom throws and records
                        ' False, and if no picture matches, no check is added here.
                        result.AddResult(pic.ParentNode.ParentNode.SelectSingleNode("./pic:spPr/a:prstGeom", xnsm).Attributes("prst").Value = "snip2DiagRect")
                    End If
                Next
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
