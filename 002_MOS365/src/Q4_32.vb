' Grades the active Word document by locating its first SmartArt inline shape and checking its
' layout category and name, height and quick style. It then checks that the shape starts exactly
' where the "ご予約の流れ" paragraph ends and that it has three nodes with the expected texts. Every
' check adds a result to one clsResult, and each missing piece adds a single False. An exception
' stops the remaining checks but keeps the results added so far, and IsRight decides the return
' value.
Imports log4net
Imports Word = Microsoft.Office.Interop.Word
''' <summary>
''' 新規ドキュメントのスタイル設定
''' </summary>
Public Class Q4_32
    Inherits Q4Base
    Dim logger As ILog = log4net.LogManager.GetLogger("LQ432")
    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult()
        logger.Info("QE01")
        Try
            Dim doc = _Word.App.ActiveDocument
            Dim ps = doc.Paragraphs
            If doc.InlineShapes.Count <> 0 Then
                Dim num As Integer = 0
                For i = 1 To doc.InlineShapes.Count
                    ' Only the first SmartArt shape in index order is graded. If there is none,
                    ' num stays 0 and the branch at 57 records False.
                    If doc.InlineShapes.Item(i).Type = Word.WdInlineShapeType.wdInlineShapeSmartArt Then
                        num = i
                        Exit For
                    End If
                Next i
                If num > 0 Then
                    'スマートアートグラフィックのレイアウト
                    result.AddResult(doc.InlineShapes(num).SmartArt.Layout.Category = "process")
                    '既定のレイアウト：「基本ステップ」
                    result.AddResult(doc.InlineShapes(num).SmartArt.Layout.Name = "基本ステップ")
                    'サイズ
                    result.AddResult(doc.InlineShapes(num).Height = 62.35F)
                    '既定のスタイル：「シンプル」
                    result.AddResult(doc.InlineShapes(num).SmartArt.QuickStyle.Name = "シンプル")
                    '段落
                    '３行目（「ご予約の流れ」の段落）の下にカーソルがあってください
                    Dim num2 As Integer = 0
                    For i = 1 To ps.Count
                        If clsOfficeQuest.CompStr(ps.Item(i).Range.Text, "ご予約の流れ" & vbCr) Then
                            ' The paragraph's End offset includes its trailing vbCr, so a match at
                            ' 43 means the shape begins in the very next paragraph.
                            num2 = ps.Item(i).Range.End
                            Exit For
                        End If
                    Next i
                    If num2 > 0 Then
                        result.AddResult(num2 = doc.InlineShapes(num).Range.Start)
                        Dim sm = doc.InlineShapes(num).SmartArt
                        ' A node count other than three records one False instead of the three
                        ' text comparisons.
                        If sm.Nodes.Count = 3 Then
                            result.AddResult(sm.Nodes(1).TextFrame2.TextRange.Text = "予約フォームに入力して送信")
                            result.AddResult(sm.Nodes(2).TextFrame2.TextRange.Text = "予約センターから電話確認")
                            result.AddResult(sm.Nodes(3).TextFrame2.TextRange.Text = "予約完了")
                        Else
                            result.AddResult(False)
                        End If
                    Else
                        'ご予約の流れの段落がない
                        result.AddResult(False)
                    End If
                Else
                    result.AddResult(False)
                End If
            Else
                result.AddResult(False)
            End If
        Catch ex As Exception
            ' COM failures end up here, for example a shape whose SmartArt or QuickStyle cannot be
            ' read.
            logger.Warn("QE03")
            result.AddResult(False)
        End Try
        logger.Info("QE02")
        Return result.IsRight

    End Function
End Class
