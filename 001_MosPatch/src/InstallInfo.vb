' Reads the local machine registry to learn whether the product is installed and, if so, its
' location, version and stored settings. GetInfo first looks for the uninstall entry under the
' WOW6432Node path and falls back to the native path, recording in Is32Bit which one was reached.
' Only when an install location is found does it open the product's settings key in the 64-bit
' view and fill the remaining properties. Otherwise the constructor's defaults remain and
' IsInstall stays False.
Imports Microsoft.Win32
Imports System.Text.RegularExpressions

Public Class InstallInfo
    ''' <summary>
    ''' インストール
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' デフォルト設定
        Me.IsInstall = False
        Me.InstallPath = ""
        Me.InstallVer = ""
        Me.ProductVersionCode = ""
        Me.InstallerVersion = ""
        Me.ProductOption = ""
        Me.Is32Bit = False
    End Sub

    Public Property IsInstall As Boolean          ' インストールされているか
    Public Property InstallPath As String         ' インストールパス
    Public Property InstallVer As String          ' インストールバージョン
    Public Property ProductVersionCode As String  ' プロダクトバージョンコード
    Public Property InstallerVersion As String    ' インストーラバージョン
    Public Property ProductOption As String       ' プロダクトオプション
    Public Property Is32Bit As Boolean            ' Win10の32ビット判断

    ''' <summary>
    ''' インストール情報を取得する
    ''' </summary>
    Public Sub GetInfo()

        Dim obj1 As Object = Nothing
        Dim obj2 As Object = Nothing

        ' Win10 32bit, Win10 64bit(x86のキーが無い場合)
        Dim keyPath As String = "HKEY_LOCAL_MACHINE\SOFTWARE\WOW6432Node\Microsoft\Windows\CurrentVersion\Uninstall\InstallShield_" & ProductsCommon.GUID
        ' With Nothing as the default, Registry.GetValue returns Nothing whether the key or the
        ' value is absent, and that Nothing drives the fallback below.
        obj1 = Registry.GetValue(keyPath, "InstallLocation", Nothing)
        obj2 = Registry.GetValue(keyPath, "DisplayVersion", Nothing)

        Me.Is32Bit = False

        If obj1 Is Nothing Then

            ' Win7 32bit以外
            keyPath = "HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\InstallShield_" & ProductsCommon.GUID
            obj1 = Registry.GetValue(keyPath, "InstallLocation", Nothing)
            obj2 = Registry.GetValue(keyPath, "DisplayVersion", Nothing)
            ' Becomes True whenever the first path lacks InstallLocation, whether or not the
            ' second path has it.
            Me.Is32Bit = True

        End If

        If obj1 IsNot Nothing Then

            ' Opening the 64-bit view keeps a 32-bit process from being redirected into
            ' WOW6432Node.
            Using regkey As Microsoft.Win32.RegistryKey = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64)
            Dim registryPath As String = String.Format("HKEY_LOCAL_MACHINE\SOFTWARE\PELVITIA LEARNING MEDIA\{0}\", ProductsCommon.PG_NAME)
            Using regdata As RegistryKey = regkey.OpenSubKey(registryPath.Replace("HKEY_LOCAL_MACHINE\", ""))

            Dim obj3 As Object
            Dim obj4 As Object
            Dim obj5 As Object

            ' The default follows the shape of DisplayVersion: "1.001.05" has three parts and gets
            ' "01.001.01", while "1.001" gets "01.001". Either default is used only when
            ' ProductVersion is absent from the key.
            If System.Text.RegularExpressions.Regex.Split(CStr(obj2), "\.").Length = 3 Then
                obj3 = regdata.GetValue("ProductVersion", "01.001.01")
            Else
                obj3 = regdata.GetValue("ProductVersion", "01.001")
            End If

            obj4 = regdata.GetValue("InstallerVersion", "1")
            obj5 = regdata.GetValue("Option", "0")

            Me.InstallPath = obj1.ToString
            Me.InstallVer = obj2.ToString ' バージョン
            Me.ProductVersionCode = obj3.ToString
            Me.InstallerVersion = obj4.ToString
            Me.ProductOption = obj5.ToString
            Me.IsInstall = True
            End Using
            End Using

        End If

    End Sub

End Class
