' Grades a Word task on a table of contents and, outside task mode, stages a bus.glb resource file
' for it. BeforeProject copies the file from resource folder 5 into the study folder on the
' desktop, and AfterProject deletes it again; both do this only when isTask is False. Mark reads
' the active document through _Word and adds each check to a clsResult, whose IsRight value is the
' verdict. Any exception adds a single False instead.
Imports System.IO
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Word

Public Class Q5_16
    Inherits Q5Base

    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ516")

    ''' <summary>
    ''' The base setup runs first in both modes; the copy follows it only for a non-task run.
    ''' </summary>
    Public Overrides Sub BeforeProject(isTask As Boolean)
        MyBase.BeforeProject(isTask)
        If Not isTask Then
            Dim myDocumentFolder As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory)
            Dim folderPath As String = Path.Combine(myDocumentFolder, _StudyDocumentsFolderName, _StudyFolderName)

            Dim glbFilePath As String = Path.Combine(GetResourcesFolderPath(5), "bus.glb")
            Dim movedGlbFile As String = Path.Combine(folderPath, "bus.glb")

            ' A missing source file is skipped silently, so the project still opens without the
            ' model.
            If File.Exists(glbFilePath) Then
                CopyFile(glbFilePath, movedGlbFile)
            End If
            ' The one-second pause runs even when nothing was copied.
            Threading.Thread.Sleep(1000)
        End If
    End Sub
    Public Overrides Sub AfterProject(isTask As Boolean)
        If Not isTask Then
            Dim myDocumentFolder As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory)
            Dim folderPath As String = Path.Combine(myDocumentFolder, _StudyDocumentsFolderName, _StudyFolderName)
            Dim movedGlbFile As String = Path.Combine(folderPath, "bus.glb")

            If File.Exists(movedGlbFile) Then
                DeleteFile(movedGlbFile, 0)
            End If
        End If
    End Sub
    Protected Overrides Function Mark() As Boolean
        Dim ret As New clsResult()
        logger.Info("QE01")

        Try
            ret.AddResult(_Word.App.ActiveWindow.View.ShowFieldCodes = False)

            Dim myDoc As Document = _Word.App.ActiveDocument
            Dim myparas As Paragraphs = myDoc.Paragraphs
            Dim myParasCnt As Integer = myparas.Count

            ' i stays 0 unless some paragraph matches "<CONTENTS>"; the first match wins.
            Dim i As Integer = 0
            For j As Integer = 1 To myParasCnt
                If CompStr(myparas(j).Range.Text, "<CONTENTS>") Then
                    i = j
                    Exit For
                End If
            Next

            ' Both a table of contents and the marker paragraph are required; without either, only
            ' a single False is recorded.
            If myDoc.TablesOfContents.Count >= 1 And i > 0 Then
                Dim tableOfContents As TableOfContents = myDoc.TablesOfContents.Item(1)
                ret.AddResult(tableOfContents.RightAlignPageNumbers = False)
                ret.AddResult(tableOfContents.TabLeader = WdTabLeader.wdTabLeaderSpaces)


                ' If no style has the local name 目次 2, none of its five font checks is added. Word
                ' reports True as -1, so the style must be italic and not bold.
                For Each Item As Style In _Word.App.ActiveDocument.Styles
                    Select Case Item.NameLocal
                        Case "目次 2"
                            ret.AddResult(Item.Font.Color = WdColor.wdColorAutomatic)
                            ret.AddResult(Item.Font.Bold = 0)
                            ret.AddResult(Item.Font.Italic = -1)
                            ret.AddResult(Item.Font.Size = 10.0#)
                            ret.AddResult(Item.Font.Name = "游明朝")
                    End Select
                Next

                ' The table must start exactly at character offset 24 of the document.
                ret.AddResult(tableOfContents.Range.Start = 24)
                ret.AddResult(tableOfContents.LowerHeadingLevel = 2)
                ret.AddResult(tableOfContents.UpperHeadingLevel = 1)
                ret.AddResult(tableOfContents.IncludePageNumbers = False)

                ' Seven paragraphs are expected in the table's range, and any other count fails.
                ' Only paragraphs 2 to 6 are matched by their leading text.
                If tableOfContents.Range.Paragraphs.Count = 7 Then
                    ret.AddResult(BeginWith(tableOfContents.Range.Paragraphs(2).Range.Text, "■ツアー内容"))
                    ret.AddResult(BeginWith(tableOfContents.Range.Paragraphs(3).Range.Text, "■集合・解散場所"))
                    ret.AddResult(BeginWith(tableOfContents.Range.Paragraphs(4).Range.Text, "■旅程表"))
                    ret.AddResult(BeginWith(tableOfContents.Range.Paragraphs(5).Range.Text, "■当日緊急連絡先"))
                    ret.AddResult(BeginWith(tableOfContents.Range.Paragraphs(6).Range.Text, "■その他"))
                Else
                    ret.AddResult(False)
                End If
            Else
                ret.AddResult(False)
            End If
        Catch ex As Exception
            logger.Warn("QE03")
            ret.AddResult(False)
        End Try

        logger.Info("QE02")
        Return ret.IsRight
    End Function
End Class
