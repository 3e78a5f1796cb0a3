' Loads or creates XML files and looks up nodes in them. LoadXml returns a document, and it can
' create a file holding an empty root element when asked. GetRootNode then finds that element, and
' GetTargetNode picks a child of it by attribute value. Failures in the first two are logged and
' turned into Nothing, so callers check for Nothing before walking further.
Imports log4net
Imports System.Xml

Public Class clsXml

    ''' <summary>
    ''' XMLファイル読込
    ''' </summary>
    ''' <param name="xmlFileName">XMLファイル名</param>
    ''' <param name="isMakeFile">XMLファイルがない場合、新規作成フラグ</param>
    ''' <returns>読み込みに成功した場合、XMLオブジェクトを返す。失敗した場合、NULLを返す。</returns>
    Public Shared Function LoadXml(ByVal xmlFileName As String, ByVal isMakeFile As Boolean) As XmlDocument
        Dim logger As ILog = log4net.LogManager.GetLogger("LC05")
        Dim xdoc As XmlDocument = Nothing

        Try
            If System.IO.File.Exists(xmlFileName) Then
                ' XMLファイルが存在する場合
                xdoc = New XmlDocument()
                xdoc.Load(xmlFileName)
            Else
                ' With no file and isMakeFile False, Nothing is returned and no file is written.
                If isMakeFile Then
                    ' 新規作成する場合
                    xdoc = New XmlDocument()
                    xdoc.LoadXml("<?xml version=""1.0"" encoding=""shift_jis""?><root></root>")
                    ' The new file is saved at once, so a later load finds it on disk even if
                    ' nothing is added.
                    xdoc.Save(xmlFileName)
                End If
            End If
        Catch ex As Exception
            logger.Error(ex.ToString)
            ' Any load, parse or save error is logged and gives Nothing, even if a document had
            ' already been built.
            xdoc = Nothing
        End Try
        Return xdoc
    End Function

    ''' <summary>
    ''' ルートタグ取得
    ''' </summary>
    ''' <param name="xmlDocument">XMLオブジェクト</param>
    ''' <returns>取得成功した場合、XmlNodeオブジェクトを返す。失敗した場合Nullを返す。</returns>
    Public Shared Function GetRootNode(ByVal xmlDocument As XmlDocument) As XmlNode
        Dim logger As ILog = log4net.LogManager.GetLogger("LC05")
        Dim xnode As XmlNode = Nothing

        Try
            If Not IsNothing(xmlDocument) Then
                ' ノードを列挙する
                For i As Integer = 0 To xmlDocument.ChildNodes.Count - 1
                    ' タグ名を取得する
                    If xmlDocument.ChildNodes(i).Name = "root" Then
                        ' rootタグの場合
                        xnode = xmlDocument.ChildNodes(i)
                    End If
                Next
            End If
        Catch ex As Exception
            logger.Error(ex.ToString)
            xnode = Nothing
        End Try
        Return xnode
    End Function

    Public Shared Function GetTargetNode(ByVal parentNode As XmlNode, ByVal name As String, ByVal attributeName As String, ByVal attributeValue As String) As XmlNode
        ' Returns the first direct child with that element name whose attribute equals the value,
        ' or Nothing. For example, "item", "id" and "3" build "./item[@id='3']". There is no Catch
        ' here, so errors reach the caller.
        Return parentNode.SelectSingleNode(String.Format("./{0}[@{1}='{2}']", name, attributeName, attributeValue))
    End Function

    Public Shared Sub AddNamespace(ByRef namespaceManager As XmlNamespaceManager)
        For Each namespaceArray In clsMos.XmlNamespaceList
            ' Element 0 of each entry is used as the prefix and element 1 as the namespace URI.
            namespaceManager.AddNamespace(namespaceArray(0), namespaceArray(1))
        Next
    End Sub
End Class
