' Drives a Word instance through COM automation as a clsOfficeWindow subclass. _OpenOffice starts
' a visible Word and records its window handle. OpenFile opens a document and snapshots the
' building block IDs of every template other than Normal.dotm and the built-in set, which
' GetInitialbuildingBlockId later reports. Before opening, the ZoomApp and AppWindowPos registry
' values are saved and replaced so Word opens sized to the screen's working area; after closing,
' they are put back or deleted. Closing and quitting never save changes.
Option Explicit On

Imports System.IO
Imports Microsoft.Office.Interop

Partial Public Class clsWordWindow
    Inherits clsOfficeWindow

#Region "Declare"
    ''' <summary>
    ''' Nothing until _OpenOffice succeeds and again after _Release; SaveFile and CloseFile check
    ''' for that, while OpenFile and _AddClosingHandler assume it is set.
    ''' </summary>
    Private _Word As Word.Application
    ''' <summary>Wordのウィンドウのウィンドウハンドル</summary>
    Private _Hwnd As IntPtr = IntPtr.Zero
#End Region

#Region "Properties"
    ''' <summary>WordアプリケーションObject</summary>
    Public ReadOnly Property App As Word.Application
        Get
            Return _Word
        End Get
    End Property
    ''' <summary>Wordのウィンドウのウィンドウハンドル</summary>
    Public Overrides ReadOnly Property Hwnd As IntPtr
        Get
            Return _Hwnd
        End Get
    End Property
#End Region

#Region "Wordの操作"
    ''' <summary>Wordアプリケーションの終了</summary>
    ''' <remarks>終了し、ハンドルを無効にする</remarks>
    Protected Overrides Sub _Quit()
        ' The handle is cleared before Quit, so the window counts as gone even if Quit throws;
        ' errors are ignored.
        Try
            ' Wordアプリケーションの終了
            _Hwnd = IntPtr.Zero
            _Word.Quit(Word.WdSaveOptions.wdDoNotSaveChanges)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary><seealso cref="_Word"/>の解放</summary>
    Protected Overrides Function _Release() As Integer
        ' Hands the COM object to the base _Release overload, passes its count back, and drops the
        ' field so later calls see Nothing.
        Dim ref As Integer = _Release(_Word)
        _Word = Nothing
        Return ref
    End Function
#End Region

#Region "内部管理・補助メソッド"
    ''' <summary>Wordアプリケーションを開く処理</summary>
    Protected Overrides Function _OpenOffice() As Boolean
        Try
            ' 新しいWordオブジェクトの生成
            _Word = CreateObject("Word.Application.16")
            ' Wordオブジェクトの可視化
            _Word.Visible = True

            ' Wordのウィンドウのウィンドウハンドルの特定
            Dim winList As New List(Of IntPtr)
            ' The first window matching the class name and title from clsMos is taken; if none
            ' matches, _Hwnd stays Zero and True is still returned.
            _RefreshWindowHandleList(winList, clsMos.WindowClassName, clsMos.InnerWindowTitle)
            If winList.Count > 0 Then
                _Hwnd = winList(0)
            End If
        Catch ex As Exception
            ' Fails when Word cannot be created or made visible.
            Return False
        End Try

        Return True
    End Function
    ''' <summary>ファイルを開く処理</summary>
    Public Overrides Function OpenFile(ByVal fileName As String) As Boolean
        'Wordファイルが存在するか
        Dim successOpen As Boolean = True
        ' A missing file or a failed Open returns False and leaves the previous building block
        ' snapshot untouched.
        If File.Exists(fileName) Then
            Try
                _Word.Documents.Open(fileName)
            Catch ex As Exception
                successOpen = False
            End Try
        Else
            successOpen = False
        End If

        If successOpen Then
            ' Each successful open rebuilds the snapshot from scratch.
            _InitialBuildingBlockIdList.Clear()

            ' Loads the building blocks into the templates before their entries are read.
            _Word.Templates.LoadBuildingBlocks()
            For Each template As Word.Template In _Word.Templates
                If template.Name <> "Normal.dotm" And template.Name <> "Built-In Building Blocks.dotx" Then
                    _InitialBuildingBlockIdList.Add(template.Name, New Dictionary(Of String, String))
                    Dim buildingBlockEntries = template.BuildingBlockEntries
                    ' COM collections here are 1-based; when a template holds two entries with the
                    ' same name, the first one's ID is kept.
                    For i As Integer = 1 To buildingBlockEntries.Count
                        Dim buildingBlock = buildingBlockEntries.Item(i)
                        If Not _InitialBuildingBlockIdList(template.Name).ContainsKey(buildingBlock.Name) Then
                            _InitialBuildingBlockIdList(template.Name).Add(buildingBlock.Name, buildingBlock.ID)
                        End If
                    Next
                End If
            Next
        End If
        Return successOpen
    End Function
    ''' <summary>ファイルを保存する処理</summary>
    Public Overrides Function SaveFile() As Boolean
        Dim successSave As Boolean = True
        Try
            ' Without a running Word this returns True having saved nothing; otherwise every open
            ' document is saved without prompting, in its original format.
            If _Word Is Nothing = False Then
                _Word.Documents.Save(True, Word.WdOriginalFormat.wdOriginalDocumentFormat)
            Else
                Return successSave
            End If
        Catch ex As Exception
            successSave = False
        End Try
        Return successSave
    End Function
    ''' <summary>名前を付けてファイルを保存する処理</summary>
    Public Overrides Function SaveFile(ByVal fileName As String) As Boolean
        ' With Word not started or no active document, the call throws and False is returned.
        Dim successSave As Boolean = True
        Try
            ' The active document is saved under fileName and from then on carries that name.
            _Word.ActiveDocument.SaveAs2(fileName)
        Catch ex As Exception
            successSave = False
        End Try
        Return successSave
    End Function
    ''' <summary>ファイルを閉じる処理</summary>
    Public Overrides Function CloseFile() As Boolean
        Dim successClose As Boolean = True
        Try
            If _Word Is Nothing = False Then
                ' Every open document is closed without saving; Word itself stays running. _Closing
                ' uses up one close permission per document, so it is given again before each one.
                For i As Integer = _Word.Documents.Count To 1 Step -1
                    _CanClose = True
                    _Word.Documents(i).Close(Word.WdSaveOptions.wdDoNotSaveChanges)
                Next
            End If
        Catch ex As Exception
            successClose = False
        Finally
            ' Cleared even when a close fails, so no permission is left over for a later close.
            _CanClose = False
        End Try
        Return successClose
    End Function
    ''' <summary>閉じる操作を_Closingで受ける</summary>
    Protected Overrides Sub _AddClosingHandler()
        ' Needs _Word to exist already.
        AddHandler _Word.DocumentBeforeClose, AddressOf _Closing
    End Sub
    ''' <summary>
    ''' Registry values saved before opening; Nothing means the value was absent, so restoring
    ''' deletes it instead.
    ''' </summary>
    Private _EscZoomApp As Object
    Private _EscAppWindowPos As Object
    ''' <summary>開く前の必要なプロパティの設定</summary>
    ''' <param name="isRestore">復元ファイルに戻す場合はTrue</param>
    Protected Overrides Sub _EscapePropertiesBeforeOpen(ByVal isRestore As Boolean)
        _EscZoomApp = clsCommon.GetRegValue(clsMos.OfficeOptionsKey, "ZoomApp")
        _EscAppWindowPos = clsCommon.GetRegValue(clsMos.OfficeOptionsKey, "AppWindowPos")
        Dim area As Rectangle = Screen.PrimaryScreen.WorkingArea
        Dim pos As New List(Of Byte)
        ' AppWindowPos is 16 bytes: x, y, width and height as little-endian 32-bit values, taken
        ' from the working area minus TileWindowMargin, with 4 added to the height. Example: area
        ' 0,0,1920,1040 and a zero margin give 0, 0, 1920 and 1044, with 1920 becoming 80 07 00
        ' 00.
        pos.AddRange(getByteList(area.Left - TileWindowMargin.Left))    ' 左上座標x
        pos.AddRange(getByteList(area.Top - TileWindowMargin.Top))      ' 左上座標y
        pos.AddRange(getByteList(area.Width - TileWindowMargin.Horizontal))     ' 幅
        pos.AddRange(getByteList(area.Height - TileWindowMargin.Vertical + 4))    ' 高さ
        clsCommon.SetRegValue(clsMos.OfficeOptionsKey, "ZoomApp", 0, Microsoft.Win32.RegistryValueKind.DWord)
        clsCommon.SetRegValue(clsMos.OfficeOptionsKey, "AppWindowPos", pos.ToArray, Microsoft.Win32.RegistryValueKind.Binary)
    End Sub
    ''' <summary>開く後の必要なプロパティの設定</summary>
    ''' <param name="isRestore">復元ファイルに戻す場合はTrue</param>
    Protected Overrides Sub _EscapePropertiesAfterOpen(ByVal isRestore As Boolean)

    End Sub
    ''' <summary>閉じる前の必要なプロパティの解除</summary>
    Protected Overrides Sub _RestorePropertiesBeforeClose()

    End Sub
    ''' <summary>閉じた後の必要なプロパティの解除</summary>
    Protected Overrides Sub _RestorePropertiesAfterClose()
        ' Puts back what _EscapePropertiesBeforeOpen saved, so the settings present before the
        ' session return afterwards.
        If IsNothing(_EscZoomApp) = False Then
            clsCommon.SetRegValue(clsMos.OfficeOptionsKey, "ZoomApp", _EscZoomApp, Microsoft.Win32.RegistryValueKind.DWord)
        Else
            clsCommon.DeleteRegValue(clsMos.OfficeOptionsKey, "ZoomApp")
        End If
        If IsNothing(_EscAppWindowPos) = False Then
            clsCommon.SetRegValue(clsMos.OfficeOptionsKey, "AppWindowPos", _EscAppWindowPos, Microsoft.Win32.RegistryValueKind.Binary)
        Else
            clsCommon.DeleteRegValue(clsMos.OfficeOptionsKey, "AppWindowPos")
        End If
    End Sub
    ''' <summary>ダイアログボックスのウィンドウハンドルを返す</summary>
    Public Overrides Function GetDialogBox() As IntPtr
        ' The base lookup is tried first; failing that, a window of class bosa_sdm_msword in
        ' Word's own process is sought, and any error yields Zero.
        Dim hWord As IntPtr = MyBase.GetDialogBox()
        If NativeMethods.IsWindow(hWord) Then
            Return hWord
        End If
        If NativeMethods.IsWindow(Hwnd) Then
            Try
                Dim processId As Integer
                NativeMethods.GetWindowThreadProcessId(Hwnd, processId)
                hWord = _GetDialogBox("bosa_sdm_msword", Nothing, processId)
                If NativeMethods.IsWindow(hWord) Then
                    Return hWord
                End If
            Catch ex As Exception
            End Try
        End If
        Return IntPtr.Zero
    End Function
    ''' <summary>Integer値をリトルエンディアンの4バイトのリストに変換する処理</summary>
    ''' <param name="value">変換するInteger値</param>
    Private Shared Function getByteList(ByVal value As Integer) As List(Of Byte)
        ' Example: 1920 gives 80 07 00 00. Masking each byte also handles negative values, so -8
        ' gives F8 FF FF FF, as a left coordinate pushed below zero by the margin needs.
        Return New List(Of Byte) From {
                 (value And &HFF) >> (8 * 0),
                 (value And &HFF00) >> (8 * 1),
                 (value And &HFF0000) >> (8 * 2),
                 (value >> (8 * 3)) And &HFF
            }
    End Function
    ''' <summary>マクロの記録中かどうか</summary>
    Public Function IsMacroRecording() As Boolean
        Dim result As Boolean = False
        Dim commandBar As Microsoft.Office.Core.CommandBar
        Try
            ' Walks the legacy Menu Bar to Tools and then Macro by their Japanese captions; any
            ' missing bar or control throws and gives False.
            commandBar = DirectCast(DirectCast(_Word.CommandBars("Menu Bar").Controls("ツール(&T)"), Microsoft.Office.Core.CommandBarPopup).CommandBar.Controls("マクロ(&M)"), Microsoft.Office.Core.CommandBarPopup).CommandBar
            For Each control As Microsoft.Office.Core.CommandBarControl In commandBar.Controls
                Dim visible As Boolean = control.Visible
                ' The stop-recording caption contains two zero-width spaces, so the match must be
                ' exact, including those characters.
                If control.Caption = "記録終了" & ChrW(&H200B) & ChrW(&H200B) & "(&R)" Then
                    result = True
                    Exit For
                End If
            Next
        Catch ex As Exception
            Return False
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Maps template name to building block name to ID, as found when the last file was opened.
    ''' </summary>
    Private _InitialBuildingBlockIdList As New Dictionary(Of String, Dictionary(Of String, String))
    Public Function GetInitialbuildingBlockId(ByVal templateName As String, buildingBlockName As String) As String
        Dim id As String = Nothing
        ' Returns Nothing when either the template or the block was not in the snapshot.
        If _InitialBuildingBlockIdList.ContainsKey(templateName) AndAlso _InitialBuildingBlockIdList(templateName).ContainsKey(buildingBlockName) Then
            id = _InitialBuildingBlockIdList(templateName)(buildingBlockName)
        End If

        Return id
    End Function
#End Region

End Class
