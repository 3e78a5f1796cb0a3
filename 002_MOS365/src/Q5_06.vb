' Grades a document in which tracked changes must be resolved: no revisions may remain and change
' tracking must be off. When no revisions remain, it finds the first paragraph that starts with a
' title text and checks paragraphs at fixed offsets below it. One body paragraph must have a set
' length, and seven headings must have no underline. Each offset check also tests the paragraph's
' opening text, so a shifted layout fails the check instead of testing the wrong paragraph.
Option Explicit On

Imports log4net
Imports Microsoft.Office.Interop

Public Class Q5_06
    Inherits Q5Base

    Dim logger As log4net.ILog = log4net.LogManager.GetLogger("LQ506")

    Protected Overrides Function Mark() As Boolean

        Dim lst As New clsResult()

        logger.Info("QE01")
        Try
            With App.ActiveDocument
                lst.AddResult(.Revisions.Count = 0)
                If lst.IsRight Then
                    With .Paragraphs
                        Dim cnt As Integer = .Count
                        Dim pt As Integer = 0
                        For i = 1 To cnt
                            If .Item(i).Range.Text.StartsWith("個人情報に注意しよう") Then
                                pt = i
                                Exit For
                            End If
                        Next

                        If .Item(pt + 2).Range.Text.StartsWith("SNSが普及し、様々な情報を友達から得たり、") Then
                            ' A paragraph's Range.Text includes its closing paragraph mark, so 171
                            ' is the body text plus that mark.
                            lst.AddResult(.Item(pt + 2).Range.Text.Length = 171)
                        Else
                            lst.AddResult(False)
                        End If

                        If .Item(pt + 4).Range.Text.StartsWith("個人情報とは何か") Then
                            ' A range that mixes underlined and plain text does not report
                            ' wdUnderlineNone, so the whole heading must be free of underline.
                            lst.AddResult(.Item(pt + 4).Range.Font.Underline = Word.WdUnderline.wdUnderlineNone)
                        Else
                            lst.AddResult(False)
                        End If

                        ' The offsets +4, +8, +10, +14, +29, +31 and +34 assume the paragraph
                        ' layout below the title. A paragraph added or removed in between moves
                        ' every later target and fails its text check.
                        If .Item(pt + 8).Range.Text.StartsWith("個人情報の取り扱いについて") Then
                            lst.AddResult(.Item(pt + 8).Range.Font.Underline = Word.WdUnderline.wdUnderlineNone)
                        Else
                            lst.AddResult(False)
                        End If

                        If .Item(pt + 10).Range.Text.StartsWith("個人情報保護法とは") Then
                            lst.AddResult(.Item(pt + 10).Range.Font.Underline = Word.WdUnderline.wdUnderlineNone)
                        Else
                            lst.AddResult(False)
                        End If

                        If .Item(pt + 14).Range.Text.StartsWith("利用規約やプライバシーポリシーを確認しよう") Then
                            lst.AddResult(.Item(pt + 14).Range.Font.Underline = Word.WdUnderline.wdUnderlineNone)
                        Else
                            lst.AddResult(False)
                        End If

                        If .Item(pt + 29).Range.Text.StartsWith("｢個人が特定されないか｣を常に意識しよう") Then
                            lst.AddResult(.Item(pt + 29).Range.Font.Underline = Word.WdUnderline.wdUnderlineNone)
                        Else
                            lst.AddResult(False)
                        End If

                        If .Item(pt + 31).Range.Text.StartsWith("断片的な情報から個人を特定できる") Then
                            lst.AddResult(.Item(pt + 31).Range.Font.Underline = Word.WdUnderline.wdUnderlineNone)
                        Else
                            lst.AddResult(False)
                        End If

                        If .Item(pt + 34).Range.Text.StartsWith("スマホで撮影した画像には位置情報が入る") Then
                            lst.AddResult(.Item(pt + 34).Range.Font.Underline = Word.WdUnderline.wdUnderlineNone)
                        Else
                            lst.AddResult(False)
                        End If

                    End With
                End If

                ' This check runs whether or not revisions remain.
                lst.AddResult(Not .TrackRevisions)

            End With

        Catch ex As Exception
            logger.Warn("QE03")
            lst.AddResult(False)
        End Try
        logger.Info("QE02")

        Return lst.IsRight

    End Function

End Class
