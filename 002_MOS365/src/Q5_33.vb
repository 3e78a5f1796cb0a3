' Grades whether full-width spaces were replaced by half-width ones. It joins the text of every
' w:t element in the document's WordOpenXML, then requires that no full-width space is left and
' that exactly seven half-width spaces exist.
Imports System.Xml

Public Class Q5_33
    Inherits Q5Base

    Dim logger As log4net.ILog = log4net.LogManager.GetLogger("LQ533")

    Protected Overrides Function Mark() As Boolean
        Dim retObj As New clsResult

        logger.Info("QE01")
        Try
            Dim App As Microsoft.Office.Interop.Word.Application
            Dim doc As Microsoft.Office.Interop.Word.Document
            App = _Word.App
            doc = App.ActiveDocument

            Dim strSearch As String = "　"      '全角スペース
            Dim strEndOrWrite As String = " " '半角スペース
            Dim domWordOpenXml As New System.Xml.XmlDocument
            Dim xmlNamespaceMngr As System.Xml.XmlNamespaceManager
            Dim xmlNameTbl As System.Xml.XmlNameTable
            Dim objNodeList As System.Xml.XmlNodeList
            Dim objNode As System.Xml.XmlNode
            Dim strAllText As String = ""
            Dim intLoc As Integer = 0
            Dim intCount As Long

            xmlNameTbl = domWordOpenXml.NameTable
            xmlNamespaceMngr = New System.Xml.XmlNamespaceManager(xmlNameTbl)
            clsXml.AddNamespace(xmlNamespaceMngr)
            domWordOpenXml.LoadXml(doc.WordOpenXML)
            objNodeList = domWordOpenXml.SelectNodes("//w:t", xmlNamespaceMngr)

            ' 設問1.全角スペースが全て半角スペースになっている
            For Each objNode In objNodeList
                ' Tracked deletions are stored as w:delText and not w:t, so deleted text is
                ' excluded. Paragraphs are joined with no separator, which keeps breaks from
                ' adding spaces.
                strAllText = strAllText + objNode.InnerText     'Node内のテキストをつなげる
            Next
            intLoc = 0

            retObj.AddResult((strAllText.IndexOf(strSearch) = -1))        '全角スペースがなくなっていることを確認

            Do
                ' InStr is one-based and returns 0 when nothing is found, and each search starts
                ' one past the previous hit. For example, "a b c" hits at 2 and 4, then gives 0,
                ' so intCount is 2.
                intLoc = InStr(intLoc + 1, strAllText, strEndOrWrite, CompareMethod.Binary)
                If intLoc = 0 Then
                    Exit Do
                Else
                    intCount = intCount + 1
                End If
            Loop

            retObj.AddResult(intCount = 7)   ' 設問2.文中の半角スペースが7箇所ある

        Catch ex As Exception
            logger.Warn("QE03")
            retObj.AddResult(False)
        End Try

        logger.Info("QE02")
        Return retObj.IsRight
    End Function
End Class
