' Marks a SmartArt task. It finds two list-category SmartArt graphics among the inline shapes by
' their alternative text. The second must have four nodes. The first must use the expected layout,
' sit right after its heading paragraph, and hold four nodes, each with one expected child text.
' Each check feeds a clsResult, and any missing piece or exception adds a failure.
Option Strict On
Option Explicit On

Public Class Q2_17
  Inherits Q2Base
  Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ217")

  Protected Overrides Function Mark() As Boolean
    Dim ret As New clsResult
    logger.Info("QE01")
    Try

      With _Word.App.ActiveDocument
        Dim prgs As Microsoft.Office.Interop.Word.Paragraphs = .Paragraphs

        'スマートアートオブジェクトを確認
        If .InlineShapes.Count <> 0 Then
          ' Word collections are 1-based, so 0 means not found. If several shapes match, the later
          ' index wins.
          Dim sa1 As Integer = 0
          Dim sa2 As Integer = 0
          For shi As Integer = 1 To .InlineShapes.Count
            If Not .InlineShapes(shi).HasSmartArt Then Continue For
            If .InlineShapes(shi).SmartArt.Layout.Category = "list" AndAlso .InlineShapes(shi).AlternativeText = "パスワードの設定" Then
              sa1 = shi
            ElseIf .InlineShapes(shi).SmartArt.Layout.Category = "list" AndAlso .InlineShapes(shi).AlternativeText = "パスワードの管理" Then
              sa2 = shi
            End If
          Next
          If sa1 > 0 AndAlso sa2 > 0 Then

            'スマートアート2の図形数を確認
            ret.AddResult(.InlineShapes(sa2).SmartArt.Nodes.Count = 4)

            'レイアウトの種類を確認
            ret.AddResult(.InlineShapes(sa1).SmartArt.Layout.Name = "縦方向箇条書きリスト")

            ' spos takes the End of the first matching heading paragraph, which is where the next
            ' content begins.
            Dim spos As Integer = 0
            For prgi As Integer = 1 To prgs.Count Step 1
              If CompStr(prgs(prgi).Range.Text, "（1）パスワードの設定") = True Then
                spos = prgs(prgi).Range.End
                Exit For
              End If
            Next
            If spos > 0 Then
              ' Equal offsets mean the graphic sits directly after the heading. For example, a
              ' heading ending at 120 needs the shape's Range.Start to be 120.
              ret.AddResult(spos = .InlineShapes(sa1).Range.Start)

              With .InlineShapes(sa1).SmartArt
                ' Node texts are compared only when exactly four top-level nodes exist; any other
                ' count adds a single failure.
                If .Nodes.Count = 4 Then
                  ret.AddResult(.Nodes(1).TextFrame2.TextRange.Text = "身近な情報をパスワードに使わない")
                  ' Nodes is tested for Nothing before Count. Each top-level node must carry
                  ' exactly one child whose full text matches.
                  If IsNothing(.Nodes(1).Nodes) = False AndAlso .Nodes(1).Nodes.Count = 1 Then
                    ret.AddResult(.Nodes(1).Nodes(1).TextFrame2.TextRange.Text = "名前や生年月日、電話番号など、本人の個人情報から簡単に推測できるものや、辞書に載っている単語などは使わないようにします。")
                  Else
                    ret.AddResult(False)
                  End If

                  ret.AddResult(.Nodes(2).TextFrame2.TextRange.Text = "パスワードを同じにしない")
                  If IsNothing(.Nodes(2).Nodes) = False AndAlso .Nodes(2).Nodes.Count = 1 Then
                    ret.AddResult(.Nodes(2).Nodes(1).TextFrame2.TextRange.Text = "パスワードは様々な場面で使用します。パソコンを利用するときや業務システムを利用するとき、サーバーにアクセスするときなど、それぞれ異なるパスワードを設定します。")
                  Else
                    ret.AddResult(False)
                  End If

                  ret.AddResult(.Nodes(3).TextFrame2.TextRange.Text = "適切な長さの文字数で付ける")
                  If IsNothing(.Nodes(3).Nodes) = False AndAlso .Nodes(3).Nodes.Count = 1 Then
                    ret.AddResult(.Nodes(3).Nodes(1).TextFrame2.TextRange.Text = "短いパスワードは見破られる可能性が高いので、8文字以上のパスワードを設定します。文字列が長いほど安全性が高くなります。")
                  Else
                    ret.AddResult(False)
                  End If

                  ret.AddResult(.Nodes(4).TextFrame2.TextRange.Text = "文字の種類を組み合わせる")
                  If IsNothing(.Nodes(4).Nodes) = False AndAlso .Nodes(4).Nodes.Count = 1 Then
                    ret.AddResult(.Nodes(4).Nodes(1).TextFrame2.TextRange.Text = "英字の大文字や小文字、数字、記号などを組み合わせて複雑なものにします。")
                  Else
                    ret.AddResult(False)
                  End If
                Else
                  ret.AddResult(False)
                End If
              End With
            Else
              ret.AddResult(False)
            End If
          Else
            ret.AddResult(False)
          End If
        Else
          ret.AddResult(False)
        End If
      End With
    Catch ex As Exception
      logger.Warn("QE03")
      ret.AddResult(False)
    End Try
    logger.Info("QE02")
    Return ret.IsRight
  End Function
End Class
