' Applies a downloaded update to an installed application one item at a time. On construction it
' keeps the file and registry items whose target version is at or above the installed version and
' whose bitness suits the machine. Each NextRun call then applies one item, files before registry
' entries, and updates CompleteRate and ProcessMessage for a caller to display. When both lists
' are empty it writes the new version values to the registry and sets IsComplete. Registry writes
' go to HKEY_LOCAL_MACHINE, and versions are dotted strings compared by CompareVer.
Imports System.Windows.Threading
Imports System.IO
Imports System.IO.Compression
Imports Microsoft.Win32


Public Class UpdateProcess

    ''' <summary>実行完了率</summary>
    Public Property CompleteRate As Integer

    ''' <summary>実行メッセージ</summary>
    Public Property ProcessMessage As String

    ''' <summary>すべて完了したかどうか</summary>
    Public Property IsComplete As Boolean

    ''' <summary>アップデート情報</summary>
    Private updateInfoData As UpdateInfo

    ''' <summary>インストール情報</summary>
    Private installInfoData As InstallInfo

    ''' <summary>アップデートファイル情報のリスト</summary>
    Private updateFileList As List(Of UpdateFileInfo)

    ''' <summary>アップデートレジストリ情報のリスト</summary>
    Private updateRegistryList As List(Of UpdateRegistryInfo)

    ''' <summary>アップデート対象のアイテム数</summary>
    Private updateTargetCount As Integer

#Region "コンストラクタ"
    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Public Sub New(ByVal updateInfo As UpdateInfo, ByVal installInfo As InstallInfo)
        Me.updateInfoData = updateInfo
        Me.installInfoData = installInfo

        ' Filtering runs at construction, so the lists and updateTargetCount are ready before the
        ' first NextRun. Calling BeginUpdate again later throws away any progress and rebuilds the
        ' lists from updateInfoData.
        BeginUpdate()
    End Sub
#End Region

    ''' <summary>
    ''' アップデート準備
    ''' </summary>
    Public Sub BeginUpdate()
        'アップデート確認
        CompleteRate = 0
        ProcessMessage = ""
        IsComplete = False

        ' Fresh lists are needed because NextRun removes items as it applies them.
        updateFileList = New List(Of UpdateFileInfo)
        updateRegistryList = New List(Of UpdateRegistryInfo)
        updateTargetCount = 0

        ' Versions are compared part by part as numbers. An item at "1.3.0" is at or after
        ' "1.2.0", so it is kept. An item at the installed version is also kept.
        Dim intInstallVer = Me.installInfoData.InstallerVersion

        'アップデートリストからインストールしてあるものを除外したリストを作成
        '未実行のリスト作成
        For Each item In updateInfoData.UpdateFilesInfoList
            ' This filter compares against InstallerVersion, while UpdateFile and UpdateRegistry
            ' later check InstallVer and updateInfoData.Version. An item kept here can still be
            ' skipped when it is applied.
            Dim value = item.TargetVer
            If CompareVer(intInstallVer, value) <= 0 Then
                '大きいのでアップデート対象
                Me.updateFileList.Add(item)
            End If
        Next

        For Each item In updateInfoData.UpdateRegistryInfoList
            Dim value = item.TargetVer
            If CompareVer(intInstallVer, value) <= 0 Then
                '大きいのでアップデート対象
                If installInfoData.Is32Bit AndAlso item.TargetBit = "1" Then Continue For '32bit指定なのに64bitOS
                ' An item whose TargetBit is anything other than "1" or "2" passes both checks and
                ' is kept on either platform.
                If Not installInfoData.Is32Bit AndAlso item.TargetBit = "2" Then Continue For '64bitit指定なのに32bitOS
                Me.updateRegistryList.Add(item)
            End If
        Next

        'アップデート対象のアイテム数-終了したアイテム数で進捗を求める
        updateTargetCount = updateFileList.Count + updateRegistryList.Count

    End Sub

    ''' <summary>
    ''' 処理を一つ実行する。 実行すべきものがなくなると完了としてtrueを返す
    ''' </summary>
    Public Function NextRun() As Boolean

        If IsComplete Then
            '完了ならそのまま放置
            Return True
        End If

        '未実行試行
        Dim isTry As Boolean = False
        ' Each call handles only the first pending file. Registry items wait until the file list
        ' is empty.
        For Each item In updateFileList
            '１個試行してリストから削除
            UpdateFile(item)
            ' Removing from a list while a For Each runs over it would make the next iteration
            ' throw. The Exit For right after this line stops the loop before that can happen.
            updateFileList.Remove(item)
            isTry = True
            Exit For
        Next

        '１個もなかったか
        If isTry = False Then

            For Each item In updateRegistryList
                '１個試行してリストから削除
                UpdateRegistry(item)
                updateRegistryList.Remove(item)
                Exit For
            Next

        End If

        '進捗を求める-試行したアイテムをカウントダウン。もしなくなっていれば100％表示

        If 0 < updateTargetCount Then
            ' Example: 4 targets with 3 left gives 100 - 75 = 25. With 3 targets and 2 left, 66.67
            ' rounds to 67, giving 33. When updateTargetCount is 0 the rate stays at 0 until the
            ' block below sets it to 100.
            CompleteRate = 100 - CInt((updateFileList.Count + updateRegistryList.Count) / updateTargetCount * 100)
        End If

        ProcessMessage = CompleteRate & "%"

        ' With zero targets the first call reaches this point at once. UpdateEnd still writes the
        ' version values even though no item was applied.
        If (updateFileList.Count + updateRegistryList.Count) = 0 Then
            UpdateEnd()
            CompleteRate = 100
            ProcessMessage = "100%"
            'すべての処理が終了
            IsComplete = True
        End If

        ' Completion is reported through IsComplete. Every path returns True.
        Return True

    End Function
    Private Sub UpdateEnd()

        'InstallShieldのバージョンを書き換える
        If installInfoData.Is32Bit() Then
            ' Registry.SetValue creates the key if it is absent. The 32-bit branch writes the
            ' plain Uninstall path, and the other branch writes under WOW6432Node.
            Microsoft.Win32.Registry.SetValue(String.Format("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\InstallShield_{0}", "{21FF4164-55E4-4112-8809-374925F19FD4}"), "DisplayVersion", updateInfoData.Version, Microsoft.Win32.RegistryValueKind.String)
        Else
            Microsoft.Win32.Registry.SetValue(String.Format("HKEY_LOCAL_MACHINE\SOFTWARE\WOW6432Node\Microsoft\Windows\CurrentVersion\Uninstall\InstallShield_{0}", "{21FF4164-55E4-4112-8809-374925F19FD4}"), "DisplayVersion", updateInfoData.Version, Microsoft.Win32.RegistryValueKind.String)
        End If
        ' The hive prefix is stripped because SetRegValue opens HKEY_LOCAL_MACHINE itself and
        ' expects a subkey path. Its Boolean result is ignored here.
        Me.SetRegValue(String.Format("HKEY_LOCAL_MACHINE\SOFTWARE\PELVITIA LEARNING MEDIA\{0}\", "WD365S").Replace("HKEY_LOCAL_MACHINE\", ""), "ProductVersion", UpdateInfo.ProductVersion, Microsoft.Win32.RegistryValueKind.String)


    End Sub

    ''' <summary>
    ''' ファイルの操作(追加、上書き、削除)
    ''' </summary>
    ''' <param name="ufi">アップデートファイル情報</param>
    Private Sub UpdateFile(ByVal ufi As UpdateFileInfo)

        Dim appDir As String = System.Windows.Forms.Application.StartupPath
        Dim tmpDir As String = Common.GetTempDir() & "\tmp" 'tmp下の実体を直接参照
        Dim relativeFilePath As String = ufi.Path.Replace(tmpDir & "\", "")
        ' Plain concatenation adds no separator, so InstallPath must end with a backslash unless
        ' relativeFilePath starts with one.
        Dim newFilePath As String = Me.installInfoData.InstallPath & relativeFilePath

        Dim relativePath As String = ""
        ' Example: "bin\a.dll" has its last backslash at 3, so relativePath becomes "bin". A name
        ' without a backslash, or one that starts with a backslash, leaves relativePath empty and
        ' the search uses the files folder itself.
        If relativeFilePath.IndexOf("\") >= 1 Then
            Dim pos As Integer = relativeFilePath.LastIndexOf("\")
            relativePath = Strings.Left(relativeFilePath, pos)
        End If

        ' The version is kept as text and compared part by part as numbers.
        Dim tmpUpdateVer As String = ufi.TargetVer

        Select Case ufi.Operation
            Case "add", "mod"
                Dim tmpLight As String = ""
                If relativePath = "" Then
                    tmpLight = tmpDir & "\files"
                Else
                    tmpLight = tmpDir & "\files\" & relativePath
                End If
                ' Directory.GetFiles throws if tmpLight does not exist. Only files directly in
                ' that folder are scanned, and only the one whose path under tmpDir\files equals
                ' relativeFilePath is copied, overwriting any existing file.
                For Each item In Directory.GetFiles(tmpLight)
                    Dim chk As String = item.Replace(tmpDir & "\files\", "")
                    If chk = relativeFilePath Then
                        ' This copies only when the installed version is below the item version,
                        ' which is at or below the update version. With 1.2.0 installed and 1.3.0 as
                        ' the update, item 1.2.5 is copied and item 1.2.0 is not.
                        If CompareVer(tmpUpdateVer, Me.installInfoData.InstallVer) > 0 AndAlso CompareVer(tmpUpdateVer, Me.updateInfoData.Version) <= 0 Then
                            '追加ファイルのバージョンがアップデートバージョンより大きく、アップデートファイルのバージョンより小さいか同じなら上書きしておく
                            My.Computer.FileSystem.CopyFile(tmpDir & "\files\" & relativeFilePath, newFilePath, True)
                        End If

                    End If
                Next
            Case "del"
                ' A target file that is already missing is skipped, so a repeated delete does
                ' nothing.
                If IO.File.Exists(newFilePath) Then
                    If CompareVer(tmpUpdateVer, Me.installInfoData.InstallVer) > 0 AndAlso CompareVer(tmpUpdateVer, Me.updateInfoData.Version) <= 0 Then
                        '削除ファイルのバージョンがアップデートバージョンより大きく、アップデートファイルのバージョンより小さいか同じなら削除する
                        IO.File.Delete(newFilePath)
                    End If
                End If
        End Select



    End Sub

    ''' <summary>
    ''' Returns -1, 0 or 1 from Double.CompareTo at the first part that differs. Missing parts count
    ''' as 0, so "1.2" equals "1.2.0". Parts compare as numbers, so "1.10" is above "1.9". Val reads
    ''' only leading digits, so a part with none counts as 0.
    ''' </summary>
    Friend Shared Function CompareVer(ByVal a As String, ByVal b As String) As Integer
        Dim pa = a.Split("."c)
        Dim pb = b.Split("."c)
        For i = 0 To Math.Max(pa.Length, pb.Length) - 1
            Dim va As Double = If(i < pa.Length, Val(pa(i)), 0)
            Dim vb As Double = If(i < pb.Length, Val(pb(i)), 0)
            If va <> vb Then Return va.CompareTo(vb)
        Next
        Return 0
    End Function

    Private Sub UpdateRegistry(ByVal uri As UpdateRegistryInfo)

        ' SetRegValue and the delete branch both open HKEY_LOCAL_MACHINE themselves, so only the
        ' subkey path is kept.
        Dim relativeReg As String = uri.Path.Replace("HKEY_LOCAL_MACHINE\", "")
        Dim tmpUpdateVer As String = uri.TargetVer

        Select Case uri.Operation
            Case "add", "mod"
                ' This is the same version range check as for files. An item outside the range is
                ' dropped from the list without any write.
                If Not (CompareVer(tmpUpdateVer, Me.installInfoData.InstallVer) > 0 AndAlso CompareVer(tmpUpdateVer, Me.updateInfoData.Version) <= 0) Then Exit Sub
                ' The codes match the integer values of RegistryValueKind. Any other code writes
                ' nothing. KeyValue is passed unchanged, so a value that SetValue cannot convert
                ' is caught inside SetRegValue and only returns False, which is ignored here.
                Select Case uri.ValueKind
                    Case "1"
                        SetRegValue(relativeReg, uri.KeyName, uri.KeyValue, RegistryValueKind.String)
                    Case "2"
                        SetRegValue(relativeReg, uri.KeyName, uri.KeyValue, RegistryValueKind.ExpandString)
                    Case "3"
                        SetRegValue(relativeReg, uri.KeyName, uri.KeyValue, RegistryValueKind.Binary)
                    Case "4"
                        SetRegValue(relativeReg, uri.KeyName, uri.KeyValue, RegistryValueKind.DWord)
                    Case "7"
                        SetRegValue(relativeReg, uri.KeyName, uri.KeyValue, RegistryValueKind.MultiString)
                    Case "11"
                        SetRegValue(relativeReg, uri.KeyName, uri.KeyValue, RegistryValueKind.QWord)
                    Case "0"
                        SetRegValue(relativeReg, uri.KeyName, uri.KeyValue, RegistryValueKind.Unknown)
                    Case "-1" 'レジストリがない状態
                        SetRegValue(relativeReg, uri.KeyName, uri.KeyValue, RegistryValueKind.None)
                End Select
            Case "del"
                ' CreateSubKey creates the key even when no value ends up being deleted.
                ' An absent value is skipped.
                Dim regkey As RegistryKey = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64).CreateSubKey(relativeReg)
                ' The range check runs after the key is opened. The key is therefore created even
                ' for an item that is out of range.
                If Not IsNothing(regkey) AndAlso CompareVer(tmpUpdateVer, Me.installInfoData.InstallVer) > 0 AndAlso CompareVer(tmpUpdateVer, Me.updateInfoData.Version) <= 0 Then
                    '削除値のバージョンがアップデートバージョンより大きく、アップデートファイルのバージョンより小さいか同じなら削除する
                    regkey.DeleteValue(uri.KeyName, False)
                End If
                ' The key is closed whether or not a value was deleted.
                If Not IsNothing(regkey) Then regkey.Close()
        End Select
    End Sub

    ''' <summary>
    ''' ディレクトリ直下のファイルをある場所から別の場所に移動する
    ''' </summary>
    ''' <param name="sourceFilePath">移動元ディレクトリ</param>
    ''' <param name="toFilePath">移動先ディレクトリ</param>
    Private Function _moveFile(ByVal sourceFilePath As String, ByVal toFilePath As String) As Boolean
        ' The result is inverted. It is False once every file has been moved and stays True if any
        ' step throws. Files moved before the failure are not put back.
        Dim _result As Boolean = True

        Try
            For Each item In Directory.GetFiles(sourceFilePath, "*", SearchOption.TopDirectoryOnly)
                Dim justFileName As String = item.Replace(sourceFilePath & "\", "")
                ' File.Copy without overwrite throws when the target exists. That ends the loop
                ' and leaves that file and any later files in the source folder.
                File.Copy(item, Path.Combine(toFilePath, justFileName))
                File.Delete(item)
            Next
            _result = False
        Catch ex As Exception

        End Try
        Return _result

    End Function

    ''' <summary>
    ''' key is a subkey path under HKEY_LOCAL_MACHINE, opened through the 64-bit registry view; on a
    ''' 32-bit OS that view is the default one. The function returns True only after SetValue
    ''' succeeds.
    ''' </summary>
    Public Shared Function SetRegValue(ByVal key As String, ByVal name As String, ByVal value As Object, Optional ByVal valueKind As Microsoft.Win32.RegistryValueKind = Microsoft.Win32.RegistryValueKind.String) As Boolean
        Dim result As Boolean = False
        Dim regkey As Microsoft.Win32.RegistryKey = Nothing
        Try
            ' A missing key is created. Any exception returns False.
            regkey = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry64).CreateSubKey(key)
            If Not IsNothing(regkey) Then
                regkey.SetValue(name, value, valueKind)
                result = True
            End If
        Catch ex As Exception
            result = False
        Finally
            ' Closing in Finally releases the key on both success and failure.
            If Not IsNothing(regkey) Then regkey.Close()
        End Try
        Return result
    End Function


End Class
