' Marks an exercise that inserts one picture right after a table and styles its border and shadow.
' For task runs, BeforeProject copies スノーボード.jpg into the desktop study folder and AfterProject
' deletes it again. Mark first leaves any open comment editing and saves. It then counts picture
' elements in the document's Open XML and inspects the last inline picture against a two-by-four
' table.
Imports System.Xml
Imports Microsoft.Office.Interop.Word

Public Class Q3_28
    Inherits Q3Base

    Dim logger As log4net.ILog = log4net.LogManager.GetLogger("LQ328")

    Public Overrides Sub BeforeProject(ByVal isTask As Boolean)
        MyBase.BeforeProject(isTask)
        If isTask Then
            Dim studyFolder As String = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
            Dim resourcesFolder As String = clsMosBase.GetResourcesFolderPath(3)
            Dim destPath As String = System.IO.Path.Combine(studyFolder, "スノーボード.jpg")
            System.IO.File.Copy(System.IO.Path.Combine(resourcesFolder, "スノーボード.jpg"), destPath)
        End If
    End Sub

    Public Overrides Sub AfterProject(ByVal isTask As Boolean)
        If isTask Then
            System.IO.File.Delete(System.IO.Path.Combine(System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName), "スノーボード.jpg"))
        End If
    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim result As clsResult = New clsResult()
        logger.Info("QE01")
        Try
            ' While the selection stays inside a comment, Esc is sent up to three times, 500 ms
            ' apart, with _App enabled only around each press. After any pass through the loop,
            ' _App is left disabled whether or not the comment was left.
            If _Word.App.ActiveDocument.ActiveWindow.ActivePane.Selection.StoryType = WdStoryType.wdCommentsStory Then
                Dim tries As Integer = 0
                Do While _Word.App.ActiveDocument.ActiveWindow.ActivePane.Selection.Comments.Count <> 0
                    _App.Enabled = True
                    SendEsc()
                    System.Threading.Thread.Sleep(500)
                    tries += 1
                    If tries = 3 Then
                        _App.Enabled = False
                        Exit Do
                    End If
                    _App.Enabled = False
                Loop
                ' With screen updating off, ShowRevisionsAndComments is switched off and back on,
                ' so it ends True whatever it was. The file is then saved before any check reads
                ' the document.
                _Word.App.ScreenUpdating = False
                _Word.App.ActiveWindow.View.ShowRevisionsAndComments = False
                _Word.App.ActiveWindow.View.ShowRevisionsAndComments = True
                _Word.App.ScreenUpdating = True
                _App.SaveFile()
            End If

            Dim doc As Document = _Word.App.ActiveDocument
            ' With no inline or floating shape, the count check fails at once. Otherwise exactly
            ' one pic:cNvPr element whose name passes BeginWith with "図 " is required, and a
            ' missing name attribute raises into the catch.
            If doc.InlineShapes.Count <> 0 Or doc.Shapes.Count <> 0 Then
                Dim xmlDoc As XmlDocument = New XmlDocument()
                Dim nt As XmlNameTable = xmlDoc.NameTable
                Dim nsManager As XmlNamespaceManager = New XmlNamespaceManager(nt)
                clsXml.AddNamespace(nsManager)
                xmlDoc.LoadXml(doc.WordOpenXML)
                Dim nodes As XmlNodeList = xmlDoc.SelectNodes("//pic:cNvPr", nsManager)
                Dim picCount As Integer = 0
                For Each n As XmlNode In nodes
                    If BeginWith(n.Attributes("name").Value, "図 ") Then
                        picCount += 1
                    End If
                Next
                result.AddResult(picCount = 1)
            Else
                result.AddResult(False)
            End If

            If doc.InlineShapes.Count <> 0 Then
                ' picIndex ends on the last inline shape of picture type. With pictures at inline
                ' shapes 2 and 4, only shape 4 is checked, and a document with only floating
                ' pictures fails here.
                Dim picIndex As Integer = 0
                For idx As Integer = 1 To doc.InlineShapes.Count
                    If doc.InlineShapes(idx).Type = WdInlineShapeType.wdInlineShapePicture Then
                        picIndex = idx
                    End If
                Next
                If picIndex > 0 Then
                    result.AddResult(doc.InlineShapes(picIndex).Type = WdInlineShapeType.wdInlineShapePicture)
                    result.AddResult(doc.InlineShapes(picIndex).Line.Weight = 15.0)
                    result.AddResult(doc.InlineShapes(picIndex).Line.ForeColor.RGB = 16777215)
                    result.AddResult(doc.InlineShapes(picIndex).Shadow.OffsetX = -3.2766082F)
                    result.AddResult(doc.InlineShapes(picIndex).Shadow.OffsetY = -2.2943058F)
                    ' tableEnd comes from the last table with 2 columns and 4 rows. The picture's
                    ' range must start exactly where that table ends, so nothing may sit between
                    ' them.
                    Dim tableEnd As Integer = 0
                    If doc.Tables.Count >= 1 Then
                        For t As Integer = 1 To doc.Tables.Count
                            If doc.Tables(t).Columns.Count = 2 And doc.Tables(t).Rows.Count = 4 Then
                                tableEnd = doc.Tables(t).Range.End
                            End If
                        Next
                    End If
                    If tableEnd > 0 Then
                        result.AddResult(tableEnd = doc.InlineShapes(picIndex).Range.Start)
                    Else
                        result.AddResult(False)
                    End If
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
        Return result.IsRight
    End Function
End Class
