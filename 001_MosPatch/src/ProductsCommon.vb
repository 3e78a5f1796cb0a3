''' <summary>
''' Product constants used for titles, the running-process check and registry key names.
''' </summary>
Public Class ProductsCommon
    Public Const PG_TITLE As String = "MOS Word 365"
    Public Const PRODUCT_NAME As String = "MOS Word 365 対策テキスト＆問題集"
    Public Const PG_NAME As String = "WD365S"                       ' プログラムグループ
    ''' <summary>
    ''' Must match the process name without ".exe", as GetProcessesByName expects.
    ''' </summary>
    Public Const EXE_NAME As String = "WD365S"                      ' exe名
    ''' <summary>
    ''' Appended to the InstallShield_ uninstall key name in InstallInfo.
    ''' </summary>
    Public Const GUID As String = "{21FF4164-55E4-4112-8809-374925F19FD4}"        ' 製品コード

    ''' <summary>
    ''' アイコンを取得する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetIcon() As Icon

        Return My.Resources.WORD

    End Function

End Class
