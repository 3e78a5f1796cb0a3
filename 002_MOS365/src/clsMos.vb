Option Explicit On
Option Strict On
Imports MOS365.MOS

''' <summary>
''' Mosクラス変数
''' </summary>
Partial Public Class clsMos

#Region "定数"

    ''' <summary>
    ''' アプリ名
    ''' </summary>
    Public Const AppConstName As String = "MOS Word 365"

    ''' <summary>
    ''' デフォルトタイトル
    ''' </summary>
    Public Const AppPlainTitle As String = "WD 365 Series"

    ''' <summary>
    ''' セカンダリユースタイトル
    ''' </summary>
    Public Const AppSecondryTitle As String = AppConstName

    ''' <summary>
    ''' バージョン(6+3の9桁)
    ''' </summary>
    Public Const AppVersion As String = "210806001"

#End Region

End Class
