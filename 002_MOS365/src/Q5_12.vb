Option Explicit On

Imports log4net
Imports Microsoft.Office.Interop

''' <summary>
''' Checks line spacing paragraph by paragraph. The three paragraphs that start with the listed
''' texts must have 13.8 pt spacing, and every other paragraph 12 pt. At the first paragraph that
''' breaks the rule it returns False directly, so the closing log message is not written on that
''' path.
''' </summary>
Public Class Q5_12
    Inherits Q5Base

    Dim logger As log4net.ILog = log4net.LogManager.GetLogger("LQ512")

    Protected Overrides Function Mark() As Boolean

        Dim flg As Boolean = True

        Dim lst As New clsResult()

        logger.Info("QE01")
        Try
            With App.ActiveDocument.Paragraphs
                For i = 1 To .Count
                    Dim strw As String = .Item(i).Range.Text
                    Dim flgp As Boolean = False
                    ' Paragraphs are matched only by their opening text. Any other paragraph,
                    ' including empty ones, must have 12 pt spacing.
                    If strw.StartsWith("当社が自信をもって") _
                        OrElse strw.StartsWith("横浜市には、山下公園、赤レンガ倉庫、") _
                        OrElse strw.StartsWith("気になる物件がございましたら、お気軽にご連絡ください。") _
                   Then

                        flgp = True

                    End If

                    If flgp Then
                        If flgp = flg Then
                            lst.AddResult(.Item(i).LineSpacing = 13.8!)
                        End If
                    Else
                        lst.AddResult(.Item(i).LineSpacing = 12)
                    End If

                    ' Exiting here stops at the first mismatch instead of scanning the remaining
                    ' paragraphs.
                    If Not lst.IsRight Then
                        Return False
                    End If

                Next
            End With

        Catch ex As Exception
            logger.Warn("QE03")
            lst.AddResult(False)
        End Try
        logger.Info("QE02")

        Return lst.IsRight

    End Function

End Class
