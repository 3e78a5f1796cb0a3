' Marks a footer page-number task by reading the document's WordOpenXML. Field codes must be
' hidden, footer paragraphs must be centred with an accent1 theme colour, and their field
' instructions must be PAGE or NUMPAGES. A counter ties these checks together, and a header check
' runs only when the footer passes.
Option Strict On
Option Explicit On

Public Class Q2_20
  Inherits Q2Base
  Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ220")

  Protected Overrides Function Mark() As Boolean
    Dim ret As New clsResult
    logger.Info("QE01")
    Try

      ret.AddResult(_Word.App.ActiveWindow.View.ShowFieldCodes = False)

      With _Word.App.ActiveDocument

        'ページ番号の設定を調べる
        Dim oXmlDoc As New System.Xml.XmlDocument
        Dim nt As Xml.XmlNameTable = oXmlDoc.NameTable
        Dim nms As Xml.XmlNamespaceManager = New Xml.XmlNamespaceManager(nt)
        Call clsXml.AddNamespace(nms)
        oXmlDoc.LoadXml(.WordOpenXML)

        'フッター内の全段落情報を取得
        Dim ftrs As Xml.XmlNodeList = oXmlDoc.SelectNodes("//w:ftr/w:p", nms)
        ' chkPage counts colour marks in paragraph run properties plus field instruction runs, and
        ' the total must be 3. For example, one footer paragraph with a coloured mark, a PAGE
        ' field and a NUMPAGES field gives 1 + 2 = 3, while an extra field or footer pushes it to
        ' 4.
        Dim chkPage As Integer = 0
        For Each ftr As Xml.XmlNode In ftrs

          'フッターの段落内の段落情報、フィールドコード情報などを順次取得
          For Each node As Xml.XmlNode In ftr.ChildNodes
            If node.Name.Contains("w:pPr") Then

              'フッターの段落書式をチェック
              For Each nd As Xml.XmlNode In node
                If nd.Name.Contains("w:jc") Then
                  ' A jc element without w:val raises here, and the Catch records a failure.
                  ret.AddResult(nd.Attributes("w:val").InnerText = "center")
                ElseIf nd.Name.Contains("w:rPr") Then
                  'フッターの書式をチェック（色）
                  For Each color As Xml.XmlNode In nd
                    If color.Name.Contains("w:color") Then
                      ret.AddResult(color.Attributes("w:themeColor").InnerText = "accent1")
                      chkPage += 1
                    End If
                  Next
                End If
              Next

            ElseIf node.Name.Contains("w:r") Then
              'ページ総数とページ番号のフィールドコードをチェック
              For Each nd As Xml.XmlNode In node
                If nd.Name.Contains("w:instrText") Then
                  ret.AddResult(nd.InnerText = "PAGE  \* Arabic  \* MERGEFORMAT" OrElse
                                nd.InnerText = "NUMPAGES  \* Arabic  \* MERGEFORMAT")
                  chkPage += 1
                End If
              Next
            End If
          Next
        Next
        ret.AddResult(chkPage = 3)

        ' The header is inspected only when every footer check has passed. A header matching the
        ' condition below returns False directly.
        If ret.IsRight = True Then
          Dim hd As Microsoft.Office.Interop.Word.HeaderFooter = _Word.App.ActiveDocument.Sections(1).
                                      Headers(Microsoft.Office.Interop.Word.WdHeaderFooterIndex.wdHeaderFooterPrimary)
          '奇数ページのヘッダーをチェック

          '内容をチェック
          If hd.Range.Text = "[作成者名]" & vbCr & " [文書のタイトル]" & vbCr & vbCr OrElse
            (hd.Range.Font.Size = 9999999 AndAlso
           hd.Range.Paragraphs.Alignment = 9999999 AndAlso
           hd.Range.Font.ColorIndex = Microsoft.Office.Interop.Word.WdColorIndex.wdTurquoise) Then
            Return False
          End If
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
