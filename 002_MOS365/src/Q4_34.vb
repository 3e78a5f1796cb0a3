' Grades the active document by loading its WordOpenXML package into an XmlDocument and querying
' it with XPath. It requires at least one table, exactly 9 row-height elements each with value
' 411, and exactly 279 cell-width elements each of type auto. These counts cover the whole
' package, not a single table.
Imports log4net
Imports System.Xml
Imports Word = Microsoft.Office.Interop.Word
Imports V = Microsoft.Office.Interop.Word.XlVAlign
Imports H = Microsoft.Office.Interop.Word.XlHAlign
Public Class Q4_34
    Inherits Q4Base
    Dim logger As ILog = log4net.LogManager.GetLogger("LQ434")
    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult()
        logger.Info("QE01")
        Try
            Dim doc = _Word.App.ActiveDocument
            Dim kai As New XmlDocument
            Dim nt = kai.NameTable
            Dim nsmgr As New XmlNamespaceManager(nt)
            ' The w: prefix in the queries below must be resolvable through nsmgr before
            ' SelectNodes runs, or the queries throw.
            clsXml.AddNamespace(nsmgr)
            kai.LoadXml(doc.WordOpenXML)

            If doc.Tables.Count >= 1 Then
                Dim xnl = kai.SelectNodes("//w:trPr/w:trHeight", nsmgr)
                Dim xnl2 = kai.SelectNodes("//w:tcPr/w:tcW", nsmgr)
                '行の高さ
                If xnl.Count = 9 Then
                    For Each xn As XmlNode In xnl
                        ' A missing w:val attribute or a non-numeric value throws, and the Catch
                        ' records False.
                        result.AddResult(CInt(xn.Attributes("w:val").Value) = 411)
                    Next
                Else
                    result.AddResult(False)
                End If

                '最適な幅に自動調整機能をオフ
                If xnl2.Count = 279 Then
                    For Each xn As XmlNode In xnl2
                        result.AddResult(xn.Attributes("w:type").Value = "auto")
                    Next
                Else
                    result.AddResult(False)
                End If
            Else
                result.AddResult(False)
            End If
        Catch ex As Exception
            logger.Warn("QE03")
            result.AddResult(False)
        End Try
        logger.Info("QE02")
        Return result.IsRight

    End Function
End Class
