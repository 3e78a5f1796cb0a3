' Grades document protection: the active document must allow only tracked revisions and must
' unlock with the password "abc" but not with an empty one. After each successful unprotect, the
' document is protected again with the type read at the start and the same password. The undo
' history is cleared at the end.
Imports Microsoft.Office.Interop.Word

Public Class Q2_30
    Inherits Q2Base
    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ230")
    ''' <summary>
    ''' 採点処理
    ''' </summary>
    ''' <returns></returns>
    Protected Overrides Function Mark() As Boolean
        Dim clsResult = New clsResult

        logger.Info("QE01")

        Try
            Dim doc = _Word.App.ActiveDocument


            Dim isProtectPassword As Boolean = False
            Dim protType As Microsoft.Office.Interop.Word.WdProtectionType

            protType = _Word.App.ActiveDocument.ProtectionType
            clsResult.AddResult(doc.ProtectionType = WdProtectionType.wdAllowOnlyRevisions)

            Try
                ' If the empty password unlocks the document, a failure is recorded and protection
                ' is restored. The exception from a refused password is swallowed, so the "abc"
                ' attempt below still runs.
                doc.Unprotect("")
                isProtectPassword = True
                clsResult.AddResult(False)
                doc.Protect(protType, , "")
            Catch ex As Exception

            End Try

            Try
                If Not isProtectPassword Then
                    doc.Unprotect("abc")
                    clsResult.AddResult(True)

                    doc.Protect(protType, , "abc")

                End If

            Catch ex As Exception
                clsResult.AddResult(False)
            End Try

            'データ保存後に文書を再保護してない状態となってるため
            'クリアする
            doc.UndoClear()
        Catch ex As Exception
            logger.Warn("QE03")
            clsResult.AddResult(False)
        End Try

        logger.Info("QE02")
        Return clsResult.IsRight
    End Function

End Class
