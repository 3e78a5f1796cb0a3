' Grades the first table's content. It splits the table's Range.Text on carriage returns, strips
' end-of-cell marks from each piece and compares the pieces in order to a fixed expected list. A
' book title passes whether it uses one prefix word or the other.
Imports Microsoft.Office.Interop

Public Class Q1_18
    Inherits Q1Base
    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ118")
    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        logger.Info("QE01")
        Try
            Dim doc As Word.Document = _Word.App.ActiveDocument
            ' Each row contributes five pieces, four cell values and one empty piece for the row
            ' end, and one final empty piece follows the last vbCr, giving 31 entries.
            Dim check As String() = New String() {"書籍名", "定価", "販売数", "合計金額", "",
                                        "お財布にも体にも優しいランチをあなたに",
                                             "1,800", "1,330", "2,394,000", "",
                                        "【新発売】かんたんクッキング大全集",
                                             "1,800", "1,076", "1,936,800", "",
                                        "【新発売】有機野菜を楽しく学ぶ",
                                             "1,200", "1,540", "1,848,000", "",
                                        "マリアージュなおつまみレシピ100",
                                             "1,000", "548", "548,000", "",
                                        "毎日スープでほっこり暮らそう",
                                             "1,000", "417", "417,000", "",
                                        ""}
            If doc.Tables.Count >= 1 Then
                ' Splitting on vbCr leaves each cell's ChrW(7) at the start of the next piece, so
                ' it is removed before comparing.
                Dim cells() As String = Split(doc.Tables(1).Range.Text, vbCr, -1, vbBinaryCompare)
                For p As Integer = 0 To cells.Length - 1
                    cells(p) = cells(p).Replace(ChrW(7), "")
                    ' If the table yields more pieces than check holds, the index throws and the
                    ' catch records False.
                    result.AddResult(cells(p) = check(p) OrElse cells(p) = check(p).Replace("新発売", "新刊"))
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
