' Adds constants for the result Excel output to the shared clsMos partial class: sheet positions
' for the test and result sheets, and a file type value.
Option Explicit On
Option Strict On
Imports System.Windows.Controls

Imports Microsoft.VisualBasic.FileIO

Imports MOS365.MOS
Imports MOS365.MOS.clsMosEnum

Imports Microsoft.Office.Core
Imports QuariDex365.QuariDex.clsQuariDex365
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

''' <summary>
''' MOS 結果ExcelクラスFunction
''' </summary>

Partial Public Class clsMos

#Region "定数"

    Public Const SHEET_INDEX_TEST As Integer = 2
    Public Const SHEET_INDEX_RESULT As Integer = 3
    Public Const FILE_TYPE_XLS As Integer = 4 '= モジュール名

#End Region

End Class
