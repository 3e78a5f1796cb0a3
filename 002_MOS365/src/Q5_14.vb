Option Explicit On

Imports log4net
Imports Microsoft.Office.Interop

''' <summary>
''' Checks hidden text. The joined text of every hidden word in the active document must contain the
''' expected note and nothing else except paragraph marks. If hidden text display was off, it is
''' turned on for the scan, and screen updating is suspended during the scan.
''' </summary>
Public Class Q5_14
    Inherits Q5Base

    Dim logger As log4net.ILog = log4net.LogManager.GetLogger("LQ514")

    Protected Overrides Function Mark() As Boolean

        Dim lst As New clsResult()

        logger.Info("QE01")
        Try
            With App.ActiveDocument
                Dim chk_str As String = "【補足】市営地下鉄ブルーラインは、あざみ野駅〜新百合ヶ丘駅間の延伸予定です。"
                Dim ganaStr As New Text.StringBuilder()

                ' The current display setting is saved so that it can be put back after the scan.
                Dim curHiden As Boolean = .ActiveWindow.View.ShowHiddenText
                _Word.App.ScreenUpdating = False
                If curHiden = False Then .ActiveWindow.View.ShowHiddenText = True
                For Each wrd As Word.Range In .Words
                    If wrd.Font.Hidden = True Then
                        ganaStr.Append(wrd.Text)
                    End If
                Next
                lst.AddResult(ganaStr.ToString.Contains(chk_str))
                ' Removing the expected note and every vbCr must leave an empty string, so any
                ' other hidden word fails this check.
                lst.AddResult(String.IsNullOrEmpty(ganaStr.ToString.Replace(chk_str, "").Replace(vbCr, "")))
                If curHiden = False Then .ActiveWindow.View.ShowHiddenText = False
            End With

        Catch ex As Exception
            logger.Warn("QE03")
            lst.AddResult(False)
        Finally
            ' Screen updating is restored in Finally, inside its own Try, so an error here cannot
            ' replace the grade.
            Try
                _Word.App.ScreenUpdating = True
            Catch ex As Exception
            End Try
        End Try
        logger.Info("QE02")

        Return lst.IsRight

    End Function

End Class
