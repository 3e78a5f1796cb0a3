' Writes and reads values under a registry subkey through native registry calls declared in
' NativeMethods, handling only DWORD and string values. RegSetValue creates or opens the subkey,
' writes one value and closes the handle. RegGetValue opens the subkey for reading, queries one
' value into a typed buffer and closes it. Both report failure through their result rather than an
' exception: RegSetValue returns False and RegGetValue returns the caller's default. The two
' methods share no state and can be called in any order.
Imports System.Runtime.InteropServices

Public Class clsRegistryWOW64_64Key
    '===============================================================================
    '   Description : レジストリ操作（HKEY_CURRENT_USER限定）
    '                 ＷＯＷ64上にある32ビットアプリケーション用レジストリキーの
    '                 デフォルト動作を上書きし、64ビット側のレジストリ設定にアク
    '                 セスできるようにする。（Win7以降の64ビットOS用）
    '
    '       Class : clsRegistryWOW64_64Key
    '
    '        Name : RegSetValue
    '
    '     Comment : レジストリの項目を書き込みます。
    '       Input : ByVal hKey      : ハンドル(HKEY_CURRENT_USERなど)
    '             : ByVal subKey  　: サブキー
    '             : ByVal valName  : 値の名称
    '             : ByVal regType   : タイプを表す列挙体
    '             : ByVal varValue   : (Object) 値の内容
    '
    '      Return : Boolean :True=成功 False=失敗
    '
    '　　　　　　 : 適宜処理
    '===============================================================================
    Friend Shared Function RegSetValue(hKey As NativeMethods.HKeyConstants, subKey As String, valName As String, regType As NativeMethods.RegTypeConstants, varValue As Object) As Boolean
        Dim retVal As Boolean = False   '戻り値
        Dim Disposition As Integer = Nothing
        Dim hNewKey As IntPtr = Nothing
        Dim regSec As NativeMethods.SECURITY_ATTRIBUTES = Nothing
        Dim lngValue As Integer         ' 値の内容
        Dim strValue As String          ' 値の内容

        ' RegCreateKeyEx:指定されたサブキーを作成。
        '   成功時は0が返る
        Dim retCode As Integer = NativeMethods.RegCreateKeyEx(hKey, subKey, 0, String.Empty, 0, &H13F, regSec, hNewKey, Disposition)

        ' Nothing is written or closed unless the key was created or opened; a nonzero code from
        ' the create call makes the method return False.
        If retCode = 0 Then

            ' RegSetValueEx:指定されたサブキーの値をセット
            Select Case regType
                Case NativeMethods.RegTypeConstants.REG_DWORD
                    lngValue = varValue
                    ' Len of an Integer is 4, the byte size of a DWORD value.
                    retCode = NativeMethods.RegSetValueEx(hNewKey, valName, 0, NativeMethods.RegTypeConstants.REG_DWORD, lngValue, Len(lngValue))
                    retVal = (retCode = 0)      '成否

                Case NativeMethods.RegTypeConstants.REG_SZ
                    strValue = varValue
                    ' The size passed is the UTF-16 byte length of the text plus one; for "abc"
                    ' that is 6 + 1 = 7.
                    retCode = NativeMethods.RegSetValueEx(hNewKey, valName, 0, NativeMethods.RegTypeConstants.REG_SZ, strValue, (Text.Encoding.Unicode.GetBytes(strValue).Length + 1))

                    retVal = (retCode = 0)      '成否
                ' Any other type still creates the key but writes nothing, and the method returns
                ' False.
                Case Else
            End Select

            'キーを閉じる
            NativeMethods.RegCloseKey(hNewKey)

        End If

        Return retVal

    End Function

    '===============================================================================
    '   Description : ＷＯＷ64上にある32ビットアプリケーション用レジストリキーの
    '                 デフォルト動作を上書きし、64ビット側のレジストリ設定にアク
    '                 セスできるようにする。（Win7以降の64ビットOS用）
    '
    '       Class : clsRegistryWOW64_64Key
    '
    '        Name : RegGetValue
    '
    '     Comment : 指定したレジストリ値を取得します。
    '       Input : ByVal hKey      : ハンドル(HKEY_CURRENT_USERなど)
    '             : ByVal subKey  　: サブキー
    '             : ByVal valName  : 値の名称
    '             : ByVal regType   : タイプを表す列挙体
    '             : ByVal defaultValue   : (Object) デフォルト値
    '
    '      Return : Object :成功時は値の内容
    '                      : 失敗時はデフォルト値
    '
    '　　　　　　 : 適宜処理
    '===============================================================================
    Friend Shared Function RegGetValue(hKey As NativeMethods.HKeyConstants, subKey As String, valName As String, regType As NativeMethods.RegTypeConstants, defaultValue As Object) As Object
        ' The default is returned when the key cannot be opened, when the query fails, when the
        ' type is neither DWORD nor string, or when an exception is thrown.
        Dim retValue As Object = defaultValue
        Dim lRetValue As IntPtr

        Try
            ' RegOpenKeyEx: 指定したレジストリキーオープン
            ' RegQueryValueEx: オープンレジストリの値の取得
            If NativeMethods.RegOpenKeyEx(hKey, subKey, 0, &H119, lRetValue) = 0 Then

                ' オープンしたキーの値を取得する
                Select Case regType
                    Case NativeMethods.RegTypeConstants.REG_DWORD

                        '値取得先一時変数
                        Dim strTmp As Integer = 0
                        '値長さ
                        Dim lngTmpLen As Integer = 4
                        If NativeMethods.RegQueryValueEx(lRetValue, valName, 0, NativeMethods.RegTypeConstants.REG_DWORD, strTmp, lngTmpLen) = 0 Then
                            retValue = strTmp
                        End If

                    Case NativeMethods.RegTypeConstants.REG_SZ
                        ' An upper bound of 256 gives a 257-byte array. Pinning keeps the array
                        ' fixed in memory while the native call writes into it by address.
                        Dim pinnedName() As Byte = New Byte(256) {}

                        Dim hPinned = GCHandle.Alloc(pinnedName, GCHandleType.Pinned)
                        Dim address As IntPtr = hPinned.AddrOfPinnedObject.ToInt32

                        '初期値セット
                        For i As Integer = 0 To pinnedName.Length - 1
                            pinnedName(i) = 0
                        Next i

                        'レジストリの値の取得
                        Dim bufSize As Integer = pinnedName.Length
                        If NativeMethods.RegQueryValueEx(lRetValue, valName, 0, NativeMethods.RegTypeConstants.REG_SZ, hPinned.AddrOfPinnedObject.ToInt32, bufSize) = 0 Then
                            Dim quotedText As String = Space(256)
                            'byte型の配列を String型に変換
                            quotedText = System.Text.Encoding.UTF8.GetString(pinnedName)
                            ' The decoded text is cut at the first null char. If none is found,
                            ' IndexOf gives -1, Substring throws, and the Catch returns the
                            ' default.
                            retValue = quotedText.Substring(0, quotedText.IndexOf(vbNullChar))
                        End If
                End Select

                'オープンキー クローズ
                NativeMethods.RegCloseKey(lRetValue)
            End If

        Catch ex As Exception
            ' 例外発生時はデフォルト値を返す
            retValue = defaultValue

        End Try

        Return retValue

    End Function

End Class
