' Marks a table task. If the selection is still in a comment, it sends Esc up to three times,
' refreshes the markup view and saves. It then finds a 3-column, 4-row table and checks its full
' text and column widths.
Option Strict On
Option Explicit On

Public Class Q2_24
  Inherits Q2Base
  Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ224")

  Protected Overrides Function Mark() As Boolean
    Dim ret As New clsResult
    logger.Info("QE01")
    Try
      If _Word.App.ActiveDocument.ActiveWindow.ActivePane.Selection.StoryType = Microsoft.Office.Interop.Word.WdStoryType.wdCommentsStory Then
        Dim cnt As Integer = 0
        ' Each attempt enables _App only around SendEsc, then waits 500 ms before the selection is
        ' read again.
        Do While _Word.App.ActiveDocument.ActiveWindow.ActivePane.Selection.Comments.Count <> 0
          _App.Enabled = True
          SendEsc()
          System.Threading.Thread.Sleep(500)
          cnt += 1
          ' After the third attempt, the loop exits with _App disabled.
          _App.Enabled = False
          If cnt = 3 Then Exit Do
        Loop

        ' Turning ShowRevisionsAndComments off and on, with screen updating paused, redraws the
        ' markup view before the file is saved.
        _Word.App.ScreenUpdating = False
        _Word.App.ActiveWindow.View.ShowRevisionsAndComments = False
        _Word.App.ActiveWindow.View.ShowRevisionsAndComments = True
        _Word.App.ScreenUpdating = True

        _App.SaveFile()
      End If

      With _Word.App.ActiveDocument
        If .Tables.Count >= 1 Then
          'A1：C4のテーブルを確認
          Dim ti As Integer = 0
          ' There is no Exit For, so when several tables have 3 columns and 4 rows, the last one
          ' is checked.
          For tbi As Integer = 1 To .Tables.Count Step 1
            If .Tables(tbi).Columns.Count = 3 And .Tables(tbi).Rows.Count = 4 Then
              ti = tbi
            End If
          Next
          If ti > 0 Then
            With .Tables(ti)
              'セル内文字列の位置をチェック
              If .Range.Cells.Count = 12 Then
                ' Each cell ends with vbCr and Chr(7), and each row adds another vbCr and Chr(7)
                ' as its end-of-row mark. So 4 rows of 3 cells give 16 such pairs.
                ret.AddResult(.Range.Text = "順位" & vbCr & Chr(7) & "場所" & vbCr & Chr(7) & "特徴" & vbCr & Chr(7) & vbCr & Chr(7) &
                              "1位" & vbCr & Chr(7) & "パラオ" & Chr(2) & vbCr & Chr(7) & "海洋生物を楽しむならココ！世界中のダイバーが憧れるダイビングエリアです。" & vbCr & Chr(7) & vbCr & Chr(7) &
                              "2位" & vbCr & Chr(7) & "ケアンズ" & vbCr & Chr(7) & "近郊のグレートバリアリーフでは、世界最大のサンゴ礁を楽しめます。" & vbCr & Chr(7) & vbCr & Chr(7) &
                              "3位" & vbCr & Chr(7) & "サイパン" & vbCr & Chr(7) & "潜りやすいポイントが多くビギナーの方にオススメ！" & vbCr & Chr(7) & vbCr & Chr(7))
              End If

              ' Widths are in points and are compared exactly as Single values. They are checked
              ' even when the cell count is not 12.
              ret.AddResult(.Columns(1).Width = 31.8F)
              ret.AddResult(.Columns(2).Width = 52.8F)
              ret.AddResult(.Columns(3).Width = 388.8F)

            End With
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
