' Saves the user's Word settings before an exam and puts them back afterwards, and shows the
' question text in a WPF TextBlock with clickable underlined words and an adjustable size.
' _userSettingsEvacute copies registry values into the XML file at _FilePath and hands macro,
' symbol-history and four Word files to the Escape helpers. It also copies theme, building-block,
' chart and quick-style files into a userSettings folder under the history folder.
' _mosSettingsReflect then writes the exam values, and _userSettingsRecovery reverses the backup
' and deletes it. On the display side, each change of lblExam's text rebuilds labelBase's content
' from {US}…{UE} markers, and the size level kept in the TextBlock's Tag carries over from one
' rebuild to the next.
Imports System.IO

Partial Public Class velrovikExam
    Inherits System.Windows.Forms.Form

    '2015/12 7 random 出題 frm.填　追加

    '2016/04/19 開始時間を設定

#Region "WordOption保存用"

#End Region

#Region "clsOfficeQuest保存用(WordとExcel共通)"

#End Region

    '2016/03/24 設定の退避処理のみフォーム表示時に実行
    Private Sub _userSettingsEvacute()
        '設定が環境依存の処理用(WordのUserNameなど)
        clsCommon.WriteUserSettingsXml(_FilePath, "Ruler", clsCommon.GetRegValue(clsMos.OfficeOptionsKey, "Ruler"))
        ' Each value is stored under its registry name so that _settingXMLtoRegistry can read it
        ' back by the same name; this list must match the names read in _userSettingsRecovery.
        ' This method must run before _mosSettingsReflect, which overwrites DeveloperTools and
        ' NumberAsText, or the backup would hold the exam values.
        clsCommon.WriteUserSettingsXml(_FilePath, "AutosaveInterval", clsCommon.GetRegValue(clsMos.OfficeOptionsKey, "AutosaveInterval"))
        clsCommon.WriteUserSettingsXml(_FilePath, "ShowAllFormatting", clsCommon.GetRegValue(clsMos.OfficeOptionsKey, "ShowAllFormatting"))
        clsCommon.WriteUserSettingsXml(_FilePath, "ShowHiddenText", clsCommon.GetRegValue(clsMos.OfficeOptionsKey, "ShowHiddenText"))
        clsCommon.WriteUserSettingsXml(_FilePath, "SQLSecurityCheck", clsCommon.GetRegValue(clsMos.OfficeOptionsKey, "SQLSecurityCheck"))
        clsCommon.WriteUserSettingsXml(_FilePath, "FormattedPage", clsCommon.GetRegValue(clsMos.OfficeStatusBarKey, "FormattedPage"))
        clsCommon.WriteUserSettingsXml(_FilePath, "Line", clsCommon.GetRegValue(clsMos.OfficeStatusBarKey, "Line"))
        clsCommon.WriteUserSettingsXml(_FilePath, "Column", clsCommon.GetRegValue(clsMos.OfficeStatusBarKey, "Column"))
        clsCommon.WriteUserSettingsXml(_FilePath, "VerticalPos", clsCommon.GetRegValue(clsMos.OfficeStatusBarKey, "VerticalPos"))
        clsCommon.WriteUserSettingsXml(_FilePath, "Section", clsCommon.GetRegValue(clsMos.OfficeStatusBarKey, "Section"))
        clsCommon.WriteUserSettingsXml(_FilePath, "PageNumber", clsCommon.GetRegValue(clsMos.OfficeStatusBarKey, "PageNumber"))
        clsCommon.WriteUserSettingsXml(_FilePath, "ExpandHeadings", clsCommon.GetRegValue(clsMos.OfficeOptionsKey, "ExpandHeadings"))

        ' Each Escape here is paired with a Restore call in _userSettingsRecovery.
        _MacroRegValues.Escape(1, 2, 1)
        _SymbolMruRegValues.Escape()

        ' A Word file is backed up only when clsWordQuest reports a name for it, but recovery
        ' calls Restore on all four helpers regardless.
        If Not IsNothing(clsWordQuest.GetListGalFileName()) Then
            _EscapeListGal.Escape(clsWordQuest.GetListGalFileName(), False, True)
        End If

        If Not IsNothing(clsWordQuest.GetSourcesxmlFileName()) Then
            _EscapeSourcesXml.Escape(clsWordQuest.GetSourcesxmlFileName(), False, True)
        End If

        If Not IsNothing(clsWordQuest.GetAutoCorrectFileName()) Then
            _EscapeAutoCorrect.Escape(clsWordQuest.GetAutoCorrectFileName(), False, True)
        End If

        If Not IsNothing(clsWordQuest.GetTemplateNormalDotmFileName()) Then
            _EscapeNormal.Escape(clsWordQuest.GetTemplateNormalDotmFileName(), False, True)
        End If

        'クイックアクセスツールバー設定を退避するために設定する、できなくても問題ない
        clsCommon.WriteUserSettingsXml(_FilePath, "DeveloperTools", clsCommon.GetRegValue(clsMos.OfficeOptionsKey, "DeveloperTools"))
        clsCommon.WriteUserSettingsXml(_FilePath, "NumberAsText", clsCommon.GetRegValue(clsMos.OfficeErrorCheckingKey, "NumberAsText"))

        ' _userSettingsRecovery rebuilds these same paths and deletes this folder at the end.
        Dim UserSettingFolder As String = IO.Path.Combine(clsMosBase.GetHistoyFolderPath(), "userSettings")
        If Not Directory.Exists(UserSettingFolder) Then
            Directory.CreateDirectory(UserSettingFolder)
        End If

        'アプリケーションオプション用
        Dim themeDir As String = IO.Path.Combine(UserSettingFolder, "Theme")
        Dim themeFontsDir As String = IO.Path.Combine(UserSettingFolder, "Theme Fonts")
        Dim themeColorsDir As String = IO.Path.Combine(UserSettingFolder, "Theme Colors")
        Dim quickStylesDir As String = IO.Path.Combine(UserSettingFolder, "QuickStyles")
        Dim chartsdir As String = IO.Path.Combine(UserSettingFolder, "Charts")
        Dim buildingBlocksDotx As String = IO.Path.Combine(UserSettingFolder, "Building Blocks.dotx")
        ' Of the backup folders, only Charts and Theme are created here. The Office folders in the
        ' _…Path fields, except _ChartsPath, are created too, so later GetFiles calls on
        ' _ThemePath have a folder to list even when the user had no themes.
        If Not Directory.Exists(chartsdir) Then
            Directory.CreateDirectory(chartsdir)
        End If
        If Not Directory.Exists(themeDir) Then
            Directory.CreateDirectory(themeDir)
        End If
        If Not Directory.Exists(_ThemePath) Then
            Directory.CreateDirectory(_ThemePath)
        End If
        If Not Directory.Exists(_BuildingBlocksPath) Then
            Directory.CreateDirectory(_BuildingBlocksPath)
        End If
        If Not Directory.Exists(_ThemeColorsPath) Then
            Directory.CreateDirectory(_ThemeColorsPath)
        End If
        If Not Directory.Exists(_ThemeFontsPath) Then
            Directory.CreateDirectory(_ThemeFontsPath)
        End If

        If Not Directory.Exists(_QuickStylesPath) Then
            Directory.CreateDirectory(_QuickStylesPath)
        End If
        ' Only top-level Theme files are copied. Each name is the path with the folder prefix
        ' removed. File.Copy without overwrite throws if the same name is already in the backup,
        ' which is why recovery deletes the whole folder.
        If Directory.Exists(_ThemePath) Then
            Dim filePaths As String() = Directory.GetFiles(_ThemePath, "*", SearchOption.TopDirectoryOnly)
            For Each filePath In filePaths
                Dim fileName As String = filePath.Replace(_ThemePath & "\", "")
                File.Copy(filePath, IO.Path.Combine(themeDir, fileName))
            Next
        End If

        ' Building Blocks.dotx is backed up as a single file at the root of userSettings, not in a
        ' subfolder.
        If File.Exists(IO.Path.Combine(_BuildingBlocksPath, "Building Blocks.dotx")) Then
            Dim buildingBlockPath As String = IO.Path.Combine(_BuildingBlocksPath, "Building Blocks.dotx")
            clsCommon.CopyFile(buildingBlockPath, buildingBlocksDotx)
        End If

        ' These four folders are copied whole through clsCommon.CopyDirectory. A missing source
        ' folder means no backup, and recovery then leaves that Office folder untouched.
        If Directory.Exists(_ChartsPath) Then
            clsCommon.CopyDirectory(_ChartsPath, chartsDir)
        End If
        If Directory.Exists(_ThemeColorsPath) Then
            clsCommon.CopyDirectory(_ThemeColorsPath, themeColorsDir)
        End If
        If Directory.Exists(_ThemeFontsPath) Then
            clsCommon.CopyDirectory(_ThemeFontsPath, themeFontsDir)
        End If
        If Directory.Exists(_QuickStylesPath) Then
            clsCommon.CopyDirectory(_QuickStylesPath, quickStylesDir)
        End If
    End Sub

    ''' <summary>
    ''' Writes the exam's required values over the user's. DeveloperTools and NumberAsText were
    ''' saved by _userSettingsEvacute and come back in _userSettingsRecovery, while VBAWarnings and
    ''' AccessVBOM are not among the values _userSettingsRecovery reads back.
    ''' </summary>
    Private Sub _mosSettingsReflect()
        'Word_Tool_Optionsタブ以下
        'クイックアクセスツールバー(仮)
        'Word_オプション_Word_基本設定
        clsCommon.SetRegValue(clsMos.OfficeOptionsKey, "DeveloperTools", False, Microsoft.Win32.RegistryValueKind.DWord)

        'Word_オプション_Word_文章校正
        clsCommon.SetRegValue(clsMos.OfficeErrorCheckingKey, "NumberAsText", True, Microsoft.Win32.RegistryValueKind.DWord)

        'Word_オプション_Word_セキュリティセンター
        '開発者ツール(仮)

        clsCommon.SetRegValue(clsMos.OfficeSecurityKey, "VBAWarnings", 2, Microsoft.Win32.RegistryValueKind.DWord)
        clsCommon.SetRegValue(clsMos.OfficeSecurityKey, "AccessVBOM", False, Microsoft.Win32.RegistryValueKind.DWord)

    End Sub

    ''' <summary>
    ''' Public entry point to the restore, so code outside this form can trigger it.
    ''' </summary>
    Public Sub userSettingsRecovery()
        _userSettingsRecovery()
    End Sub

    '2016/03/24 設定の復元処理のみフォーム閉時に実行
    Private Sub _userSettingsRecovery()
        '設定が環境依存の処理用(WordのUserNameなど)
        _settingXMLtoRegistry(clsMos.OfficeOptionsKey, "Ruler")
        ' Each call writes back the saved value or, when the XML gives an empty string, deletes
        ' the registry value instead, so that setting does not keep the exam value.
        _settingXMLtoRegistry(clsMos.OfficeOptionsKey, "AutosaveInterval")
        _settingXMLtoRegistry(clsMos.OfficeOptionsKey, "ShowAllFormatting")
        _settingXMLtoRegistry(clsMos.OfficeOptionsKey, "ShowHiddenText")
        _settingXMLtoRegistry(clsMos.OfficeOptionsKey, "SQLSecurityCheck")
        _settingXMLtoRegistry(clsMos.OfficeOptionsKey, "ExpandHeadings")

        _settingXMLtoRegistry(clsMos.OfficeOptionsKey, "DeveloperTools")
        _settingXMLtoRegistry(clsMos.OfficeErrorCheckingKey, "NumberAsText")

        _settingXMLtoRegistry(clsMos.OfficeStatusBarKey, "FormattedPage")
        _settingXMLtoRegistry(clsMos.OfficeStatusBarKey, "Line")
        _settingXMLtoRegistry(clsMos.OfficeStatusBarKey, "Column")
        _settingXMLtoRegistry(clsMos.OfficeStatusBarKey, "VerticalPos")
        _settingXMLtoRegistry(clsMos.OfficeStatusBarKey, "Section")
        _settingXMLtoRegistry(clsMos.OfficeStatusBarKey, "PageNumber")

        ' The four file helpers get Restore(Nothing) even when their Escape was skipped for lack
        ' of a file name.
        _MacroRegValues.Restore()
        _SymbolMruRegValues.Restore()

        _EscapeListGal.Restore(Nothing)
        _EscapeSourcesXml.Restore(Nothing)
        _EscapeAutoCorrect.Restore(Nothing)
        _EscapeNormal.Restore(Nothing)

        ' This must stay after every _settingXMLtoRegistry call above, because each of them reads
        ' this file.
        File.Delete(_FilePath)
        ' These paths must match those built in _userSettingsEvacute.
        Dim UserSettingFolder As String = IO.Path.Combine(clsMosBase.GetHistoyFolderPath(), "userSettings")
        Dim themeDir As String = IO.Path.Combine(UserSettingFolder, "Theme")
        Dim themeFontsDir As String = IO.Path.Combine(UserSettingFolder, "Theme Fonts")
        Dim themeColorsDir As String = IO.Path.Combine(UserSettingFolder, "Theme Colors")
        Dim chartsDir As String = IO.Path.Combine(UserSettingFolder, "Charts")
        Dim quickStylesDir As String = IO.Path.Combine(UserSettingFolder, "QuickStyles")
        Dim buildingBlocksDotx As String = IO.Path.Combine(UserSettingFolder, "Building Blocks.dotx")
        Dim themeMoved As Boolean = True
        ' Theme is restored by first clearing every top-level file in _ThemePath, including any
        ' added during the exam, and then moving the backup back. themeMoved stays True when there
        ' was no backup folder.
        If Directory.Exists(themeDir) Then
            Dim fileNames As String() = Directory.GetFiles(_ThemePath, "*", SearchOption.TopDirectoryOnly)
            For Each fileName In fileNames
                clsCommon.DeleteFile(fileName, 0)
            Next

            themeMoved = _moveFile(themeDir, _ThemePath)

        End If
        ' The exam's copy is deleted first so that the backup version takes its place.
        If File.Exists(buildingBlocksDotx) Then
            If File.Exists(IO.Path.Combine(_BuildingBlocksPath, "Building Blocks.dotx")) Then
                clsCommon.DeleteFile(IO.Path.Combine(_BuildingBlocksPath, "Building Blocks.dotx"), 0)
            End If
            clsCommon.CopyFile(buildingBlocksDotx, IO.Path.Combine(_BuildingBlocksPath, "Building Blocks.dotx"))
        End If
        ' The remaining folders are replaced whole: the Office folder is deleted recursively and
        ' the backup copied in, so files created during the exam do not survive.
        If Directory.Exists(chartsDir) Then
            If Directory.Exists(_ChartsPath) Then
                Directory.Delete(_ChartsPath, True)
            End If
            clsCommon.CopyDirectory(chartsDir, _ChartsPath)
        End If
        If Directory.Exists(themeColorsDir) Then
            If Directory.Exists(_ThemeColorsPath) Then
                Directory.Delete(_ThemeColorsPath, True)
            End If
            clsCommon.CopyDirectory(themeColorsDir, _ThemeColorsPath)
        End If
        If Directory.Exists(themeFontsDir) Then
            If Directory.Exists(_ThemeFontsPath) Then
                Directory.Delete(_ThemeFontsPath, True)
            End If
            clsCommon.CopyDirectory(themeFontsDir, _ThemeFontsPath)
        End If
        If Directory.Exists(quickStylesDir) Then
            If Directory.Exists(_QuickStylesPath) Then
                Directory.Delete(_QuickStylesPath, True)
            End If
            clsCommon.CopyDirectory(quickStylesDir, _QuickStylesPath)
        End If
        ' Deleting the backup folder last keeps the File.Copy calls in _userSettingsEvacute from
        ' meeting leftover files on the next session, because File.Copy does not overwrite.
        ' The folder is kept when the Theme files could not all be moved back.
        If themeMoved Then
            Directory.Delete(UserSettingFolder, True)
        End If
    End Sub

    ''' <summary>
    ''' Moves the top-level files of sourceFilePath into toFilePath, keeping any file already
    ''' present at the destination and deleting each source file either way. The first exception
    ''' ends the loop and returns False, leaving the files not yet handled in the source; recovery
    ''' then keeps the backup folder.
    ''' </summary>
    Private Function _moveFile(sourceFilePath As String, toFilePath As String) As Boolean
        Dim bRet As Boolean = True
        Try
            Dim filePaths As String() = Directory.GetFiles(sourceFilePath, "*", SearchOption.TopDirectoryOnly)
            For Each filePath In filePaths
                Dim fileName As String = filePath.Replace(sourceFilePath & "\", "")

                If Not File.Exists(IO.Path.Combine(toFilePath, fileName)) Then
                    File.Copy(filePath, IO.Path.Combine(toFilePath, fileName))
                End If
                File.Delete(filePath)
            Next
        Catch ex As Exception
            bRet = False
        End Try

        Return bRet
    End Function

    ''' <summary>
    ''' Returns False only when reading or writing throws. The callers ignore the result, so one
    ''' failure leaves that value as it is and the rest carry on. The XML string is passed to
    ''' SetRegValue as read, as a DWord unless regType says otherwise.
    ''' </summary>
    Private Function _settingXMLtoRegistry(regKey As String, regName As String, Optional regType As Microsoft.Win32.RegistryValueKind = Microsoft.Win32.RegistryValueKind.DWord) As Boolean
        Dim bRet As Boolean = True
        Try
            Dim regValue As String = clsCommon.ReadUserSettingsXml(_FilePath, regName)
            If regValue <> "" Then
                clsCommon.SetRegValue(regKey, regName, regValue, regType)
            Else
                clsCommon.DeleteRegValue(regKey, regName)
            End If

        Catch ex As Exception
            bRet = False
        End Try

        Return bRet
    End Function

    ''' <summary>
    ''' Takes the value from a marker file left by CreateRegeditSettingFile in settingBackup\timeStr
    ''' when one exists, otherwise from the registry. Any exception, including a suffix that does
    ''' not convert to Integer, gives 2. For example, a file named VBAWarnings_1 yields 1.
    ''' </summary>
    Public Function GetVBAWarnings() As Integer
        Dim vba As Integer
        Try
            ' Creating the folder here keeps GetFiles from throwing when no marker has been
            ' written yet.
            Dim dir As String = IO.Path.Combine(clsMosBase.GetHistoyFolderPath(), "settingBackup", timeStr)
            If Not IO.Directory.Exists(dir) Then
                Directory.CreateDirectory(dir)
            End If

            Dim files() As String = Directory.GetFiles(IO.Path.Combine(dir), "VBAWarnings" & "_*")

            If files.Length > 0 Then
                ' The part after "VBAWarnings_" is converted implicitly to Integer.
                vba = IO.Path.GetFileName(files(0)).Replace("VBAWarnings" & "_", "")
            Else
                vba = clsCommon.GetRegValue(clsMos.OfficeSecurityKey, "VBAWarnings")
            End If
        Catch ex As Exception
            vba = 2
        End Try

        Return vba
    End Function

#Region "レジストリ書き込み専用のファイル生成"

    ''' <summary>
    ''' Records a setting as an empty file named regName_settingParam; for example, ("VBAWarnings",
    ''' "1") creates VBAWarnings_1. An earlier marker for the same name is deleted first, so
    ''' GetVBAWarnings, which reads files(0), sees the newest. backupDir must already exist, since
    ''' Directory.GetFiles throws DirectoryNotFoundException otherwise; GetVBAWarnings creates it.
    ''' </summary>
    Public Sub CreateRegeditSettingFile(regName As String, settingParam As String)
        Dim backupDir As String = IO.Path.Combine(IO.Path.Combine(clsMosBase.GetHistoyFolderPath(), "settingBackup"), timeStr)
        Dim regeditSettingParam As String = regName & "_" & settingParam
        Dim regeditFile As String = IO.Path.Combine(backupDir, regeditSettingParam)
        Dim files() As String = Directory.GetFiles(IO.Path.Combine(backupDir), regName & "_*")

        If files.Length > 0 Then
            File.Delete(files(0))
        End If

        ' The file stays empty, because the whole value is carried in its name.
        Dim fs As FileStream = File.Create(regeditFile)
        fs.Close()
        fs.Dispose()
    End Sub

#End Region

    Private Sub DeleteDirectory_Backup()
        ' This is history\timeStr, a different folder from the settingBackup\timeStr folder
        ' removed below.
        Dim BackupDir As String = IO.Path.Combine(clsMosBase.GetHistoyFolderPath(), timeStr)
        If Directory.Exists(BackupDir) Then
            Directory.Delete(BackupDir, True)
        End If
    End Sub

    Private Sub DeleteDirectory_settingBackup()
        Dim settingBackupDir As String = IO.Path.Combine(clsMosBase.GetHistoyFolderPath(), "settingBackup", timeStr)
        If Directory.Exists(settingBackupDir) Then
            Directory.Delete(settingBackupDir, True)
        End If
    End Sub

    ''' <summary>
    ''' 試験時の状態を保存する必要がないため、最後に一時ディレクトリを削除
    ''' </summary>
    Private Sub DeleteDirectory_Temp()
        ' Exceptions are swallowed so that a locked file does not stop the cleanup.
        Dim settingDir As String = IO.Path.Combine(clsMosBase.GetHistoyFolderPath(), "temp")

        If Directory.Exists(settingDir) Then
            Try
                Directory.Delete(settingDir, True)
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' After a successful rebuild, focus moves to dummylabel so that Ctrl plus and minus reach
    ''' dummylabel_PreviewKeyDown.
    ''' </summary>
    Private Sub lblExam_TextChanged(sender As System.Object, e As System.EventArgs) Handles lblExam.TextChanged
        If setTextWithUnderLine() Then
            dummylabel.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the display from lblExam.Text every time, and returns False without changing
    ''' anything when labelBase.Child holds no TextBlock. The size level is taken from the old
    ''' TextBlock's Tag, so a caller that changes SizeLv on the Tag and then calls this gets the new
    ''' size.
    ''' </summary>
    Private Function setTextWithUnderLine() As Boolean
        Dim bRet As Boolean = False
        Dim text As String = ""
        Dim scrnQuest As clsExamQuestContainer = _QuestContainerList(_QuestCurrentNum)

        ' Tabs are dropped and CRLF becomes LF before marker positions are counted.
        text &= lblExam.Text.Replace(vbTab, "").Replace(vbCrLf, vbLf)

        Dim tb As System.Windows.Controls.TextBlock = getTextBlock(labelBase.Child)

        If Not IsNothing(tb) Then
            Dim uc As New labelConfig

            ' When the old Tag is not a labelConfig, the new config keeps labelConfig's default
            ' SizeLv.
            If TypeOf tb.Tag Is labelConfig Then
                uc.SizeLv = DirectCast(tb.Tag, labelConfig).SizeLv
            End If

            Dim ntb As System.Windows.Controls.TextBlock = createTextBlock(uc.SizeLv)

            ' With empty text, the new TextBlock gets no Tag, so getTextSize returns 1, and
            ' setTextSize and the zoom keys do nothing until non-empty text is shown.
            If Not String.IsNullOrEmpty(text) Then
                ' The positions refer to the marker-free nText built on the next line.
                uc.ULPosList = getUnderLinePos(text)

                Dim nText As String = text.Replace("{US}", "").Replace("{UE}", "")

                ' At each index, either an underlined word starts there or a single character is
                ' added. Raising idx by Len-1 inside the loop skips the rest of the word, because
                ' a VB For loop continues from its changed control variable; for example, a word
                ' at 2 of length 2 resumes at 4.
                For idx As Integer = 0 To nText.Length - 1
                    Dim ch As String = nText.Substring(idx, 1)
                    Dim uFlg As Boolean = False

                    For Each item In uc.ULPosList
                        If item.StPos = idx Then
                            Dim wd As String = nText.Substring(idx, item.Len)
                            Dim ul As New System.Windows.Documents.Underline(New System.Windows.Documents.Run(wd))

                            ul.TextDecorations = createUnderLineStyle(uc.SizeLv)

                            ' Zero delays make the tooltip appear at once. The same _QuestToolTip
                            ' is shared by every underlined word.
                            _QuestToolTip.SetValue(System.Windows.Controls.ToolTipService.InitialShowDelayProperty, 0)
                            _QuestToolTip.SetValue(System.Windows.Controls.ToolTipService.BetweenShowDelayProperty, 0)

                            ul.ToolTip = _QuestToolTip
                            ntb.Inlines.Add(ul)
                            idx += item.Len - 1
                            uFlg = True
                            Exit For
                        End If
                    Next
                    If uFlg = False Then
                        ntb.Inlines.Add(New System.Windows.Documents.Run(ch))
                    End If
                Next

                ntb.FontSize = getSize(uc.SizeLv)
                ntb.Tag = uc
            End If

            ' The new ScrollViewer replaces the old content even when the text is empty, so an
            ' empty label clears the display.
            labelBase.Child = createText(ntb)

            bRet = True
        Else
            bRet = False
        End If

        setTextWithUnderLine = bRet

    End Function

    ''' <summary>
    ''' Finds each {US}word{UE} pair and records where the word sits once all markers are removed.
    ''' Each earlier pair removes 8 characters, hence i - tx.Count * 8, and Len is endIdx - 4
    ''' because t starts with the 4-character {US}. For example, in "ab{US}cd{UE}e{US}f{UE}", i=2
    ''' gives endIdx 6, StPos 2, Len 2 and "cd"; i=13 gives StPos 5 and Len 1, matching "abcdef". A
    ''' {US} with no later {UE} is skipped.
    ''' </summary>
    Private Function getUnderLinePos(ByVal txt As String) As List(Of ULPos)
        Dim tx As New List(Of ULPos)

        For i As Integer = 0 To txt.Length - 1
            Dim t As String = txt.Substring(i)
            If t.IndexOf("{US}") = 0 Then
                Dim p As New ULPos
                Dim endIdx As Integer = t.IndexOf("{UE}")

                If endIdx > -1 Then
                    p.StPos = i - tx.Count * 8
                    p.Len = endIdx - 4
                    p.CopyWord = t.Substring(4, endIdx - 4)
                    tx.Add(p)

                    ' Together with the loop increment, this puts i on the first character after
                    ' {UE}; in the example, 2+9+1 = 12.
                    i += endIdx + 3
                End If
            End If
        Next

        getUnderLinePos = tx
    End Function

    ''' <summary>
    ''' Each activation gives focus back to dummylabel so the zoom keys keep working.
    ''' </summary>
    Private Sub velrovikExam_Activated(sender As Object, e As System.EventArgs) Handles MyBase.Activated
        dummylabel.Focus()

    End Sub

    ''' <summary>
    ''' Ctrl with plus or numpad add raises the level by one, up to 5; Ctrl with minus or numpad
    ''' subtract lowers it, down to 1. Keys that would leave that range are ignored. uc is the Tag
    ''' object itself, so setting SizeLv and then calling setTextWithUnderLine rebuilds at the new
    ''' level, and the FontSize set on tb lasts only until that rebuild replaces tb.
    ''' </summary>
    Private Sub dummylabel_PreviewKeyDown(sender As Object, e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles dummylabel.PreviewKeyDown
        Dim tb As System.Windows.Controls.TextBlock = getTextBlock(labelBase.Child)

        If Not IsNothing(tb) Then
            If TypeOf tb.Tag Is labelConfig Then
                Dim uc As labelConfig = DirectCast(tb.Tag, labelConfig)
                Dim sizelv As Integer = uc.SizeLv

                If e.Control Then
                    If e.KeyCode = Keys.Add Or e.KeyCode = Keys.Oemplus Then
                        If sizelv > 0 And sizelv < 5 Then
                            sizelv += 1
                            uc.SizeLv = sizelv

                            tb.FontSize = getSize(sizelv)
                            setTextWithUnderLine()
                        End If
                    ElseIf e.KeyCode = Keys.Subtract Or e.KeyCode = Keys.OemMinus Then
                        If sizelv > 1 And sizelv < 6 Then
                            sizelv -= 1
                            uc.SizeLv = sizelv

                            tb.FontSize = getSize(sizelv)
                            setTextWithUnderLine()
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' There is no range check: a level outside 1–5 is stored and gets font size 1 and line height
    ''' 1 from getSize and getLineHeight. Does nothing when the current TextBlock has no labelConfig
    ''' Tag.
    ''' </summary>
    Public Sub setTextSize(ByVal sizelv As Integer)
        Dim tb As System.Windows.Controls.TextBlock = getTextBlock(labelBase.Child)

        If Not IsNothing(tb) Then
            If TypeOf tb.Tag Is labelConfig Then
                Dim uc As labelConfig = DirectCast(tb.Tag, labelConfig)

                uc.SizeLv = sizelv
                tb.FontSize = getSize(sizelv)

                setTextWithUnderLine()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Returns 1 when there is no TextBlock or its Tag is not a labelConfig.
    ''' </summary>
    Public Function getTextSize() As Integer
        Dim tb As System.Windows.Controls.TextBlock = getTextBlock(labelBase.Child)
        Dim size As Integer

        If IsNothing(tb) Then
            size = 1
        Else
            If TypeOf tb.Tag Is labelConfig Then
                size = DirectCast(tb.Tag, labelConfig).SizeLv
            Else
                size = 1
            End If
        End If

        getTextSize = size
    End Function

    ''' <summary>
    ''' A click on an underlined word copies that word's CopyWord to the clipboard; clicks elsewhere
    ''' return an empty string and copy nothing.
    ''' </summary>
    Private Sub label_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs)
        Dim Underline As String = GetUnderLineText(sender, e)

        If Not String.IsNullOrEmpty(Underline) Then
            ' クリップボードに文字列をコピー
            Clipboard.SetText(Underline)
        End If
    End Sub

    ''' <summary>TextBlock上でカーソルを移動した時のカーソル再設定
    ''' </summary>
    Private Sub label_MouseMove(sender As Object, e As System.Windows.Input.MouseEventArgs)
        ' The hand cursor appears only over an underlined word. OverrideCursor applies to the
        ' whole application, which is why label_MouseLeave clears it.
        Dim underline As String = GetUnderLineText(sender, e)

        If String.IsNullOrEmpty(underline) Then
            System.Windows.Input.Mouse.OverrideCursor = Nothing
        Else
            System.Windows.Input.Mouse.OverrideCursor = System.Windows.Input.Cursors.Hand
        End If
    End Sub

    ''' <summary>TextBlock上から離れたときに元に戻す
    ''' </summary>
    Private Sub label_MouseLeave(sender As Object, e As System.Windows.Input.MouseEventArgs)
        System.Windows.Input.Mouse.OverrideCursor = Nothing
    End Sub


    ''' <summary>
    ''' GetPositionFromPoint with snapToText False returns Nothing when the point is not over a
    ''' character, which gives an empty string. Otherwise, the length of the text from the start up
    ''' to the pointer is compared with each word's range StPos..StPos+Len, both ends included; for
    ''' example, StPos 2 and Len 2 match lengths 2, 3 and 4. The first match wins.
    ''' </summary>
    Private Function GetUnderLineText(sender As Object, e As System.Windows.Input.MouseEventArgs) As String
        Dim underline As String
        Dim tb As System.Windows.Controls.TextBlock = getTextBlock(sender)

        If Not IsNothing(tb) Then
            Dim tp As System.Windows.Documents.TextPointer = tb.GetPositionFromPoint(e.GetPosition(tb), False)

            If Not IsNothing(tp) Then
                Dim tr As New System.Windows.Documents.TextRange(tb.ContentStart, tp)

                If TypeOf tb.Tag Is labelConfig Then
                    Dim config As labelConfig = DirectCast(tb.Tag, labelConfig)

                    For Each p In config.ULPosList
                        Dim en As Integer = p.StPos + p.Len

                        If tr.Text.Length >= p.StPos AndAlso tr.Text.Length <= en Then
                            underline = p.CopyWord
                            Exit For
                        End If
                    Next
                End If
            End If
        End If

        GetUnderLineText = If(Not (underline Is Nothing), underline, String.Empty)
    End Function

    ''' <summary>
    ''' Any keyboard focus on the WPF ScrollViewer is sent back to dummylabel so that key handling
    ''' stays there.
    ''' </summary>
    Private Sub label_GetFocus(sender As Object, e As System.Windows.Input.KeyboardFocusChangedEventArgs)
        dummylabel.Focus()
    End Sub

    ''' <summary>
    ''' Runs on every layout update and mirrors the WPF scroll bar's visibility with VScrollBar1,
    ''' placed over labelBase's right edge. Its width is 18 scaled by Dpi; for example, Dpi 1.25
    ''' gives CInt(22.5), which is 22 because CInt rounds halves to even.
    ''' </summary>
    Private Sub scrollLayoutChanged(sender As Object, e As System.EventArgs)
        Dim sv As System.Windows.Controls.ScrollViewer = getScrollViewer(labelBase.Child)

        If Not IsNothing(sv) Then
            If sv.ComputedVerticalScrollBarVisibility = System.Windows.Visibility.Visible Then
                Dim w As Integer = PanelLeft.Width - 60

                VScrollBar1.Visible = True
                VScrollBar1.Height = labelBase.Height
                VScrollBar1.Width = CInt(Dpi * 18)
                VScrollBar1.Top = labelBase.Top

                Dim koukeiHeight As Double = Math.Truncate(Dpi * 100) / 100

                VScrollBar1.Left = labelBase.Location.X + labelBase.Width - VScrollBar1.Width

            Else
                VScrollBar1.Visible = False
            End If
        End If
    End Sub


    ''' <summary>
    ''' Every rebuild creates a new viewer, so both handlers are attached again each time. Vertical
    ''' scrolling appears only when needed, and horizontal scrolling is hidden.
    ''' </summary>
    Private Function createText(ByVal obj As Object) As System.Windows.Controls.ScrollViewer
        Dim ret As New System.Windows.Controls.ScrollViewer With {
            .HorizontalScrollBarVisibility = System.Windows.Controls.ScrollBarVisibility.Hidden,
            .VerticalScrollBarVisibility = System.Windows.Controls.ScrollBarVisibility.Auto,
        .CanContentScroll = True,
        .Content = obj}


        AddHandler ret.GotKeyboardFocus, AddressOf label_GetFocus
        AddHandler ret.LayoutUpdated, AddressOf scrollLayoutChanged

        createText = ret

    End Function

    ''' <summary>
    ''' The width is labelBase.Width * 0.98 / Dpi; for example, 500 at Dpi 1.25 gives 392. The line
    ''' height for the level comes from getLineHeight, and the mouse handlers provide underline
    ''' copying and the cursor change.
    ''' </summary>
    Private Function createTextBlock(Optional ByVal lv As Integer = 1) As System.Windows.Controls.TextBlock
        Dim tb As New System.Windows.Controls.TextBlock With {
            .Foreground = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Colors.Black),
            .Cursor = System.Windows.Input.Cursors.Arrow,
            .ForceCursor = True,
            .TextWrapping = System.Windows.TextWrapping.Wrap,
            .LineHeight = getLineHeight(lv),
            .Width = labelBase.Width * (0.98 / Dpi),
            .HorizontalAlignment = System.Windows.HorizontalAlignment.Left,
            .UseLayoutRounding = False,
            .FontFamily = New System.Windows.Media.FontFamily("メイリオ")
           }

        tb.SetValue(System.Windows.Media.TextOptions.TextRenderingModeProperty, System.Windows.Media.TextRenderingMode.ClearType)
        tb.SetValue(System.Windows.Media.TextOptions.TextFormattingModeProperty, System.Windows.Media.TextFormattingMode.Display)
        tb.SetValue(System.Windows.Media.RenderOptions.EdgeModeProperty, System.Windows.Media.EdgeMode.Aliased)
        tb.SetValue(System.Windows.Media.RenderOptions.BitmapScalingModeProperty, System.Windows.Media.BitmapScalingMode.NearestNeighbor)
        AddHandler tb.MouseDown, AddressOf Me.label_MouseDown
        AddHandler tb.MouseMove, AddressOf Me.label_MouseMove
        AddHandler tb.MouseLeave, AddressOf Me.label_MouseLeave
        createTextBlock = tb
    End Function

    ''' <summary>
    ''' Builds a dashed underline, 2 pen-thickness units on and 4 off, at the offset getPenOffset
    ''' gives for the level. The pen is frozen only after all its properties are set, because a
    ''' frozen pen cannot be changed.
    ''' </summary>
    Private Function createUnderLineStyle(Optional ByVal lv As Integer = 1) As System.Windows.TextDecorationCollection
        Dim txtDeco As New System.Windows.TextDecoration With {
            .Pen = New System.Windows.Media.Pen()}

        txtDeco.Pen.Brush = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Colors.Black)
        txtDeco.Pen.Brush.Opacity = 1
        txtDeco.Location = System.Windows.TextDecorationLocation.Underline
        txtDeco.PenOffset = getPenOffset(lv)

        Dim dashArr As New System.Windows.Media.DoubleCollection
        dashArr.Add(2)
        dashArr.Add(4)
        Dim dashStyle As New System.Windows.Media.DashStyle(dashArr, 0)
        txtDeco.Pen.DashCap = System.Windows.Media.PenLineCap.Square
        txtDeco.Pen.DashStyle = dashStyle

        txtDeco.Pen.Freeze()

        Dim txtdecos As New System.Windows.TextDecorationCollection

        txtdecos.Add(txtDeco)
        createUnderLineStyle = txtdecos
    End Function


    ''' <summary>
    ''' Accepts a ScrollViewer whose content is a TextBlock, or a TextBlock itself; anything else,
    ''' including Nothing, gives Nothing.
    ''' </summary>
    Private Function getTextBlock(ByVal obj As Object) As System.Windows.Controls.TextBlock
        If TypeOf obj Is System.Windows.Controls.ScrollViewer Then
            Dim sv As System.Windows.Controls.ScrollViewer = DirectCast(obj, System.Windows.Controls.ScrollViewer)

            If TypeOf (sv).Content Is System.Windows.Controls.TextBlock Then
                getTextBlock = DirectCast(sv.Content, System.Windows.Controls.TextBlock)
            Else
                GoTo returnNothing
            End If
        ElseIf TypeOf obj Is System.Windows.Controls.TextBlock Then
            getTextBlock = DirectCast(obj, System.Windows.Controls.TextBlock)
        Else
returnNothing:
            getTextBlock = Nothing
        End If

    End Function

    Private Function getScrollViewer(ByVal obj As Object) As System.Windows.Controls.ScrollViewer
        If TypeOf obj Is System.Windows.Controls.ScrollViewer Then
            getScrollViewer = DirectCast(obj, System.Windows.Controls.ScrollViewer)
        Else
            getScrollViewer = Nothing
        End If

    End Function

    ''' <summary>
    ''' Levels 1–5 map to 12, 15, 18, 21 and 24, three apart; any other level gives 1.
    ''' </summary>
    Private Function getSize(ByVal lv As Integer) As Double
        Dim ret As Double = 1

        If lv = 1 Then
            ret = 12
        ElseIf lv = 2 Then
            ret = 15
        ElseIf lv = 3 Then
            ret = 18
        ElseIf lv = 4 Then
            ret = 21
        ElseIf lv = 5 Then
            ret = 24
        End If

        getSize = ret
    End Function

    ''' <summary>
    ''' Each level's line height is 3 more than its font size, from 15 up to 27; any other level
    ''' gives 1.
    ''' </summary>
    Private Function getLineHeight(ByVal lv As Integer) As Double
        Dim ret As Double = 1

        If lv = 1 Then
            ret = 15
        ElseIf lv = 2 Then
            ret = 18
        ElseIf lv = 3 Then
            ret = 21
        ElseIf lv = 4 Then
            ret = 24
        ElseIf lv = 5 Then
            ret = 27

        End If

        getLineHeight = ret
    End Function

    ''' <summary>
    ''' The offset is 2 for levels 1–4, 1.6 for level 5 and 1 for any other level.
    ''' </summary>
    Private Function getPenOffset(ByVal lv As Integer) As Double
        Dim ret As Double = 1

        If lv = 1 Then
            ret = 2
        ElseIf lv = 2 Then
            ret = 2
        ElseIf lv = 3 Then
            ret = 2
        ElseIf lv = 4 Then
            ret = 2
        ElseIf lv = 5 Then
            ret = 1.6
        End If

        getPenOffset = ret
    End Function

End Class
