Option Explicit On
Option Strict On
Imports System.Drawing

Imports MOS365.MOS
Imports MOS365.MOS.clsMosEnum

''' <summary>
''' Mosクラス変数(定数)
''' </summary>
Partial Public Class clsMos

#Region "定数"

    ''' <summary>
    ''' (WIN10対応前)WIN7での「開く」ダイアログ非表示用Win32Constant
    ''' </summary>
    Public Const CONST_OPEN_DIALOG_IDOK As Integer = 1

#End Region

End Class
