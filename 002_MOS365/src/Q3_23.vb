' Marks a SmartArt task, first handling a selection left in the comments story. Up to three
' SendEsc attempts are made half a second apart, the comment view is switched off and on with
' screen updating suspended, and the file is saved. The first inline SmartArt whose layout
' category is list is then checked. It must have the given layout name and must start exactly
' where a given paragraph ends. It must hold three nodes, each with one child of given text. None
' of those six strings may remain in the main text.
Imports Microsoft.Office.Interop.Word

Public Class Q3_23
    Inherits Q3Base

    Private logger As log4net.ILog

    Public Sub New()
        logger = log4net.LogManager.GetLogger("LQ323")
    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim objResult As New clsResult
        logger.Info("QE01")
        Try
            'コメント削除
            If _Word.App.ActiveDocument.ActiveWindow.ActivePane.Selection.StoryType = Microsoft.Office.Interop.Word.WdStoryType.wdCommentsStory Then
                Dim delcmt As Integer = 0
                ' The loop ends when the selection holds no comments, or after the third attempt.
                ' For example, if one comment remains each time, delcmt reaches 3 on the third
                ' pass and Exit While leaves the loop. _App.Enabled is True only while SendEsc
                ' runs, and it is False again on every way out.
                While _Word.App.ActiveDocument.ActiveWindow.ActivePane.Selection.Comments.Count <> 0
                    _Word.App.ActiveDocument.Activate()
                    _App.Enabled = True
                    SendEsc() 'コメント前のスレッドにカーソル移動
                    Threading.Thread.Sleep(500)
                    delcmt += 1
                    If delcmt = 3 Then
                        _App.Enabled = False
                        Exit While
                    End If
                    _App.Enabled = False
                End While
                ' ScreenUpdating is off while ShowRevisionsAndComments is switched to False and
                ' then to True, so the window ends with comments shown.
                _Word.App.ScreenUpdating = False
                _Word.App.ActiveWindow.View.ShowRevisionsAndComments = False 'コメントを非表示
                _Word.App.ActiveWindow.View.ShowRevisionsAndComments = True 'コメントを表示
                _Word.App.ScreenUpdating = True
                _App.SaveFile()
            End If

            Dim doc As Microsoft.Office.Interop.Word.Document = _Word.App.ActiveDocument
            Dim Paras As Microsoft.Office.Interop.Word.Paragraphs = doc.Paragraphs
            'SmartArt
            If doc.InlineShapes.Count <> 0 Then
                Dim index As Integer = 0
                For i As Integer = 1 To doc.InlineShapes.Count
                    ' HasSmartArt is tested first, and AndAlso short-circuits, so SmartArt is only
                    ' read on shapes that have one. Exit For keeps the first match.
                    If doc.InlineShapes(i).HasSmartArt AndAlso doc.InlineShapes(i).SmartArt.Layout.Category = "list" Then
                        index = i
                        Exit For
                    End If
                Next

                If index > 0 Then
                    objResult.AddResult(doc.InlineShapes(index).SmartArt.Layout.Name = "縦方向リスト")

                    Dim Para_end As Integer = 0
                    Dim ParaCnt As Integer = Paras.Count
                    For i As Integer = 1 To ParaCnt
                        If clsOfficeQuest.CompStr(Paras(i).Range.Text, "代表的な著作者人格権には、次のようなものがあります。") Then
                            ' The paragraph's Range.End includes its mark, so the next check
                            ' passes only when the SmartArt's range begins at the very next
                            ' position, directly after that paragraph.
                            Para_end = Paras(i).Range.End
                            Exit For
                        End If
                    Next
                    If Para_end > 0 Then
                        objResult.AddResult(Para_end = doc.InlineShapes(index).Range.Start)
                        With doc.InlineShapes(index).SmartArt
                            ' Each of the three top nodes must have exactly one child node. When
                            ' that fails, False is recorded in place of the child's text check.
                            If .Nodes.Count = 3 Then
                                objResult.AddResult(.Nodes(1).TextFrame2.TextRange.Text = "公表権")
                                If Not IsNothing(.Nodes(1).Nodes) AndAlso .Nodes(1).Nodes.Count = 1 Then
                                    objResult.AddResult(.Nodes(1).Nodes(1).TextFrame2.TextRange.Text = "公表時期や方法を決定する権利")
                                Else
                                    objResult.AddResult(False)
                                End If
                                objResult.AddResult(.Nodes(2).TextFrame2.TextRange.Text = "氏名表示権")
                                If Not IsNothing(.Nodes(2).Nodes) AndAlso .Nodes(2).Nodes.Count = 1 Then
                                    objResult.AddResult(.Nodes(2).Nodes(1).TextFrame2.TextRange.Text = "公表時の氏名表示や実名かどうかを決定する権利")
                                Else
                                    objResult.AddResult(False)
                                End If
                                objResult.AddResult(.Nodes(3).TextFrame2.TextRange.Text = "同一性保持権")
                                If Not IsNothing(.Nodes(3).Nodes) AndAlso .Nodes(3).Nodes.Count = 1 Then
                                    objResult.AddResult(.Nodes(3).Nodes(1).TextFrame2.TextRange.Text = "著作物を勝手に改変されない権利")
                                Else
                                    objResult.AddResult(False)
                                End If
                            Else
                                objResult.AddResult(False)
                            End If
                        End With
                    Else
                        objResult.AddResult(False)
                    End If
                    '本文に同じ文字列が残っていないこと
                    objResult.AddResult(doc.Range().Text.IndexOf("公表権") = -1)
                    ' Like the line above, these scans run whether or not the anchor paragraph was
                    ' found, as long as a list SmartArt exists. Each call rebuilds
                    ' doc.Range().Text.
                    objResult.AddResult(doc.Range().Text.IndexOf("公表時期や方法を決定する権利") = -1)
                    objResult.AddResult(doc.Range().Text.IndexOf("氏名表示権") = -1)
                    objResult.AddResult(doc.Range().Text.IndexOf("公表時の氏名表示や実名かどうかを決定する権利") = -1)
                    objResult.AddResult(doc.Range().Text.IndexOf("同一性保持権") = -1)
                    objResult.AddResult(doc.Range().Text.IndexOf("著作物を勝手に改変されない権利") = -1)

                Else
                    objResult.AddResult(False)
                End If
            Else
                objResult.AddResult(False)
            End If
        Catch ex As Exception
            logger.Warn("QE03")
            objResult.AddResult(False)
        End Try
        logger.Info("QE02")
        Return objResult.IsRight

    End Function

End Class
