' Partial Windows Forms form holding a designer-style Dispose override, controls declared
' WithEvents so Handles clauses can bind to them, and fields for start-menu, exam-timer,
' Office-window and settings-file state.
Imports System.Collections.Generic
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime.InteropServices.ComTypes
Imports System.Windows.Forms
Imports System.Xml
Imports Microsoft.Office.Interop
Imports MOS365.MOS
Imports System.Threading
Imports System.ComponentModel
Imports MOS365.MOS.SubWin32Api
Imports System.Windows.Forms.Integration
Imports Microsoft.Web.WebView2.WinForms
Imports Microsoft.Web.WebView2.Core
Imports log4net
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class velrovikExam
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Disposes the designer container only on an explicit dispose; when called with
            ' disposing False, managed components are left untouched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so the base form is disposed even if disposing the container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As IContainer

    ''' <summary>
    ''' Assigning a new control to a WithEvents field moves its Handles-bound handlers to that new
    ''' instance.
    ''' </summary>
    Friend WithEvents pbpAnime As Label
    Friend WithEvents pbpKanryo As Label
    Friend WithEvents KanryoBorder As Label
    Friend WithEvents TimeBorder As Label
    Friend WithEvents PinBlue As PictureBox
    Friend WithEvents ResetForm As ucPictureButtonPanel
    Friend WithEvents CheckBlue As PictureBox
    Friend WithEvents upt8 As ucPictureTabPanel
    Friend WithEvents NextFont As Label

    ''' <summary>起動時スタートメニュー</summary>
    Public _StartMenu As velrovikStartMenu

    Private _ForegroundWindowHandle As IntPtr

    Private _OfcApp As clsOfficeWindow

    ''' <summary>試験時間管理クラス</summary>
    Public ExamTime As clsExamTimer

    Private _LastWriteTime As DateTime
    ''' <summary>
    ''' Shared and set once when the class is first used, so every instance shares this path.
    ''' </summary>
    Private Shared _FilePath As String = Path.Combine(clsMosBase.GetHistoyFolderPath, "userSettings.xml") 'xmlファイル名

    ''' <summary>問題指示画面の標準の高さ</summary>
    Public DefaultInstructionFormHeight As Integer

    ''' <summary>問題分類</summary>
    Private _ClsQuestCategory As clsExamQuestCategory

    Public timeStr As String

    'Word/Powerpoint用
    'Word用

    'Excel用
End Class
