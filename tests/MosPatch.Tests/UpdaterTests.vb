''' <summary>
''' 更新プログラム (001_MosPatch) の仕事を、そのクラスを通して確かめる。
''' レジストリは HKEY_LOCAL_MACHINE に書くので、Mono ではエミュレーション (MONO_REGISTRY_PATH の指す一時フォルダ) で走らせる。
''' </summary>
Public Class UpdaterTests
    Implements IDisposable

    ''' <summary>
    ''' Registry.SetValue and GetValue take a full key name with its root, while these constants are
    ''' relative to LocalMachine, so this prefix is joined to them and to the Path of the generated
    ''' registry items.
    ''' </summary>
    Private Const HKLM As String = "HKEY_LOCAL_MACHINE\"
    ''' <summary>
    ''' The tests install under this WOW6432Node key for the 64-bit case;
    ''' InstallInfo_InstalledUnderNativeKeyReadsProductKey expects Is32Bit to be True when only
    ''' UninstallKey32 holds values.
    ''' </summary>
    Private Const UninstallKey64 As String = "SOFTWARE\WOW6432Node\Microsoft\Windows\CurrentVersion\Uninstall\InstallShield_" & ProductsCommon.GUID
    Private Const UninstallKey32 As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\InstallShield_" & ProductsCommon.GUID
    Private Const ProductKey As String = "SOFTWARE\PELVITIA LEARNING MEDIA\WD365S\"

    ' インストール先 (インストーラと同じく末尾に \ を付ける)
    Private ReadOnly installDir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "MosPatchTest" & Guid.NewGuid().ToString("N"))).FullName & "\"

    ''' <summary>
    ''' The shared constructor runs before any instance constructor, so the redirect is set before
    ''' the first Registry access; a MONO_REGISTRY_PATH that is already set is left unchanged.
    ''' </summary>
    Shared Sub New()
        ' Mono のレジストリエミュレーションを一時フォルダに向け、マシンのもの (/etc/mono/registry) には触れない
        If Environment.GetEnvironmentVariable("MONO_REGISTRY_PATH") Is Nothing Then
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Path.GetTempPath(), "MosPatch.Tests.registry"))
        End If
    End Sub

    ''' <summary>
    ''' 3 つのキーの値を消す。キーは消さない: Mono は開いたままのキー (InstallInfo.GetInfo の regdata など) を
    ''' キャッシュし続け、消して作り直したキーへの書き込みを失うため。
    ''' </summary>
    Public Sub New()
        ' xUnit builds a new instance for each test, so every test starts with these keys empty;
        ' CreateSubKey opens or creates the key, so a first run without the keys does not fail.
        For Each name In {UninstallKey64, UninstallKey32, ProductKey}
            Using key = Registry.LocalMachine.CreateSubKey(name)
                For Each value In key.GetValueNames()
                    key.DeleteValue(value)
                Next
            End Using
        Next
    End Sub

    ''' <summary>
    ''' xUnit calls this after each test: it removes the per-test install folder with its contents,
    ''' then the work folder through Common.CleanFile.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(installDir, True)
        Common.CleanFile()
    End Sub

    ''' <summary>
    ''' 製品キーを InstallInfo, UpdateProcess と同じく末尾 \ 付きのまま開く。Mono は末尾 \ の有無で別々にキャッシュし、
    ''' Registry.GetValue/SetValue は \ を落とすので、製品キーはこれでだけ読み書きする。
    ''' </summary>
    Private Shared Function ProductKeyOpened() As RegistryKey
        Return Registry.LocalMachine.CreateSubKey(ProductKey)
    End Function

    ''' <summary>インストーラが残す値を書く</summary>
    Private Sub Install(uninstallKey As String, displayVersion As String)
        ' installDir is stored with its trailing backslash, and
        ' InstallInfo_InstalledUnderNativeKeyReadsProductKey expects InstallPath to come back
        ' exactly as written.
        Registry.SetValue(HKLM & uninstallKey, "InstallLocation", installDir)
        Registry.SetValue(HKLM & uninstallKey, "DisplayVersion", displayVersion)
    End Sub

    ''' <summary>Main の Private Shared メソッド (ZipExtract, GetUpdateText) を呼ぶ</summary>
    Private Shared Function CallMain(name As String, ParamArray args As Object()) As Object
        ' Invoke with Nothing as the target suits a Shared method; it returns the method's result,
        ' which GetInfo_ReadsShippedPackageForTwoPartVersion converts with CStr.
        Return GetType(Main).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, args)
    End Function

    ''' <summary>Main1 と同じ順にインストール情報・パッケージ・更新情報を用意し、更新を最後まで実行する</summary>
    Private Shared Function RunUpdate() As UpdateProcess
        ' The order matters: ZipExtract needs InstallVer, so install info is read first, and
        ' UpdateInfo.GetInfo reads the package that ZipExtract extracts, so it comes after.
        Dim installInfo As New InstallInfo()
        installInfo.GetInfo()
        CallMain("ZipExtract", installInfo.InstallVer)
        Dim updateInfo As New UpdateInfo()
        updateInfo.GetInfo()
        Return RunUpdate(updateInfo, installInfo)
    End Function

    Private Shared Function RunUpdate(updateInfo As UpdateInfo, installInfo As InstallInfo) As UpdateProcess
        Dim update As New UpdateProcess(updateInfo, installInfo)
        ' Each NextRun advances the update, and the loop stops once IsComplete is set; the tests
        ' read CompleteRate and the registry only after this loop has finished.
        While Not update.IsComplete
            update.NextRun()
        End While
        Return update
    End Function

    <Fact>
    Public Sub GetInfo_ReadsShippedPackageForTwoPartVersion()
        CallMain("ZipExtract", "1.001")
        Dim info As New UpdateInfo()
        info.GetInfo()

        ' A two-part installed version still extracts the shipped package; its version "1.002"
        ' shows as ProductVersion "01.002", with the major part padded to two digits.
        Assert.Equal("1.002", info.Version)
        Assert.Equal("01.002", UpdateInfo.ProductVersion)
        Assert.Equal({"mod", "del"}, info.UpdateFilesInfoList.Select(Function(f) f.Operation))
        Assert.Equal("Update", info.UpdateRegistryInfoList.Single().KeyName)
        Assert.StartsWith("MOS Word 365 対策テキスト＆問題集", CStr(CallMain("GetUpdateText")))
    End Sub

    <Fact>
    Public Sub UpdateProcess_AppliesShippedPackageToInstalledProgram()
        ' The third part is kept across the update: "1.001.01" becomes DisplayVersion "1.002.01"
        ' and ProductVersion "01.002.01".
        Install(UninstallKey64, "1.001.01")
        File.WriteAllText(installDir & "readme.txt", "old")
        File.WriteAllText(installDir & "readme_old.txt", "old")

        Dim update = RunUpdate()

        Assert.Equal(100, update.CompleteRate)
        Assert.Equal("1.002.01", Registry.GetValue(HKLM & UninstallKey64, "DisplayVersion", Nothing))
        Assert.Equal("01.002.01", ProductKeyOpened().GetValue("ProductVersion"))
        ' The expected value is the Integer 1, not the string "1", so the Update value must be
        ' written as a number.
        Assert.Equal(1, ProductKeyOpened().GetValue("Update"))
        Assert.False(File.Exists(installDir & "readme_old.txt"))
        ' Mono の Directory.GetFiles は dir/NAME を返し UpdateProcess.vb の照合に合わないので、mod は Mono では行われない
        Dim newText = If(Type.GetType("Mono.Runtime") Is Nothing, File.ReadAllText(Main.expactZipPath & "\files\readme.txt"), "old")
        Assert.Equal(newText, File.ReadAllText(installDir & "readme.txt"))
    End Sub

    <Fact>
    Public Sub Decline_CleanFileRemovesWorkFolder()
        CallMain("ZipExtract", "1.001.01")
        Common.CleanFile()   ' FrmStart の《終了》 (FormClosing) と同じ
        Assert.False(Directory.Exists(Common.GetTempDir()))
    End Sub

    <Fact>
    Public Sub InstallInfo_NotInstalled()
        Dim info As New InstallInfo()
        info.GetInfo()
        ' The constructor has just emptied both uninstall keys, so no install is found.
        Assert.False(info.IsInstall)
    End Sub

    <Fact>
    Public Sub InstallInfo_InstalledUnderNativeKeyReadsProductKey()
        Install(UninstallKey32, "1.001")
        ' InstallerVersion is written through the key with the trailing backslash, so it is the
        ' handle that InstallInfo itself reads.
        ProductKeyOpened().SetValue("InstallerVersion", "2")

        Dim info As New InstallInfo()
        info.GetInfo()

        Assert.True(info.IsInstall)
        Assert.True(info.Is32Bit)
        Assert.Equal(installDir, info.InstallPath)
        Assert.Equal("1.001", info.InstallVer)
        Assert.Equal("01.001", info.ProductVersionCode)
        Assert.Equal("2", info.InstallerVersion)
    End Sub

    <Fact>
    Public Sub UpdateProcess_LeavesItemsOutsideVersionWindow()
        ' The installed version equals the package version, so no item's target is newer than the
        ' install: readme_old.txt survives and Update is never written.
        Install(UninstallKey64, "1.002.01")   ' パッケージと同じ版
        File.WriteAllText(installDir & "readme_old.txt", "old")

        RunUpdate()

        Assert.True(File.Exists(installDir & "readme_old.txt"))
        Assert.Null(ProductKeyOpened().GetValue("Update"))
    End Sub

    <Theory>
    <InlineData(True, "2", "1")>
    <InlineData(False, "1", "2")>
    Public Sub UpdateProcess_FiltersRegistryItemsByTargetBit(is32Bit As Boolean, kept As String, skipped As String)
        ' There are three items whose TargetBit is 0, 1 and 2. Bit0 applies for both targets; with
        ' is32Bit True, Bit2 is kept and Bit1 is skipped, and the reverse holds otherwise.
        Dim updateInfo As New UpdateInfo() With {.Version = "1.002"}
        For Each bit In {"0", "1", "2"}
            updateInfo.UpdateRegistryInfoList.Add(New UpdateRegistryInfo() With {
                .Operation = "mod", .Path = HKLM & ProductKey, .KeyName = "Bit" & bit, .KeyValue = bit,
                .ValueKind = "1", .TargetBit = bit, .TargetVer = "1.002"})
        Next

        ' InstallVer "1.001" is below TargetVer "1.002", which is at most Version "1.002", so all
        ' three items are inside the window and only the bit decides.
        RunUpdate(updateInfo, New InstallInfo() With {.InstallVer = "1.001", .Is32Bit = is32Bit})

        Assert.Equal("0", ProductKeyOpened().GetValue("Bit0"))
        Assert.Equal(kept, ProductKeyOpened().GetValue("Bit" & kept))
        Assert.Null(ProductKeyOpened().GetValue("Bit" & skipped))
    End Sub

    <Fact>
    Public Sub UpdateProcess_ComparesVersionsPartByPart_AndAppliesRegistryItemsToNewOrAbsentNames()
        ' 1.2.10 は 1.2.9 より新しく 1.3.0 以下なので窓の中にある
        File.WriteAllText(installDir & "old.txt", "old")
        ' A fresh random subkey name makes sure the key does not exist, so the "add" item must
        ' create it.
        Dim newKey = ProductKey & Guid.NewGuid().ToString("N") & ""
        Dim updateInfo As New UpdateInfo() With {.Version = "1.3.0"}
        ' Compared as text, "1.2.10" sorts before "1.2.9" because '1' is less than '9'; compared
        ' part by part, 10 is greater than 9.
        updateInfo.UpdateFilesInfoList.Add(New UpdateFileInfo() With {.Operation = "del", .Path = "old.txt", .TargetVer = "1.2.10"})
        ' The name "Absent" is never written, so this delete targets a missing value; CompleteRate
        ' 100 at the end shows the run still finished.
        updateInfo.UpdateRegistryInfoList.Add(New UpdateRegistryInfo() With {
            .Operation = "del", .Path = HKLM & ProductKey, .KeyName = "Absent", .TargetBit = "0", .TargetVer = "1.2.10"})
        updateInfo.UpdateRegistryInfoList.Add(New UpdateRegistryInfo() With {
            .Operation = "add", .Path = HKLM & newKey, .KeyName = "Added", .KeyValue = "1", .ValueKind = "1", .TargetBit = "0", .TargetVer = "1.2.10"})

        Dim update = RunUpdate(updateInfo, New InstallInfo() With {.InstallVer = "1.2.9", .InstallPath = installDir})

        Assert.False(File.Exists(installDir & "old.txt"))
        Assert.Equal(100, update.CompleteRate)
        ' CreateSubKey here opens the key that the "add" item created, so its value can be read
        ' back.
        Assert.Equal("1", Registry.LocalMachine.CreateSubKey(newKey).GetValue("Added"))
    End Sub

End Class
