' Shared helpers for the patch tool: fixed registry paths, file names and user messages, a
' temporary work folder and its cleanup, removal of the title-bar close command, and DPI-driven
' font scaling. AdjustFont reads the screen DPI through GetDpi and turns it into a ratio against
' 96. It hands that ratio to AdjustFontSize, which walks a form's control tree by reflection and
' replaces each font with one built by CreateNewFontSize. GetDpi also sets the process DPI
' awareness before reading device caps, so calling it changes process-wide state.
Imports System.Runtime.InteropServices
Imports System.Resources

Public Class Common

 ''' <summary>
 ''' Holds logical pixels per inch per axis as read from the screen device context; both fields stay
 ''' 0 when GetDpi cannot obtain one.
 ''' </summary>
 Public Structure Dpi
  Public x As Single 'X軸のDPI
  Public y As Single 'Y軸のDPI
 End Structure

 ''' <summary>
 ''' The {0} placeholders are filled with String.Format; the WOW6432Node form is the registry view
 ''' where 32-bit installers register on 64-bit Windows.
 ''' </summary>
 Public Const UNINSTALL_REG_PATH_32BIT As String = "HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\InstallShield_{0}"
 Public Const UNINSTALL_REG_PATH_64BIT As String = "HKEY_LOCAL_MACHINE\SOFTWARE\WOW6432Node\Microsoft\Windows\CurrentVersion\Uninstall\InstallShield_{0}"
 Public Const INSTALL_REG_PATH_KEY_LOCATION As String = "InstallLocation"
 Public Const INSTALL_REG_PATH_KEY_VER_DISPLAY As String = "DisplayVersion"
 Public Const PRODUCT_REG_PATH_ROOT As String = "HKEY_LOCAL_MACHINE\SOFTWARE\PELVITIA LEARNING MEDIA\{0}\"
 Public Const PRODUCT_REG_INSTALLER_VERSION As String = "InstallerVersion"
 Public Const PRODUCT_REG_PRODUCT_VERSION As String = "ProductVersion"
 Public Const PRODUCT_REG_OPTION As String = "Option"

 Public Const TMP_WK_PATH As String = "DORDERIXTmp"
 Public Const TMP_ZIP_NAME1 As String = "update1.zip"
 Public Const TMP_ZIP_NAME2 As String = "update2.zip"
 Public Const UNZIP_PATH As String = "tmp"
 Public Const UNZIP_XML_NAME As String = "updatelist.xml"
 Public Const UNZIP_TXT_NAME As String = "update.txt"
 Public Const UNZIP_FILES_NAME As String = "files"

 Public Const TITLE_MSG As String = "MOS Word 365"
 Public Const NO_INSTALL_MSG As String = "MOS Word 365はインストールされていません。"
 Public Const RUNNING_MSG As String = "MOS Word 365 模擬試験プログラムを終了してから実行してください。"
 ''' <summary>
 ''' Contains a {0} placeholder and must go through String.Format before it is shown.
 ''' </summary>
 Public Const CAN_UPDATE_VER_MSG As String = "更新ボタンを押してバージョンアップを行ってください。" & vbCrLf & "{0}が実行中の場合は、終了してください。"
 Public Const NOT_UPDATE_MSG As String = "すでにプログラムは更新されています。" & vbCrLf & "プログラムの更新は必要ありません。"
 Public Const UPDATE_MSG As String = "更新中です。"
 Public Const UPDATE_SUCCESS_MSG As String = "更新が終了しました。"
 Public Const UPDATE_FALLED_MSG As String = "更新に失敗しました。"
 Public Const UPDATER_ERROR_MSG As String = "更新プログラムの起動に失敗しました。"
 Public Const EXCEPTION_MSG As String = "予期せぬ例外が発生しました。" & vbCrLf & "プログラムを終了します。"

 ''' <summary>
 ''' Removes the whole GetTempDir folder with all its contents; a missing folder is skipped, and any
 ''' deletion error, such as a locked file, is swallowed so callers can go on closing.
 ''' </summary>
 Public Shared Sub CleanFile()

  Try
   Dim tempDir As String = GetTempDir()

   If IO.Directory.Exists(tempDir) Then
    IO.Directory.Delete(tempDir, True)
   End If
  Catch ex As Exception

  End Try

 End Sub

 ''' <summary>
 ''' テンポラリパスを取得する
 ''' </summary>
 ''' <returns></returns>
 Public Shared Function GetTempDir() As String
  ' Builds %TEMP%\DORDERIXTmp\WD365S. CleanFile deletes this exact folder recursively, so nothing
  ' meant to outlive the tool may be stored here.
  Return IO.Path.GetTempPath() & Common.TMP_WK_PATH & "\" & "WD365S"
 End Function

 ''' <summary>
 ''' タイトル文字列を取得する
 ''' </summary>
 ''' <param name="updateInfo"></param>
 ''' <returns></returns>
 Public Shared Function GetTitle(updateInfo As UpdateInfo) As String
  Return String.Format(Common.TITLE_MSG, Common.TITLE_MSG)

 End Function

 ''' <summary>
 ''' 閉じるボタンを無効にする
 ''' </summary>
 ''' <param name="handle"></param>
 Public Shared Sub DisableCloseButton(handle As IntPtr)
  Try
   ' Removes the close command from the window's system menu, looked up by command identifier
   ' rather than by position; any exception is ignored.
   NativeMethods.RemoveMenu(
    NativeMethods.GetSystemMenu(handle, NativeMethods.APIBool.FALSE),
    &HF060,
    NativeMethods.enmSelectMenuMethod.MF_BYCOMMAND)
  Catch ex As Exception

  End Try
 End Sub

 ''' <summary>
 ''' ＤＰＩを取得する
 ''' </summary>
 ''' <returns></returns>
 Public Shared Function GetDpi() As Dpi
  Dim hDC As IntPtr

  Try
   ' Any exception from setting awareness is ignored, so the device caps below are still read.
   NativeMethods.SetProcessDpiAwareness(NativeMethods.Process_DPI_Awareness.Process_System_DPI_Aware)

  Catch ex As Exception

  End Try

  ' GetDC with no window returns the screen's device context; if it fails, the handle is zero, the
  ' branch is skipped and both Dpi fields stay 0, so AdjustFont would then compute a ratio of 0.
  hDC = NativeMethods.GetDC(Nothing)
  Dim dpi As New Dpi
  If hDC <> Nothing Then
   dpi.x = NativeMethods.GetDeviceCaps(hDC, NativeMethods.DeviceCap.LOGPIXELSX)
   dpi.y = NativeMethods.GetDeviceCaps(hDC, NativeMethods.DeviceCap.LOGPIXELSY)
   ' Released only when obtained, pairing each successful GetDC with one ReleaseDC.
   NativeMethods.ReleaseDC(Nothing, hDC)
  End If

  Return dpi
 End Function

 ''' <summary>
 ''' フォントサイズを調整する
 ''' </summary>
 ''' <param name="adjustLv"></param>
 ''' <param name="ctls"></param>
 ''' <param name="ignoreList"></param>
 Private Shared Sub AdjustFontSize(adjustLv As Double, ByRef ctls As Object, Optional ignoreList As List(Of String) = Nothing)

  ' Depth-first walk: any object exposing a Controls property is scanned, each child with a
  ' non-null Font gets a replacement font, and then the child itself is recursed into, so nested
  ' containers are covered.
  Dim target As Object = ctls
  Dim t As Type = target.GetType
  Dim info As Reflection.PropertyInfo
  info = t.GetProperty("Controls")
  If info IsNot Nothing Then
   Dim controlList As Windows.Forms.Control.ControlCollection
   controlList = info.GetValue(target, Nothing)
   If controlList IsNot Nothing Then
    For Each ctl As Object In controlList
     Dim info2 As Reflection.PropertyInfo
     Dim info3 As Reflection.PropertyInfo
     info2 = ctl.GetType().GetProperty("Font")
     If info2 IsNot Nothing Then
      Dim f As System.Drawing.Font = info2.GetValue(ctl, Nothing)
      If f IsNot Nothing Then
       info3 = ctl.GetType().GetProperty("Name")
       If info3 IsNot Nothing Then
        ' A child whose Name is in ignoreList keeps its font, and Continue For also skips the
        ' recursive call below, so none of its descendants are adjusted either.
        If ignoreList IsNot Nothing Then
         If ignoreList.Contains(info3.GetValue(ctl, Nothing).ToString()) Then
          Continue For
         End If
        End If
       End If

       ' Only types named exactly Button take this path, so derived button types fall to the else
       ' branch. Buttons pass f.Size * adjustLv / 9 as the divisor, which makes the new size
       ' floor(9 / adjustLv) whatever the old size was; at 144 DPI, adjustLv is 1.5 and each
       ' button gets 6 pt. Other controls get floor(Size / adjustLv), so 10 pt at 1.5 becomes 6
       ' pt.
       If ctl.GetType().Name = "Button" Then
        info2.SetValue(ctl, CreateNewFontSize(f, f.Size * adjustLv / 9), Nothing)
       Else
        info2.SetValue(ctl, CreateNewFontSize(f, adjustLv), Nothing)
       End If
      End If
     End If
     AdjustFontSize(adjustLv, ctl, ignoreList)
    Next
   End If
  End If
 End Sub

 ''' <summary>
 ''' フォントサイズを調整する
 ''' </summary>
 ''' <param name="myForm"></param>
 ''' <param name="ignoreList"></param>
 Public Overloads Shared Sub AdjustFont(ByRef myForm As Object, Optional ignoreList As List(Of String) = Nothing)

  ' The ratio uses only the horizontal DPI. At 96 DPI it is 1, which still floors fractional sizes
  ' such as 9.75 to 9 and sets buttons to 9 pt.
  Dim dpi As Dpi = GetDpi()

  AdjustFontSize(dpi.x / 96, myForm, ignoreList)
 End Sub

 ''' <summary>
 ''' フォントを作成する
 ''' </summary>
 ''' <param name="baseFont"></param>
 ''' <param name="adjustLv"></param>
 ''' <returns></returns>
 Private Shared Function CreateNewFontSize(baseFont As Drawing.Font, adjustLv As Double) As System.Drawing.Font

  ' Dividing instead of multiplying makes text smaller as DPI grows. For example, 11 pt at 1.25
  ' gives 8.8, which floors to 8. Any result below 1 is raised to 1.
  Dim fontSize As Single = Math.Floor(baseFont.Size / adjustLv)

  If fontSize < 1 Then
   fontSize = 1
  End If


  ' Only the size changes; the family, style, unit, character set and vertical flag are copied
  ' from the base font.
  Return New Drawing.Font(
   baseFont.FontFamily,
   fontSize,
   baseFont.Style,
   baseFont.Unit,
   baseFont.GdiCharSet,
   baseFont.GdiVerticalFont)

 End Function

End Class
