''' <summary>
''' Grades list numbering in two lists. It finds the paragraphs that begin with サーモン and 赤、白ワイン and
''' checks that numbering starts at "1." at each of them. It then checks that the numbering runs on
''' through fixed paragraph offsets. A missing start paragraph records a failure.
''' </summary>
Public Class Q5_35
    Inherits Q5Base

    Dim logger As log4net.ILog = log4net.LogManager.GetLogger("LQ535")

    Protected Overrides Function Mark() As Boolean
        Dim retObj As New clsResult

        logger.Info("QE01")

        Try
            Dim App As Microsoft.Office.Interop.Word.Application
            Dim doc As Microsoft.Office.Interop.Word.Document
            App = _Word.App
            doc = App.ActiveDocument

            If doc.Tables.Count >= 1 Then
                Dim tableIdx As Integer
                tableIdx = 1
                Dim table As Microsoft.Office.Interop.Word.Table
                table = doc.Tables(tableIdx)
            End If

            Dim para As Microsoft.Office.Interop.Word.Paragraphs
            para = doc.Paragraphs
            Dim cntPara As Integer = para.Count

            Dim paraThisWeek As Integer = 0
            Dim paraNextWeek As Integer = 0
            For parameter As Integer = 1 To cntPara
                Dim text As String = para(parameter).Range.Text
                ' When several paragraphs share a prefix, the last one is kept as the start of
                ' that list.
                If text.StartsWith("サーモン") Then
                    paraThisWeek = parameter
                End If
                If text.StartsWith("赤、白ワイン") Then
                    paraNextWeek = parameter
                End If
            Next

            If paraThisWeek > 0 Then
                retObj.AddResult(para(paraThisWeek).Range.ListFormat.ListString = "1.")           '設問1
                ' The offsets assume one paragraph per item; for example, the fifth item is the
                ' start plus 4 and must show "5.". An offset past the last paragraph throws, and
                ' the catch records a failure.
                retObj.AddResult(para(paraThisWeek + 4).Range.ListFormat.ListString = "5.")       '設問2
                retObj.AddResult(para(paraThisWeek + 8).Range.ListFormat.ListString = "9.")       '設問3
            Else
                retObj.AddResult(False)
            End If

            If paraNextWeek > 0 Then
                ' The second list has to start again at "1." instead of continuing the first
                ' list's numbering.
                retObj.AddResult(para(paraNextWeek).Range.ListFormat.ListString = "1.")           '設問4
                retObj.AddResult(para(paraNextWeek + 2).Range.ListFormat.ListString = "3.")       '設問5
                retObj.AddResult(para(paraNextWeek + 4).Range.ListFormat.ListString = "5.")       '設問6
            Else
                retObj.AddResult(False)
            End If

        Catch ex As Exception
            logger.Warn("QE03")
            retObj.AddResult(False)
        End Try

        logger.Info("QE02")
        Return retObj.IsRight
    End Function
End Class
