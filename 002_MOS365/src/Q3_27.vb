' Marks a Word column-layout exercise. Every paragraph from the one holding the "■詳細" heading
' through the paragraph after the "第5回：2024/1/5～7" line must use two unevenly spaced columns with
' no separator line, and all other paragraphs must use one column. For non-task runs,
' BeforeProject first copies スノーボード.jpg into the desktop study folder. Mark walks the paragraphs
' once, steered by three flags, and adds a result for each check.
Imports Microsoft.Office.Interop.Word

Public Class Q3_27
    Inherits Q3Base

    Dim logger As log4net.ILog = log4net.LogManager.GetLogger("LQ327")

    Public Overrides Sub BeforeProject(ByVal isTask As Boolean)
        MyBase.BeforeProject(isTask)
        If Not isTask Then
            Dim studyFolder As String = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
            Dim resourcesFolder As String = clsMosBase.GetResourcesFolderPath(3)
            Dim destPath As String = System.IO.Path.Combine(studyFolder, "スノーボード.jpg")
            ' File.Copy without an overwrite flag throws if the image is already in the study
            ' folder.
            System.IO.File.Copy(System.IO.Path.Combine(resourcesFolder, "スノーボード.jpg"), destPath)
        End If
    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim result As clsResult = New clsResult()
        logger.Info("QE01")
        Try
            Dim doc As Document = _Word.App.ActiveDocument
            Dim beforeDetail As Boolean = True
            Dim finished As Boolean = False
            Dim lastFound As Boolean = False
            Dim paras As Paragraphs = doc.Paragraphs
            For idx As Integer = 1 To paras.Count
                Dim text As String = paras(idx).Range.Text
                Dim cols As TextColumns = paras(idx).Range.PageSetup.TextColumns
                ' The paragraph text ends in vbCr, so this finds the paragraph ending with the
                ' heading. That heading paragraph is itself already checked as two-column.
                If beforeDetail And 0 <= text.IndexOf("■詳細" & vbCr) Then
                    beforeDetail = False
                End If
                If Not beforeDetail And Not finished Then
                    result.AddResult(cols.Count = 2)
                    result.AddResult(Not CBool(cols.EvenlySpaced))
                    result.AddResult(cols.LineBetween = 0)
                    result.AddResult(cols(1).Width = 295.25F)
                    result.AddResult(cols(2).Width = 137.0F)
                Else
                    result.AddResult(cols.Count = 1)
                    result.AddResult(cols(1).Width = 453.5F)
                End If
                ' Order matters here: finished is set one paragraph after lastFound. For example,
                ' with 第5回 at paragraph 20, paragraphs 20 and 21 get the two-column checks and 22
                ' onward must be one column.
                If lastFound And Not finished Then
                    finished = True
                End If
                If Not lastFound And Not finished And 0 <= text.IndexOf("第5回：2024/1/5～7") Then
                    lastFound = True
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
