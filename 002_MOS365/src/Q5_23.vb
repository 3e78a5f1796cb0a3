' Grades the labels of a numbered list in the active document. It locates two paragraphs by their
' opening text and checks list strings at fixed paragraph offsets from the first.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Word

Public Class Q5_23
    Inherits Q5Base

    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ523")

    Protected Overrides Function Mark() As Boolean
        Dim ret As New clsResult()
        logger.Info("QE01")

        Try
            Dim myDoc As Document = _Word.App.ActiveDocument

            Dim myParas As Paragraphs = myDoc.Paragraphs
            Dim cnt As Integer = myParas.Count

            Dim pNo1 As Integer = 0
            Dim pNo2 As Integer = 0

            ' The scan runs forward without exiting, so each index ends at the last paragraph with
            ' that opening; 0 means none was found.
            For i As Integer = 1 To cnt
                Dim txt As String = myParas(i).Range.Text
                If txt.StartsWith("厚手のなべに") Then
                    pNo1 = i
                End If
                If txt.StartsWith("お好みで") Then
                    pNo2 = i
                End If
            Next

            If pNo1 > 0 Then
                ret.AddResult(myParas(pNo1).Range.ListFormat.ListString = "③")
                ' The offsets expect the ③, ⑥ and ⑨ items three paragraphs apart. Any lookup that
                ' fails inside the Try records False.
                ret.AddResult(myParas(pNo1 + 3).Range.ListFormat.ListString = "⑥")
                ret.AddResult(myParas(pNo1 + 6).Range.ListFormat.ListString = "⑨")
            Else
                ret.AddResult(False)
            End If

            If pNo2 > 0 Then
                ret.AddResult(myParas(pNo2).Range.ListFormat.ListString = "⑩")
            Else
                ret.AddResult(False)
            End If
        Catch ex As Exception
            logger.Warn("QE03")
            ret.AddResult(False)
        End Try

        logger.Info("QE02")
        Return ret.IsRight
    End Function
End Class
