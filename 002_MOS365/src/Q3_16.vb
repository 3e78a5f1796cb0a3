' Marks a Word task by finding paragraphs whose whole text is one of two headings, and checking
' that each one is bold, blue, 11 pt, in the named font and has zero left and right indent. Each
' check goes into a clsResult, and Mark returns its IsRight. An exception adds a single False
' instead.
Imports Microsoft.Office.Interop

Public Class Q3_16
    Inherits Q1Base

    Private logger As log4net.ILog

    Public Sub New()
        logger = log4net.LogManager.GetLogger("LQ104")
    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim objResult As New clsResult
        logger.Info("QE01")
        Try
            Dim Paras As Microsoft.Office.Interop.Word.Paragraphs = _Word.App.ActiveDocument.Paragraphs
            Dim ParasCnt As Integer = Paras.Count

            For i As Integer = 1 To ParasCnt
                ' Range.Text ends with the paragraph mark, so both cases carry vbCr. A range with
                ' mixed formatting returns Word's undefined value and fails these comparisons.
                Select Case Paras(i).Range.Text
                    Case "被験者数" & vbCr, "被験者の条件" & vbCr
                        objResult.AddResult(Paras(i).Range.Font.Bold = True)
                        objResult.AddResult(Paras(i).Range.Font.ColorIndex = Word.WdColorIndex.wdBlue)
                        objResult.AddResult(Paras(i).Range.Font.Size = 11)
                        objResult.AddResult(Paras(i).Range.Font.Name = "游ゴシック")
                        objResult.AddResult(Paras(i).LeftIndent = 0)
                        objResult.AddResult(Paras(i).RightIndent = 0)
                End Select
            Next
        Catch ex As Exception
            logger.Warn("QE03")
            objResult.AddResult(False)
        End Try
        logger.Info("QE02")
        Return objResult.IsRight

    End Function

End Class
