' Copies the 海.jpg resource into the study folder before a non-task run. Mark checks white font
' colour on text-box runs by reading the document's WordOpenXML.
Option Strict On
Option Explicit On

Public Class Q2_21
  Inherits Q2Base
  Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ221")

  Public Overrides Sub BeforeProject(isTask As Boolean)
    MyBase.BeforeProject(isTask)
    If isTask = False Then
      Dim mesStudy As String = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory),
                                                      clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)

      '練習ファイルのパスを求める
      Dim mesDocument As String = clsMosBase.GetResourcesFolderPath(2)
      ' File.Copy without overwrite raises if the file is already in the study folder.
      Dim resourceFile As String = System.IO.Path.Combine(mesStudy, "海.jpg")
      System.IO.File.Copy(System.IO.Path.Combine(mesDocument, "海.jpg"), resourceFile)

    End If
  End Sub

  Protected Overrides Function Mark() As Boolean
    Dim ret As New clsResult
    logger.Info("QE01")
    Try

      With _Word.App.ActiveDocument
        Dim oXmlDoc As New System.Xml.XmlDocument
        Dim nt As Xml.XmlNameTable = oXmlDoc.NameTable
        Dim nms As Xml.XmlNamespaceManager = New Xml.XmlNamespaceManager(nt)
        Call clsXml.AddNamespace(nms)
        oXmlDoc.LoadXml(.WordOpenXML)
        ' Only runs with exactly two child nodes are checked. The first child's w:color must carry
        ' both the value FFFFFF and the theme colour background1.
        Dim nds As Xml.XmlNodeList = oXmlDoc.SelectNodes("//w:txbxContent/w:p/w:r", nms)
        For Each nd As Xml.XmlNode In nds
          If nd.ChildNodes.Count = 2 Then
            For i As Integer = 0 To nd.ChildNodes(0).ChildNodes.Count - 1 Step 1
              If nd.ChildNodes(0).ChildNodes(i).Name = "w:color" Then
                ' A colour element lacking either attribute raises, and the Catch adds a failure.
                ' When no run qualifies, this loop adds no result.
                ret.AddResult(nd.ChildNodes(0).ChildNodes(i).Attributes("w:val").Value = "FFFFFF")
                ret.AddResult(nd.ChildNodes(0).ChildNodes(i).Attributes("w:themeColor").Value = "background1")
              End If
            Next
          End If
        Next
      End With
    Catch ex As Exception
      logger.Warn("QE03")
      ret.AddResult(False)
    End Try
    logger.Info("QE02")
    Return ret.IsRight
  End Function

End Class
