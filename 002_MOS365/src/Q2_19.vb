' Marks an endnote task. The first endnote's text must match. Only then is the document's
' WordOpenXML parsed to require decimal endnote numbering and the expected term directly before
' the endnote reference.
Option Strict On
Option Explicit On

Public Class Q2_19
  Inherits Q2Base
  Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ219")

  Protected Overrides Function Mark() As Boolean
    Dim ret As New clsResult
    logger.Info("QE01")
    Try

      With _Word.App.ActiveDocument
        Dim prgs As Microsoft.Office.Interop.Word.Paragraphs = .Paragraphs
        Dim myen As Microsoft.Office.Interop.Word.Endnote = Nothing
        '用語の第二注は「記憶媒体」であることを確認
        If .Endnotes.Count >= 1 Then
          myen = _Word.App.ActiveDocument.Endnotes(1)

          ret.AddResult(myen.Range.Text = "パソコン本体に含まれる記憶媒体。ハードディスクやSSDなど。")

          ' The XML checks run only when IsRight is already True after the text comparison.
          If ret.IsRight = True Then
            '注番号が「1,2,3」になっていることを確認
            Dim oXmlDoc As New System.Xml.XmlDocument
            Dim nt As Xml.XmlNameTable = oXmlDoc.NameTable
            Dim nms As Xml.XmlNamespaceManager = New Xml.XmlNamespaceManager(nt)
            ' The w: prefix in the XPath below resolves only through this namespace manager, so
            ' registration has to happen before the query.
            Call clsXml.AddNamespace(nms)
            oXmlDoc.LoadXml(.WordOpenXML)

            Dim numFmt As Xml.XmlNode = oXmlDoc.SelectSingleNode("//w:endnotePr/w:numFmt", nms)
            If IsNothing(numFmt) = False AndAlso IsNothing(numFmt.Attributes("w:val")) = False Then
              ret.AddResult(numFmt.Attributes("w:val").Value = "decimal")
            Else
              ret.AddResult(False)
            End If

            '用語「内蔵ストレージ」の直前に脚注書式が施されていることを確認
            Dim prg As Integer = myen.Reference.Start
            ret.AddResult(CompStr(.Range(prg - 7, CObj(prg)).Text, "内蔵ストレージ"))
          End If

        Else
          ret.AddResult(False)
        End If

      End With
    Catch ex As Exception
      logger.Warn("QE03")
      ret.AddResult(False)
    End Try
    logger.Info("QE02")
    Return ret.IsRight
  End Function
End Class
