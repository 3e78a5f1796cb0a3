Option Explicit On

Imports log4net
Imports Microsoft.Office.Interop

''' <summary>
''' Requires exactly one table. It then finds the paragraph holding the form label and address
''' separated by a tab. The very next paragraph must be the mail label and address separated by a
''' tab, ending with its paragraph mark.
''' </summary>
Public Class Q5_15
    Inherits Q5Base

    Dim logger As log4net.ILog = log4net.LogManager.GetLogger("LQ515")

    Protected Overrides Function Mark() As Boolean

        Dim lst As New clsResult()

        logger.Info("QE01")
        Try
            With App.ActiveDocument
                ' With zero or several tables the grade fails without any search.
                If .Tables.Count = 1 Then

                    With .Paragraphs
                        Dim pt As Integer = 0
                        For i = 1 To .Count
                            If clsOfficeQuest.CompStr(.Item(i).Range.Text, "フォーム," & vbTab & "https://akanedai.xx.xx") Then
                                pt = i
                                Exit For
                            End If
                        Next

                        If pt > 0 Then
                            lst.AddResult(clsOfficeQuest.CompStr(.Item(pt).Range.Text, "フォーム," & vbTab & "https://akanedai.xx.xx"))
                            ' The mail line must be the paragraph directly after the match, so any
                            ' line between them fails. If the match is the last paragraph, reading
                            ' pt + 1 throws, and the Catch block records a failure.
                            lst.AddResult(clsOfficeQuest.CompStr(.Item(pt + 1).Range.Text, "メール," & vbTab & "info-akanedai＠xx.xx" & vbCr))
                        Else
                            lst.AddResult(False)
                        End If

                    End With

                Else
                    lst.AddResult(False)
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
