' Loads the update manifest updatelist.xml from the extracted temp folder into scalar properties
' and two lists. One UpdateFileInfo is built per file element and one UpdateRegistryInfo per
' registry element. File paths are made absolute by prefixing the extraction folder, while
' registry paths are kept as written. ProductVersion is Shared, so the last manifest loaded is
' visible to every instance and to code that holds none.
Imports System.Xml.Linq

Public Class UpdateInfo
    Public Property Version As String
    Public Property DisplayVersion As String
    Public Shared Property ProductVersion As String
    Public Property RegistryPath As String
    Public Property UpdateFilesInfoList As List(Of UpdateFileInfo) = New List(Of UpdateFileInfo)
    Public Property UpdateRegistryInfoList As List(Of UpdateRegistryInfo) = New List(Of UpdateRegistryInfo)

    ''' <summary>
    ''' アップデート情報を取得する
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub GetInfo()

        Me.UpdateFilesInfoList.Clear()

        ' 展開したzipファイルのパス
        Dim expactZipPath As String = Common.GetTempDir() & "\tmp"

        ' 展開したzip内のupdatelist.xmlの正規パス
        Dim xmlfile = expactZipPath & "\updatelist.xml"

        ' XMLファイルを読み込む
        Dim root As XElement = XDocument.Load(xmlfile).Element("root")

        ' RegistryPath below takes the first path element across all these registry elements,
        ' through VB's Value extension on a sequence, or Nothing when none exists.
        Dim registry As IEnumerable(Of XElement) = root.Elements("registry")

        ' バージョン
        Me.Version = root.Element("ver").Value

        ' 表示用バージョン
        Me.DisplayVersion = root.Element("displayver").Value

        ' 置き換え対象のプロダクトバージョン
        UpdateInfo.ProductVersion = root.Element("productver").Value

        ' レジストリパス
        Me.RegistryPath = registry.Elements("path").Value

        ' ファイル情報を取得
        For Each x In root.Elements("file")

            ' ファイル情報格納用クラス
            Dim update As New UpdateFileInfo()
            ' Each child element is required: a missing one makes Element return Nothing, and
            ' .Value then throws, stopping GetInfo with the list only partly filled.
            update.Type = x.Element("type").Value
            update.Operation = x.Element("operation").Value
            ' For example, a path of "bin\a.dll" becomes the tmp folder followed by "\bin\a.dll".
            update.Path = expactZipPath & "\" & x.Element("path").Value
            update.TargetVer = x.Element("targetver").Value

            ' リストに追加
            Me.UpdateFilesInfoList.Add(update)
        Next

        ' レジストリ情報を取得
        For Each x In root.Elements("registry")

            ' ファイル情報格納用クラス
            Dim update As New UpdateRegistryInfo()
            ' All seven values are kept as strings, including ValueKind and TargetBit; nothing is
            ' parsed or checked at load time.
            update.Operation = x.Element("operation").Value
            update.Path = x.Element("path").Value
            update.KeyName = x.Element("keyname").Value
            update.KeyValue = x.Element("keyvalue").Value
            update.ValueKind = x.Element("valuekind").Value
            update.TargetBit = x.Element("targetbit").Value
            update.TargetVer = x.Element("targetver").Value

            ' リストに追加
            Me.UpdateRegistryInfoList.Add(update)

        Next

    End Sub

End Class
