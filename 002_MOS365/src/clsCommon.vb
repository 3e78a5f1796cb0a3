' Static helpers for rounding, file handling, the clipboard, window state, the registry, an XML
' settings file, log4net logs and DPI scaling. Copying, moving and directory copying all route
' each destination file through ClearZoneIdentifier, so copied files lose their
' downloaded-from-zone marker. GetDpi is the one source of the screen scale: AdjustFont,
' putLogBaseInfo and AdjustCtrl each divide its result by 96. EscapeRegValue chains GetRegValue,
' SetRegValue and DeleteRegValue so that an HKCU value saved before a change can be put back or
' removed afterwards.
Imports Microsoft.Win32
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Runtime.CompilerServices
Imports log4net
Imports System.Reflection
Imports System.Xml

Partial Public Class clsCommon

#Region "共通定数"
    ''' <summary>
    ''' 位置指定定数
    ''' </summary>
    Public Enum ArrangePositionStyle
        ''' <summary>
        ''' Full is 1 and the following members take 2 to 5 in order. CheckWindowRect uses the
        ''' member to choose which half of the base rectangle, or all of it, the window must cover.
        ''' </summary>
        Full = 1        'フルサイズ
        HorizontalTop   '上
        HorizontalBottom    '下
        VerticalLeft    '左
        VerticalRight   '右
    End Enum

    ''' <summary>
    ''' Pixels per inch reported by GetDpi; both fields stay 0 when no screen device context could
    ''' be obtained.
    ''' </summary>
    Public Structure Dpi
        Public x As Single
        Public y As Single
    End Structure

    ''' <summary>
    ''' メッセージの改行(dlgMessageはCRLFだけを改行にする)
    ''' </summary>
    Public Const StrNewLine As String = vbCrLf

    ''' <summary>
    ''' 削除対象の種類(DeleteFileのfirstSleepに渡るので、Fileは待ち時間なし)
    ''' </summary>
    Public Enum FileKind
        File = 0
    End Enum
#End Region

#Region "マクロ構文"
    ''' <summary>
    ''' 丸め処理メソッド
    ''' </summary>
    ''' <param name="value">丸め対象の数</param>
    ''' <param name="digits">戻り値の小数点以下の桁数</param>
    ''' <returns>丸められた数</returns>
    Public Shared Function ToHalfAdjust(ByVal value As Double, _
                                        Optional ByVal digits As Integer = 0) _
                                        As Double

        ' Rounds half away from zero by shifting the wanted digits left, adding or subtracting 0.5
        ' and truncating toward the outside. Example: 1.25 with digits 1 gives 12.5 + 0.5 = 13, so
        ' 1.3; -1.25 gives Ceiling(-13) = -13, so -1.3.
        Dim ret As Double
        Dim i As Double = Math.Pow(10, digits)

        ' Zero takes the Else branch, and Ceiling(-0.5) yields 0, so zero still rounds to zero.
        If value > 0 Then
            ret = Math.Floor((value * i) + 0.5) / i
        Else
            ret = Math.Ceiling((value * i) - 0.5) / i
        End If

        Return ret
    End Function

#End Region

#Region "DeleteFile"
    ''' <summary>
    ''' ファイル削除処理
    ''' </summary>
    Public Shared Function DeleteFile(ByVal fileName As String, _
                                      Optional ByVal firstSleep As Integer = 0) _
                                      As Boolean

        ' Stays True when the file does not exist, so a missing file counts as a successful
        ' delete.
        Dim ret As Boolean = True

        Dim fi As New FileInfo(fileName)

        If fi.Exists Then
            ' Callers pass a kind from FileKind as the delay; FileKind.File is 0, so the wait is
            ' skipped.
            If firstSleep > 0 Then
                Threading.Thread.Sleep(firstSleep)  'すぐに消えんからまっとこ
            End If

            ' FileInfo.Delete refuses read-only files, so the attribute is reset to Normal before
            ' any attempt.
            If (fi.Attributes And FileAttributes.ReadOnly) > 0 Then
                '読み取り専用だった時の対応
                fi.Attributes = FileAttributes.Normal
            End If

            ' Up to ten attempts with 100 ms between them, so at most about 900 ms of extra
            ' waiting after firstSleep. The first success returns True at once; if all ten fail,
            ' ret is False.
            For i As Integer = 1 To 10
                Try
                    fi.Delete()
                    Return True
                Catch ex As Exception
                    ret = False
                End Try
                If i < 10 Then
                    Threading.Thread.Sleep(100)
                End If
            Next
        End If
        '存在しない場合も成功
        Return ret
    End Function
#End Region

#Region "Images/の画像処理"
    ''' <summary>
    ''' Opens the clipboard with no owner window, empties it, then closes it. CloseClipboard runs
    ''' whether or not the earlier steps succeeded, so the clipboard is never left open by this
    ''' method.
    ''' </summary>
    Public Shared Function ClipboadClear() As Boolean

        Dim cr As Integer

        Try
            cr = NativeMethods.OpenClipboard(IntPtr.Zero)
            If cr Then
                cr = NativeMethods.EmptyClipboard()
            End If
            ' The result is True only when open, empty and close all succeed; a failure at open or
            ' empty still closes but keeps the False result.
            If cr Then
                cr = NativeMethods.CloseClipboard()
            Else
                NativeMethods.CloseClipboard()
            End If

        Catch ex As Exception
            ' Any exception from the native calls is reported as a plain False.
            cr = False
        End Try
        Return cr

    End Function
    ''' <summary>
    ''' \WD365S\images\から画像を取得する
    ''' </summary>
    Public Shared Function GetImageFromFile(ByVal fileName As String) As Image

        Try
            If IsNothing(fileName) Then
                Return Nothing
            End If

            ' Files are looked up in the images subfolder of the application base directory, not
            ' the current working directory.
            Dim imagePath As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "images")
            imagePath = Path.Combine(imagePath, fileName)

            If IO.File.Exists(imagePath) Then
                ' The returned Image belongs to the caller; GDI+ keeps the file open until that
                ' Image is disposed.
                Return Image.FromFile(imagePath)
            Else
                Return Nothing
            End If

        Catch ex As Exception
            ' A null name, a missing file and any load error all give Nothing, so callers must
            ' check for it.
            Return Nothing
        End Try

    End Function
#End Region

#Region "CopyFile"
    ''' <summary>
    ''' Overwrites an existing destination file; see _CopyMoveFile for the retry and folder
    ''' handling.
    ''' </summary>
    Public Shared Sub CopyFile(ByVal sourceFileName As String, _
                               ByVal destFileName As String)

        _CopyMoveFile(sourceFileName, destFileName, True)

    End Sub
#End Region

#Region "MoveFile"
    ''' <summary>
    ''' Uses the same retry path as CopyFile but moves the file; File.Move does not overwrite an
    ''' existing destination.
    ''' </summary>
    Public Shared Sub MoveFile(ByVal sourceFileName As String, _
                               ByVal destFileName As String)

        _CopyMoveFile(sourceFileName, destFileName, False)

    End Sub
#End Region

#Region "共通処理"
    ''' <summary>
    ''' Shared body of CopyFile and MoveFile. Nothing happens when the source does not exist. The
    ''' destination folder is created first, then the operation is tried up to ten times, 100 ms
    ''' apart. On success the Zone.Identifier stream of the new file is cleared. Every exception is
    ''' swallowed, so the caller gets no sign of whether the copy or move happened.
    ''' </summary>
    Private Shared Sub _CopyMoveFile(ByVal sourceFileName As String, _
                                     ByVal destFileName As String, _
                                     ByVal isCopy As Boolean)

        Dim Folder As String = ""

        If File.Exists(sourceFileName) Then
            Folder = Path.GetDirectoryName(destFileName)
            If Directory.Exists(Folder) = False Then
                Directory.CreateDirectory(Folder)
            End If

            For i As Integer = 1 To 10
                Try
                    If isCopy Then
                        File.Copy(sourceFileName, destFileName, True)
                    Else
                        File.Move(sourceFileName, destFileName)
                    End If
                    ' Runs inside the Try, so a failure here is treated like a failed copy and the
                    ' loop tries again.
                    ClearZoneIdentifier(destFileName)
                    Exit For
                Catch ex As Exception
                End Try
                If i < 10 Then Threading.Thread.Sleep(100)
            Next
        End If

    End Sub
#End Region

#Region "CopyDirectory"
    ''' <summary>
    ''' Recursive copy: files in this folder first, then each subfolder through a nested call.
    ''' Existing destination files are overwritten. A missing source does nothing. Unlike
    ''' _CopyMoveFile, exceptions reach the caller.
    ''' </summary>
    Public Shared Sub CopyDirectory(ByVal sourceDirName As String, _
                                    ByVal destDirName As String)

        If Not System.IO.Directory.Exists(sourceDirName) Then
            Exit Sub
        End If

        ' Folder attributes are copied only when the destination folder is newly created; an
        ' existing destination keeps its own.
        If Not System.IO.Directory.Exists(destDirName) Then
            System.IO.Directory.CreateDirectory(destDirName)
            System.IO.File.SetAttributes( _
                destDirName,
                System.IO.File.GetAttributes(sourceDirName))
        End If

        'コピー元のディレクトリにあるファイルをコピー
        Dim fileName As String
        For Each fileName In System.IO.Directory.GetFiles(sourceDirName)
            Dim destFileName As String =
                System.IO.Path.Combine(destDirName,
                                       System.IO.Path.GetFileName(fileName))
            'ファイルのコピー
            System.IO.File.Copy(fileName, destFileName, True)
            ' Each copied file loses its zone marker, the same as with CopyFile.
            ClearZoneIdentifier(destFileName)
        Next

        'コピー元のディレクトリにあるディレクトリについて、
        Dim subdirectory As String
        ' Each subfolder maps to a destination folder of the same name under destDirName, so the
        ' tree shape is reproduced.
        For Each subdirectory In System.IO.Directory.GetDirectories(sourceDirName)
            '再帰的にディレクトリコピーを繰り返す
            CopyDirectory(subdirectory,
                          System.IO.Path.Combine(destDirName,
                                System.IO.Path.GetFileName(subdirectory)))
        Next subdirectory
    End Sub
#End Region

#Region "ClearZoneIdentifier"
    ''' <summary>
    ''' Empties the Zone.Identifier alternate data stream, which Windows uses to record where a file
    ''' came from. The stream is truncated rather than deleted. It is touched only on NTFS drives,
    ''' where such streams exist. FileSystemObject is created late-bound through COM, and any
    ''' failure is ignored.
    ''' </summary>
    Public Shared Sub ClearZoneIdentifier(ByVal fileName As String)

        Dim fso As Scripting.FileSystemObject

        Try

            fso = CreateObject("Scripting.FileSystemObject")

            If fso.GetDrive(fso.GetDriveName(fileName)).FileSystem = "NTFS" Then

                ' Appending ":Zone.Identifier" to the path addresses the named stream rather than
                ' the file body.
                Dim zoneName As String = fileName & ":Zone.Identifier"

                If fso.FileExists(zoneName) Then
                    ' Opening for writing with create disabled truncates the existing stream, so
                    ' Write("") leaves it empty.
                    Dim objFile As Scripting.TextStream =
                        fso.OpenTextFile(zoneName, Scripting.IOMode.ForWriting, False, Scripting.Tristate.TristateFalse)
                    objFile.Write("")
                    objFile.Close()
                End If
            End If

        Catch ex As Exception
        Finally
            fso = Nothing
        End Try

    End Sub
#End Region

#Region "dpi値取得"
    ''' <summary>
    ''' Reads the screen's logical pixels per inch from the desktop device context. 96 is the
    ''' unscaled baseline used by every caller: 144 DPI means a factor of 1.5, or 150%.
    ''' </summary>
    Public Shared Function GetDpi() As Dpi

        Dim dpiValue As New Dpi
        Try
            ' Sets the process DPI awareness before reading, so the values are not the scaled-down
            ' ones Windows reports to unaware processes. The call fails if awareness was already
            ' set or the API is missing; that is ignored.
            NativeMethods.SetProcessDpiAwareness(1)
        Catch ex As Exception
        End Try

        Dim hwnd As New IntPtr(0)
        ' A zero window handle asks for the device context of the whole screen.
        Dim hDc As IntPtr = NativeMethods.GetDC(hwnd)
        If hDc <> New IntPtr(0) Then

            dpiValue.x = NativeMethods.GetDeviceCaps(hDc, 88)   'LOGPIXELSX
            dpiValue.y = NativeMethods.GetDeviceCaps(hDc, 90)   'LOGPIXELSY
            ' The DC is released against the same zero handle it was obtained for.
            NativeMethods.ReleaseDC(New IntPtr(0), hDc)
        End If

        Return dpiValue

    End Function
#End Region

#Region "ToolTip幅設定"
    'Auto-wrapping tooltip text in .NET
    Public Shared Sub SetMaxToolTipWidth(toolTip As System.Windows.Forms.ToolTip, width As Integer)
        ' ToolTip does not expose its window handle publicly, so reflection reads the non-public
        ' Handle property. The message is then sent straight to the tooltip window with width as
        ' the last argument, so long text wraps at that width.
        NativeMethods.SendMessage(GetType(System.Windows.Forms.ToolTip).InvokeMember("Handle", _
         System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic Or _
         System.Reflection.BindingFlags.GetProperty, Nothing, toolTip, Nothing), _
         &H418, 0, width)
    End Sub

#End Region

#Region "ウインドウのスタイルの状態を取得・操作"
    ''' <summary>
    ''' ウインドウの状態を返す
    ''' </summary>
    ''' <param name="hWnd">ウインドウのhwnd値</param>
    Public Shared Function GetWindowState(ByVal hWnd As IntPtr) As System.Windows.Forms.FormWindowState

        ' WINDOWPLACEMENT must carry its own size in length before GetWindowPlacement will fill
        ' it.
        Dim wPlacement As New NativeMethods.WINDOWPLACEMENT

        If NativeMethods.IsWindow(hWnd) Then
            wPlacement.length = Len(wPlacement)

            If NativeMethods.GetWindowPlacement(hWnd, wPlacement) Then
                Dim showCmd As Integer = wPlacement.showCmd

                ' Only maximized, minimized and normal are mapped. Any other show command, an
                ' invalid handle or a failed call falls through to Normal.
                If showCmd = NativeMethods.ShowWindowStatuses.SW_SHOWMAXIMIZED Then
                    Return System.Windows.Forms.FormWindowState.Maximized
                ElseIf showCmd = NativeMethods.ShowWindowStatuses.SW_SHOWMINIMIZED Then
                    Return System.Windows.Forms.FormWindowState.Minimized
                ElseIf showCmd = NativeMethods.ShowWindowStatuses.SW_SHOWNORMAL Then
                    Return System.Windows.Forms.FormWindowState.Normal
                End If
            End If
        End If

        Return System.Windows.Forms.FormWindowState.Normal

    End Function
    ''' <summary>
    ''' ウインドウの状態を変更する（最小化、最大化、通常サイズ化）
    ''' </summary>
    ''' <param name="hWnd">ウインドウのhwnd値</param>
    ''' <param name="state">設定値</param>
    Public Shared Sub SetWindowState(ByVal hWnd As IntPtr,
                                     ByVal state As System.Windows.Forms.FormWindowState)

        If NativeMethods.IsWindow(hWnd) Then

            ' Starts as the normal command, so any state other than Minimized or Maximized
            ' restores the window to normal.
            Dim sws As NativeMethods.ShowWindowStatuses = NativeMethods.ShowWindowStatuses.SW_SHOWNORMAL
            Select Case state
                Case System.Windows.Forms.FormWindowState.Minimized
                    sws = NativeMethods.ShowWindowStatuses.SW_SHOWMINIMIZED
                Case System.Windows.Forms.FormWindowState.Maximized
                    sws = NativeMethods.ShowWindowStatuses.SW_SHOWMAXIMIZED
            End Select

            ' Compares with the current state so ShowWindow is called only when the state actually
            ' changes.
            Dim nowState As System.Windows.Forms.FormWindowState = GetWindowState(hWnd)

            If state <> nowState Then
                NativeMethods.ShowWindow(hWnd, sws)
            End If
        End If
    End Sub
#End Region

#Region "ウインドウのサイズ位置を確認する"
    ''' <summary>
    ''' あらかじめ用意されているウインドウサイズ、位置に一致するかどうかを確認
    ''' </summary>
    ''' <param name="hWnd">対象のウインドウハンドル</param>
    ''' <param name="baseRect">配置する画面情報</param>
    ''' <param name="position">移動場所</param>
    Public Shared Function CheckWindowRect(ByVal hWnd As System.IntPtr,
                                           ByVal baseRect As Rectangle,
                                           ByVal position As ArrangePositionStyle) As Boolean

        ' Returns True, meaning "already in place", when there is no window or its placement or
        ' rectangle can't be read, so callers skip rearranging.
        If hWnd = IntPtr.Zero Then
            Return True
        End If

        Dim wp As New NativeMethods.WINDOWPLACEMENT
        Dim ret As New NativeMethods.RECT
        Dim chk As Boolean = False
        wp.length = Len(wp)
        If NativeMethods.GetWindowPlacement(hWnd, wp) = 0 Then
            Return True
        End If

        ' Only a window in the normal show state is compared with the layout. A maximized or
        ' minimized window always counts as not in place.
        Select Case wp.showCmd
            Case NativeMethods.ShowWindowStatuses.SW_SHOWNORMAL

                If NativeMethods.GetWindowRect(hWnd, ret) = 0 Then
                    Return True
                End If

                Select Case position
                    Case ArrangePositionStyle.Full
                        ' Full requires the window rectangle to equal baseRect exactly.
                        If (ret.Left <> baseRect.X) Or _
                           (ret.Top <> baseRect.Y) Or _
                           (ret.Right - ret.Left <> baseRect.Width) Or _
                           (ret.Bottom - ret.Top <> baseRect.Height) Then

                            chk = False
                        Else
                            chk = True
                        End If
                    Case ArrangePositionStyle.HorizontalTop
                        ' Half sizes use floating division. Example: baseRect 0,0,1920,1080 means
                        ' a height of 540 for the top half; the bottom half must also start at Top
                        ' = 540. With an odd height such as 1081 the half is 540.5, and no integer
                        ' rectangle can match it.
                        If (ret.Left <> baseRect.X) Or _
                           (ret.Top <> baseRect.Y) Or _
                           (ret.Right - ret.Left <> baseRect.Width) Or _
                           (ret.Bottom - ret.Top <> baseRect.Height / 2) Then

                            chk = False
                        Else
                            chk = True
                        End If
                    Case ArrangePositionStyle.HorizontalBottom
                        If (ret.Left <> baseRect.X) Or _
                           (ret.Top <> baseRect.Y + baseRect.Height / 2) Or _
                           (ret.Right - ret.Left <> baseRect.Width) Or _
                           (ret.Bottom - ret.Top <> baseRect.Height / 2) Then

                            chk = False
                        Else
                            chk = True
                        End If

                    Case ArrangePositionStyle.VerticalLeft
                        If (ret.Left <> baseRect.X) Or _
                           (ret.Top <> baseRect.Y) Or _
                           (ret.Right - ret.Left <> baseRect.Width / 2) Or _
                           (ret.Bottom - ret.Top <> baseRect.Height) Then

                            chk = False
                        Else
                            chk = True
                        End If

                    Case ArrangePositionStyle.VerticalRight
                        ' The right half starts at X + Width / 2 and is Width / 2 wide, so for a
                        ' base of 1920 the window must span 960 to 1920.
                        If (ret.Left <> baseRect.X + baseRect.Width / 2) Or _
                           (ret.Top <> baseRect.Y) Or _
                           (ret.Right - ret.Left <> baseRect.Width / 2) Or _
                           (ret.Bottom - ret.Top <> baseRect.Height) Then

                            chk = False
                        Else
                            chk = True
                        End If
                    ' Any other position value leaves chk False.
                    Case Else
                End Select
            Case Else
                chk = False
        End Select

        ' A half-screen window that is not in place is shown without activation before it is
        ' returned as mismatched. A Full window is left as it is.
        If chk = False And position <> ArrangePositionStyle.Full Then
            'なんかぁWordが最前面になっちょって、②がｻｲｽﾞ変更しても③ｻｲｽﾞ変わらへん
            NativeMethods.ShowWindow(hWnd, NativeMethods.ShowWindowStatuses.SW_SHOWNOACTIVATE)
        End If

        Return chk

    End Function
#End Region

#Region "Close時の×無効化"
    ''' <summary>
    ''' Asks for the window's own system menu, not a reset copy, so the change applies to this
    ''' window. The entry is removed by command id rather than by position. Errors are ignored, so
    ''' calling this on an invalid handle does nothing.
    ''' </summary>
    Public Shared Sub DisableCloseButton(ByVal handle As IntPtr)
        Try
            NativeMethods.RemoveMenu(NativeMethods.GetSystemMenu(handle, NativeMethods.APIBool.FALSE), &HF060, NativeMethods.enmSelectMenuMethod.MF_BYCOMMAND)
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "レジストリ読み込み"
#Region "GetRegProductVersion"
    ''' <summary>
    ''' Reads a value under HKEY_LOCAL_MACHINE through the 64-bit registry view, so a 32-bit process
    ''' still sees the 64-bit keys. Returns Nothing if the key is missing, the value is missing or
    ''' any error occurs.
    ''' </summary>
    Public Shared Function GetRegProductVersion(ByVal key As String,
                                                ByVal name As String) As Object

        Dim ret As Object = Nothing
        Dim rk As RegistryKey = Nothing

        Try

            'HKEY_LOCAL_MACHINE
            rk = RegistryKey.OpenBaseKey( _
                    Microsoft.Win32.RegistryHive.LocalMachine,
                    Microsoft.Win32.RegistryView.Registry64).OpenSubKey(key)
            If IsNothing(rk) Then
                Return ret
            End If

            Return rk.GetValue(name)
        Catch ex As Exception
            Return Nothing
        Finally
            ' Finally also runs after the Return statements inside Try, so the key is always
            ' closed.
            If IsNothing(rk) = False Then
                rk.Close()
            End If
        End Try
    End Function
#End Region

#Region "GetRegValue"
    ''' <summary>
    ''' The key is opened read-only under HKEY_CURRENT_USER in the process's default view. A missing
    ''' key, a missing value or an error gives Nothing.
    ''' </summary>
    Public Shared Function GetRegValue(ByVal key As String,
                                       ByVal name As String) As Object

        Dim ret As Object = Nothing
        Dim rk As RegistryKey = Nothing

        Try
            'HKEY_CURRENT_USER
            rk = Registry.CurrentUser.OpenSubKey(key)
            If IsNothing(rk) Then
                Return ret
            End If

            Return rk.GetValue(name)
        Catch ex As Exception
            Return Nothing
        Finally
            If IsNothing(rk) = False Then
                rk.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' キーのみ取得(Cashを作っておく)
    ''' </summary>
    Public Shared Function GetRegKeyNames(ByVal key As String) As String()
        ' A missing key or an error gives an empty array, never Nothing, so callers can loop
        ' without a null check.
        Dim ret() As String = {}

        Dim rk As RegistryKey = Nothing

        Try
            'HKEY_CURRENT_USER
            rk = Registry.CurrentUser.OpenSubKey(key)
            If IsNothing(rk) Then
                Return ret
            End If

            Return rk.GetSubKeyNames()
        Catch ex As Exception
            Return New String() {}
        Finally
            If IsNothing(rk) = False Then
                rk.Close()
            End If
        End Try
    End Function
#End Region

#Region "SetRegValue"
    ''' <summary>
    ''' Writes into an existing HKEY_CURRENT_USER key opened for writing. A missing key is not
    ''' created; in that case, or on any error, the result is False. The value kind defaults to
    ''' String.
    ''' </summary>
    Public Shared Function SetRegValue(ByVal key As String,
                                       ByVal name As String,
                                       ByVal value As Object,
                                       Optional ByVal valueKind As RegistryValueKind = RegistryValueKind.String) As Boolean

        Dim ret As Boolean = False
        Dim rk As RegistryKey = Nothing

        Try

            'HKEY_CURRENT_USER
            rk = Registry.CurrentUser.OpenSubKey(key, True)
            If IsNothing(rk) Then
                Return ret
            End If

            rk.SetValue(name, value, valueKind)
            Return True
        Catch ex As Exception
            Return False
        Finally
            If IsNothing(rk) = False Then
                rk.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Removes one value from an existing HKEY_CURRENT_USER key. RegistryKey.DeleteValue throws
    ''' when the value does not exist, so a missing value also gives False.
    ''' </summary>
    Public Shared Function DeleteRegValue(ByVal key As String,
                                          ByVal name As String) As Boolean

        Dim ret As Boolean = False
        Dim rk As RegistryKey = Nothing

        Try

            'HKEY_CURRENT_USER
            rk = Registry.CurrentUser.OpenSubKey(key, True)
            If IsNothing(rk) Then
                Return ret
            End If

            rk.DeleteValue(name)
            Return True
        Catch ex As Exception
            Return False
        Finally
            If IsNothing(rk) = False Then
                rk.Close()
            End If
        End Try

    End Function
#End Region
#End Region

#Region "ユーザー設定XMLの操作"
    ''' <summary>
    ''' ユーザー設定XMLの読み込み
    ''' </summary>
    ''' <param name="filePath">XMLファイルパス</param>
    ''' <param name="elementName">読み込む要素名</param>
    ''' <returns>要素値</returns>
    Public Shared Function ReadUserSettingsXml(ByVal filePath As String,
                                               ByVal elementName As String) As String
        ' Only top-level children of the root are checked for the name. Returns "" when the
        ' element is absent. Only XmlException is caught and logged; other exceptions reach the
        ' caller.
        Dim Log As ILog = LogManager.GetLogger("LC01")

        Dim xmlDoc As XmlDocument = Nothing
        Dim checkFlg As Boolean = False
        Dim elementValue As String = ""

        Try

            xmlDoc = clsXml.LoadXml(filePath, True)
            Dim rootNode As XmlNode = clsXml.GetRootNode(xmlDoc)

            For Each intElement As XmlNode In rootNode
                If intElement.Name = elementName Then
                    checkFlg = True
                    Exit For
                End If
            Next

            If checkFlg Then
                ' The text comes from the first element of that name in document order.
                elementValue = xmlDoc.GetElementsByTagName(elementName)(0).InnerText
            End If

        Catch ex As XmlException
            Log.Error(ex.ToString)
        End Try

        Return elementValue
    End Function

    ''' <summary>
    ''' ユーザー設定XMLの書き込み
    ''' </summary>
    ''' <param name="filePath">XMLファイルパス</param>
    ''' <param name="elementName">書き込む要素名</param>
    ''' <param name="elementValue">書き込む要素値</param>
    ''' <returns>True:正常終了 False:異常終了</returns>
    Public Shared Function WriteUserSettingsXml(ByVal filePath As String,
                                                ByVal elementName As String,
                                                ByVal elementValue As Object) As Boolean
        ' Loads the settings file, updates the first element with the given name or appends a new
        ' one under the root, then saves the whole document back to filePath. False is returned
        ' only for an XmlException; other errors reach the caller.
        Dim Log As ILog = LogManager.GetLogger("LC01")
        Dim ret As Boolean = True

        Dim xmlDoc As XmlDocument = Nothing
        Dim checkFlg As Boolean = False
        Dim writeValue As String = ""

        Try

            ' A Nothing value is written as an empty element; any other value is converted to its
            ' string form.
            If Not IsNothing(elementValue) Then
                writeValue = CType(elementValue, String)
            End If

            '新規作成
            xmlDoc = clsXml.LoadXml(filePath, True)
            Dim rootNode As XmlNode = clsXml.GetRootNode(xmlDoc)
            ' An empty document gets a new "root" element, so writing to a fresh file still works.
            If IsNothing(rootNode) Then
                rootNode = xmlDoc.CreateElement("root")
                xmlDoc.AppendChild(rootNode)
            End If

            For Each intElement As XmlNode In rootNode
                If intElement.Name = elementName Then
                    checkFlg = True
                    Exit For
                End If
            Next

            '既に要素が存在する場合は値を更新します
            If checkFlg Then
                ' Updates the first element with this name anywhere in the document. Matching is
                ' case-sensitive, as XML names are.
                xmlDoc.GetElementsByTagName(elementName)(0).InnerText = writeValue
            Else
                Dim element As XmlElement
                element = xmlDoc.CreateElement(elementName)
                element.InnerText = writeValue
                rootNode.AppendChild(element)
            End If

            xmlDoc.Save(filePath)
        Catch ex As XmlException
            Log.Error(ex.ToString)
            ret = False
        End Try

        Return ret
    End Function
#End Region

#Region "One Drive配下にデスクトップが存在するかどうか確認する"
    ''' <summary>
    ''' A plain case-sensitive substring test on the desktop folder path; any path containing
    ''' "OneDrive" counts.
    ''' </summary>
    Public Shared Function IsOneDrivePath() As Boolean

        Return Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory).Contains("OneDrive")

    End Function
#End Region

#Region "プロダクトバージョン取得"
    Public Shared Function GetProductVersion() As String

        ' Reads the version from the 64-bit HKLM view using the key and value names held by
        ' clsMos.
        Dim val As Object = GetRegProductVersion(clsMos.ProductRootKey,
                                                 clsMos.ProductVersionKey)
        If val Is Nothing Then
            '取得できない場合はバージョンコードを返す
            Return clsMos.VersionCode
        Else
            ' A value that exists but is not a string still comes back through ToString.
            Return val.ToString
        End If

    End Function
#End Region

#Region "ログローテーション"
    ''' <summary>
    ''' log4netのファイルアペンダーが書いているログファイルのパス(無い場合は空文字)
    ''' </summary>
    Public Shared Function getLogFilePath() As String
        ' Returns the path of the first FileAppender found in this assembly's log4net repository.
        ' RollingFileAppender derives from FileAppender, so it matches too.
        For Each logAppender In LogManager.GetRepository(GetType(clsCommon).Assembly).GetAppenders()
            If TypeOf logAppender Is Appender.FileAppender Then
                Return CType(logAppender, Appender.FileAppender).File
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Keeps only the ten most recently written *.log files in the current log file's folder and
    ''' deletes the rest. The current log is usually among the newest, so it is kept.
    ''' </summary>
    Public Shared Sub LogRotate()
        Dim Log As ILog = LogManager.GetLogger("LC01")
        Dim targetLogPath As String = getLogFilePath()
        Try

            ' An empty path from getLogFilePath also fails this check, so nothing is rotated when
            ' no file appender is configured.
            If Not FileIO.FileSystem.FileExists(targetLogPath) Then
                'ログファイルが存在しないのならスキップ
                Return
            End If

            Dim fi As FileInfo = New FileInfo(targetLogPath)
            Dim di As DirectoryInfo = New DirectoryInfo(fi.DirectoryName)

            ' Sorted newest first by LastWriteTime, so positions 0 to 9 are kept.
            Dim logSet = From logFi As FileInfo In (New List(Of FileInfo)(di.GetFiles("*.log", SearchOption.TopDirectoryOnly)))
                         Order By logFi.LastWriteTime Descending

            Dim index As Integer = 0

            For Each rmf In logSet
                ' Files from index 10 on, the eleventh newest and older, are deleted. An
                ' IOException on one file only logs a warning and the loop goes on; any other
                ' exception ends the loop through the outer Catch.
                If index > 9 Then
                    Try
                        '10番目より下のものは削除対象
                        FileIO.FileSystem.DeleteFile(rmf.FullName)
                    Catch ioex As IOException
                        Log.Warn(rmf.FullName + ":削除失敗")
                    End Try
                End If

                index += 1
            Next
        Catch ex As Exception
            Log.Error(ex.ToString)
        End Try

    End Sub
#End Region

#Region "基本動作環境情報の出力"
    ''' <summary>
    ''' 一番最初に基本動作環境情報をログファイルに出力
    ''' </summary>
    Public Shared Sub putLogBaseInfo()
        ' Writes OS, memory and display facts to the LC01 logger. The summary calls for this to
        ' run first at startup, so each log begins with the environment.
        Dim Log As ILog = LogManager.GetLogger("LC01")

        'OS情報
        Using mc As New Management.ManagementClass("Win32_OperatingSystem")
            Using moc As Management.ManagementObjectCollection = mc.GetInstances()
                ' Win32_OperatingSystem normally yields one instance, giving one set of OS lines.
                ' The memory values are already in kilobytes.
                For Each mo As Management.ManagementObject In moc
                    Dim bit As String = "32bit"
                    If Environment.Is64BitOperatingSystem Then
                        bit = "64bit"
                    End If
                    Log.InfoFormat("OS: {0} {1}", mo.Item("Caption"), bit)
                    Log.InfoFormat("OS-Ver: {0}", mo.Item("Version"))
                    Log.InfoFormat("OS-Pt: {0}", mo.Item("ProductType"))
                    Log.InfoFormat("Total-Memory: {0}KB", mo.Item("TotalVisibleMemorySize"))
                    Log.InfoFormat("Free-Memory: {0}KB", mo.Item("FreePhysicalMemory"))
                Next
            End Using
        End Using

        'ディスプレイ情報
        Dim adjustLv As Double = clsCommon.GetDpi().x / 96F * 100
        Dim w As Integer = Screen.PrimaryScreen.Bounds.Width
        Dim h As Integer = Screen.PrimaryScreen.Bounds.Height
        Log.InfoFormat("Display: {0} x {1} : {2}%", w, h, adjustLv)

    End Sub
#End Region

#Region "フォントサイズ自動調整"
    ''' <summary>
    ''' Computes the horizontal scale factor dpi.x / 96 once, logs it, and passes it to the
    ''' recursive AdjustFontSize for the whole control tree. The vertical DPI is only logged.
    ''' </summary>
    Public Shared Sub AdjustFont(ByRef myForm As Object, Optional ByVal ignoreList As List(Of String) = Nothing)
        Dim dpiValue As Dpi = GetDpi()
        Dim adjustLv As Double = dpiValue.x / 96F
        Dim Log As ILog = LogManager.GetLogger("LC01")
        Log.Debug("dpi:x:" + dpiValue.x.ToString())
        Log.Debug("dpi:y:" + dpiValue.y.ToString())
        Log.Debug("adjustLv:" + adjustLv.ToString())
        AdjustFontSize(adjustLv, myForm, ignoreList)
    End Sub
    ''' <summary>
    ''' フォーム上のフォントサイズを拡大率に合わせて調整
    ''' </summary>
    ''' <param name="adjustLv">拡大率</param>
    Private Shared Sub AdjustFontSize(ByVal adjustLv As Double, ByRef ctls As Object, Optional ByVal ignoreList As List(Of String) = Nothing)

        ' Works by reflection, so any object with a Controls property can be passed. Objects
        ' without one simply end the recursion.
        Dim inf As PropertyInfo = ctls.GetType.GetProperty("Controls")
        If inf Is Nothing = False Then
            Dim cc As Windows.Forms.Control.ControlCollection =
            inf.GetValue(ctls, Nothing)

            If cc Is Nothing = False Then
                For Each ctl In cc
                    Dim inf2 As PropertyInfo = ctl.GetType.GetProperty("Font")
                    If inf2 Is Nothing = False Then

                        Dim f As Font = inf2.GetValue(ctl, Nothing)

                        If f Is Nothing = False Then
                            Dim inf3 As PropertyInfo = ctl.GetType.GetProperty("Name")
                            If inf3 Is Nothing = False Then
                                Log4net.LogManager.GetLogger("LC01").Debug("ctl:" + inf3.GetValue(ctl, Nothing).ToString())
                                ' A control named in ignoreList is skipped together with all of
                                ' its children, because Continue For also bypasses the recursive
                                ' call below.
                                If Not (ignoreList Is Nothing) Then
                                    If ignoreList.Contains(inf3.GetValue(ctl, Nothing).ToString()) Then
                                        Continue For
                                    End If
                                End If

                            End If
                            ' The type name must be exactly "Button", so subclasses take the other
                            ' branch. Buttons get a fixed size: dividing f.Size by f.Size *
                            ' adjustLv / 9 leaves Floor(9 / adjustLv). Example: at 1.25 a button
                            ' becomes 7 and a 9 pt label becomes Floor(9 / 1.25) = 7. At 96 DPI,
                            ' buttons become 9 pt whatever their designed size.
                            If ctl.GetType.Name = "Button" Then
                                inf2.SetValue(ctl, CreateNewFontSize(f, (f.Size * adjustLv) / 9), Nothing)
                            Else
                                inf2.SetValue(ctl, CreateNewFontSize(f, adjustLv), Nothing)
                            End If
                        End If
                    End If

                    ' Recursion runs for every control that was not skipped, even one without a
                    ' Font property, so containers pass the adjustment down to their children.
                    AdjustFontSize(adjustLv, ctl, ignoreList)
                Next
            End If
        End If

    End Sub


    ''' <summary>
    ''' Fonts shrink as DPI grows: the size is divided by the scale and floored, with 1 as the lower
    ''' bound. Example: 11 pt at 1.5 gives Floor(7.33) = 7. Family, style, unit, character set and
    ''' vertical flag are kept.
    ''' </summary>
    Private Shared Function CreateNewFontSize(ByVal baseFont As Font, ByVal adjustLv As Double) As Font
        Dim newSize As Single = Math.Floor(baseFont.Size / adjustLv)
        If newSize < 1 Then
            newSize = 1
        End If

        Dim Log As ILog = LogManager.GetLogger("LC01")
        Log.Debug("Size:" + baseFont.Size.ToString())
        Log.Debug("setsize:" + newSize.ToString())


        Dim c As New Font(baseFont.FontFamily,
                          newSize,
                          baseFont.Style,
                          baseFont.Unit,
                          baseFont.GdiCharSet,
                          baseFont.GdiVerticalFont)
        Return c
    End Function
    ''' <summary>
    ''' Scales a control's size down by the DPI factors. Width uses the horizontal factor and height
    ''' the vertical one.
    ''' </summary>
    Public Class AdjustCtrl(Of T)

        Public Sub AdjustSize(ByRef obj As T)
            Dim dpiValue As clsCommon.Dpi = clsCommon.GetDpi()
            Dim adjustLv_x As Double = dpiValue.x / 96F
            Dim adjustLv_y As Double = dpiValue.y / 96F
            Dim SizeInfo As PropertyInfo = obj.GetType.GetProperty("Size")
            If SizeInfo Is Nothing = False Then
                Dim objSize As Size = SizeInfo.GetValue(obj, Nothing)
                ' An empty 0x0 size is left alone.
                If objSize.IsEmpty = False Then
                    ' Floored. Example: width 100 at 144 DPI gives Floor(100 / 1.5) = 66.
                    objSize.Width = Math.Floor(objSize.Width / adjustLv_x)
                    objSize.Height = Math.Floor(objSize.Height / adjustLv_y)
                    SizeInfo.SetValue(obj, objSize, Nothing)
                End If

            End If
        End Sub

        Public Function GetAdjustSize(ByVal baseSize As Size) As Size
            Dim dpiValue As clsCommon.Dpi = clsCommon.GetDpi()
            Dim adjustLv_x As Double = dpiValue.x / 96F
            Dim adjustLv_y As Double = dpiValue.y / 96F
            ' Size takes Integers, so the Double results are converted by VB's rounding (nearest,
            ' ties to even) instead of Floor. Example: 100 at 144 DPI gives 67 here, but 66 from
            ' AdjustSize.
            Return New Size(baseSize.Width / adjustLv_x, baseSize.Height / adjustLv_y)
        End Function
    End Class
#End Region

#Region "レジストリキー書込、削除の保守処理"
    ''' <summary>
    ''' Saves one HKCU registry value so it can be put back later. Call Escape before changing the
    ''' value and Restore afterwards. Clear resets the saved state.
    ''' </summary>
    Public Class EscapeRegValue
        Private _tmpKey As String
        Private _tmpName As String
        Private _tmpValue As Object = Nothing
        ''' <summary>
        ''' The value kind the caller gives to Escape; it is not read from the registry. Restore
        ''' writes the value back with this kind.
        ''' </summary>
        Private _tmpKind As RegistryValueKind

        Public ReadOnly Property EscapeKey As String
            Get
                Return _tmpKey
            End Get
        End Property
        Public ReadOnly Property EscapeName As String
            Get
                Return _tmpName
            End Get
        End Property
        Public ReadOnly Property EscapeValue As Object
            Get
                Return _tmpValue
            End Get
        End Property
        Public ReadOnly Property EscapeValueKind As RegistryValueKind
            Get
                Return _tmpKind
            End Get
        End Property
        Public Sub Clear()
            _tmpKey = ""
            _tmpName = ""
            _tmpValue = Nothing
            ' Unknown marks that no kind is saved.
            _tmpKind = RegistryValueKind.Unknown
        End Sub
        Public Function Escape(ByVal key As String,
                               ByVal name As String,
                               ByVal valueKind As RegistryValueKind) As Object
            _tmpKey = key
            _tmpName = name
            _tmpKind = valueKind
            ' Nothing here means the value or key did not exist, or the read failed; Restore then
            ' deletes the value instead of writing it.
            _tmpValue = GetRegValue(_tmpKey, _tmpName)
            Return _tmpValue
        End Function
        Public Function Restore() As Boolean
            Dim res As Boolean = False
            ' A saved value is written back with the saved kind. If nothing was saved, or the
            ' write fails, the value is deleted, so a value that was absent before Escape ends up
            ' absent again. Deleting a value that is already missing returns False.
            If IsNothing(_tmpValue) = False Then
                res = SetRegValue(_tmpKey, _tmpName, _tmpValue, _tmpKind)
            End If
            If res = False Then
                res = DeleteRegValue(_tmpKey, _tmpName)
            End If

            Return res
        End Function
    End Class

#End Region
End Class
