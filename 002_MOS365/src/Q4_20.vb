''' <summary>
''' Verifies the first footnote of the active document. Its text must equal the expected sentence,
''' and only then is the text just before its reference mark compared with the expected label. A
''' document with no footnotes records a failure.
''' </summary>
Public Class Q4_20
    Inherits Q4Base
    Private logger As log4net.ILog
    Sub New()
        logger = log4net.LogManager.GetLogger("LQ420")
    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim app As New clsResult
        logger.Info("QE01")

        Try
            Dim doc = _Word.App.ActiveDocument
            If doc.Footnotes.Count >= 1 Then
                Dim fn = doc.Footnotes.Item(1)
                app.AddResult(fn.Range.Text = "祝日の場合は開館し、翌日休館します。")
                If app.IsRight Then
                    Dim fno = fn.Reference.Start
                    ' Takes the seven characters that end at the reference mark's start position
                    ' and compares them through CompStr.
                    app.AddResult(CompStr(doc.Range(fno - 7, fno).Text, "休館日" & vbTab & "月曜日" & ChrW(2) & vbCr))
                End If
            Else
                app.AddResult(False)
            End If
        Catch ex As Exception
            logger.Warn("QE03")
            app.AddResult(False)
        End Try

        logger.Info("QE02")
        Return app.IsRight
    End Function
End Class
