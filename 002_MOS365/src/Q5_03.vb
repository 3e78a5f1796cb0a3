' Checks the outline levels of a bulleted list in the active document. It finds five paragraphs by
' their text, one after another. The first, second, fourth and fifth must be at list level 2, and
' the third, a heading, at level 1. The paragraph just before the first match must also be at
' level 1. Each search starts at the index where the previous one matched, so the paragraphs must
' appear in document order. Once any check fails, the later searches are skipped.
Option Explicit On

Imports log4net
Imports Microsoft.Office.Interop

Public Class Q5_03
    Inherits Q5Base

    Dim logger As log4net.ILog = log4net.LogManager.GetLogger("LQ503")

    Protected Overrides Function Mark() As Boolean

        Dim lst As New clsResult()

        logger.Info("QE01")
        Try
            With App.ActiveDocument.Paragraphs
                Dim point1 As Integer = 0
                Dim point2 As Integer = 0
                Dim point3 As Integer = 0
                Dim point4 As Integer = 0
                Dim point5 As Integer = 0
                ' The count is read once, so every search loop uses the same upper bound.
                Dim cnt As Integer = .Count

                For i = 1 To cnt
                    If clsOfficeQuest.CompStr(.Item(i).Range.Text, "富士宮やきそば（第1回・第2回）：約217億円（2001年～2006年）") Then
                        point1 = i
                        Exit For
                    End If
                Next

                If point1 > 0 Then
                    ' ListLevelNumber is converted to text and compared with "2" rather than
                    ' compared as a number.
                    lst.AddResult(CStr(.Item(point1).Range.ListFormat.ListLevelNumber) = "2")
                    ' The item directly before the first match must be its level-1 parent.
                    lst.AddResult(CStr(.Item(point1 - 1).Range.ListFormat.ListLevelNumber) = "1")
                Else
                    lst.AddResult(False)
                End If

                ' Each later stage runs only while every result so far holds. After a failure, the
                ' later point values stay 0 and their searches never run.
                If lst.IsRight Then
                    For i = point1 To cnt
                        If clsOfficeQuest.CompStr(.Item(i).Range.Text, "厚木シロコロ・ホルモン（第3回）：約30億円（2008年11月～2009年1月）※退会した団体") Then
                            point2 = i
                            Exit For
                        End If
                    Next

                    If point2 > 0 Then
                        lst.AddResult(CStr(.Item(point2).Range.ListFormat.ListLevelNumber) = "2")
                    Else
                        lst.AddResult(False)
                    End If
                End If

                If lst.IsRight Then
                    For i = point2 To cnt
                        ' This is the only target string written with its trailing vbCr paragraph
                        ' mark.
                        If clsOfficeQuest.CompStr(.Item(i).Range.Text, "B-1グランプリ開催地域の経済効果（試算）" & vbCr) Then
                            point3 = i
                            Exit For
                        End If
                    Next

                    If point3 > 0 Then
                        lst.AddResult(CStr(.Item(point3).Range.ListFormat.ListLevelNumber) = "1")
                    Else
                        lst.AddResult(False)
                    End If
                End If

                If lst.IsRight Then
                    ' The search starts at the previous match itself rather than after it, so
                    ' document order is enforced without skipping any paragraph.
                    For i = point3 To cnt
                        If clsOfficeQuest.CompStr(.Item(i).Range.Text, "第4回B-1グランプリ（秋田県横手市）：約13億円") Then
                            point4 = i
                            Exit For
                        End If
                    Next

                    If point4 > 0 Then
                        lst.AddResult(CStr(.Item(point4).Range.ListFormat.ListLevelNumber) = "2")
                    Else
                        lst.AddResult(False)
                    End If
                End If

                If lst.IsRight Then
                    For i = point4 To cnt
                        If clsOfficeQuest.CompStr(.Item(i).Range.Text, "第5回B-1グランプリ（神奈川県厚木市）：約36億円（大会開催中2日間）") Then
                            point5 = i
                            Exit For
                        End If
                    Next

                    If point5 > 0 Then
                        lst.AddResult(CStr(.Item(point5).Range.ListFormat.ListLevelNumber) = "2")
                    Else
                        lst.AddResult(False)
                    End If
                End If

            End With

        Catch ex As Exception
            logger.Warn("QE03")
            lst.AddResult(False)
        End Try
        logger.Info("QE02")

        Return lst.IsRight

    End Function

End Class
