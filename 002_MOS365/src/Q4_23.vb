' Checks the first SmartArt graphic among the active document's inline shapes for its layout
' category, layout name and colour scheme. If the selection sits in the comments story, it first
' tries to leave it by sending Escape, toggles the markup view and saves the file. Only then does
' it inspect the shapes. With no inline shapes a failure is recorded; with inline shapes but no
' SmartArt, no result is added.
Imports Microsoft.Office.Interop

Public Class Q4_23
    Inherits Q4Base
    Private logger As log4net.ILog
    Sub New()
        logger = log4net.LogManager.GetLogger("LQ423")
    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim app As New clsResult
        logger.Info("QE01")

        Try
            If _Word.App.ActiveDocument.ActiveWindow.ActivePane.Selection.StoryType = Word.WdStoryType.wdCommentsStory Then
                Dim i As Integer = 0
                ' Makes at most three Escape attempts, each with a 500 ms pause. _App is enabled
                ' only while the key is sent. The loop stops early once the selection holds no
                ' comments.
                Do Until _Word.App.ActiveDocument.ActiveWindow.ActivePane.Selection.Comments.Count = 0
                    _App.Enabled = True
                    SendEsc()
                    Threading.Thread.Sleep(500)
                    i += 1
                    _App.Enabled = False
                    If i = 3 Then Exit Do
                Loop

                ' Switches ShowRevisionsAndComments off and then on while screen updating is
                ' suspended, leaving the setting on before SaveFile runs.
                _Word.App.ScreenUpdating = False
                _Word.App.ActiveWindow.View.ShowRevisionsAndComments = False
                _Word.App.ActiveWindow.View.ShowRevisionsAndComments = True
                _Word.App.ScreenUpdating = True
                _App.SaveFile()
            End If

            Dim doc = _Word.App.ActiveDocument
            Dim paras = doc.Paragraphs
            If doc.InlineShapes.Count <> 0 Then

                Dim sNo As Integer = 0
                For i = 1 To doc.InlineShapes.Count
                    If doc.InlineShapes(i).Type = Word.WdInlineShapeType.wdInlineShapeSmartArt Then
                        sNo = i
                        Exit For
                    End If
                Next

                If sNo > 0 Then
                    app.AddResult(doc.InlineShapes(sNo).SmartArt.Layout.Category = "list")
                    app.AddResult(doc.InlineShapes(sNo).SmartArt.Layout.Name = "表型リスト")
                    app.AddResult(doc.InlineShapes(sNo).SmartArt.Color.Name = "枠線のみ - 濃色 2")
                End If

            Else
                app.AddResult(False)
            End If
        Catch ex As Exception
            logger.Warn("QE03")
            app.AddResult(False)
        End Try

        logger.Info("QE02")
        Return app.IsRight
    End Function
End Class
