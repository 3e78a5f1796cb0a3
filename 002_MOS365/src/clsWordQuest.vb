' Puts Word into a known state for one exam question and then gives the user back their own Word
' settings, and also offers shared helpers for working with Word objects and files. The nested
' classes save registry values with Escape and write them back with Restore, keeping the old
' values either in memory (EscapeRegList) or in files in the history folder (MacroRegValues,
' SymbolMruRegValues). BeforeOpen forces registry options, AfterLoad copies the live Word options
' into userSettings.xml, BeforeClose reads them back, and AfterClose resets the stored reading
' position of the exam file. BeforeClose depends on AfterLoad having written those keys first.
' MacroRegValues and this class use the same userSettings.xml, each under its own key names.
Imports System.IO
Imports System.Reflection
Imports System.Xml
Imports Microsoft.Office.Interop.Word
Imports Word = Microsoft.Office.Interop.Word
Imports MOS365.clsCommon
Imports Ionic.Zip

Public MustInherit Class clsWordQuest
    Inherits clsOfficeQuest

    ''' <summary>
    ''' Saves and restores a fixed set of values under OfficeOptionsKey; each subclass chooses the
    ''' value names, and the saved values are kept only in memory.
    ''' </summary>
    Public MustInherit Class EscapeRegList
        ''' <summary>
        ''' Value names this instance handles; each subclass constructor assigns them, and Escape
        ''' and Restore both iterate over them.
        ''' </summary>
        Protected _TmpRegKeyList As String()
        ''' <summary>
        ''' Values found at the last Escape, keyed by value name; a name that was absent at that
        ''' time has no entry.
        ''' </summary>
        Private _TmpRegValueList As New Dictionary(Of String, Long)

        ''' <summary>
        ''' Forgets the saved values, so a later Restore deletes every listed value that is present
        ''' in the registry.
        ''' </summary>
        Public Sub Clear()
            _TmpRegValueList.Clear()
        End Sub

        ''' <summary>
        ''' Records each listed value that exists and, when isClear is True, deletes it from the
        ''' key. The old record is emptied first, so calling Escape twice without a Restore in
        ''' between loses the values from the first call.
        ''' </summary>
        Public Sub Escape(Optional isClear As Boolean = True)
            Dim objRegKey = My.Computer.Registry.CurrentUser.OpenSubKey(OfficeOptionsKey, True)
            _TmpRegValueList.Clear()
            For Each keyName In _TmpRegKeyList
                Dim objValue As Object = objRegKey.GetValue(keyName)
                If Not IsNothing(objValue) Then
                    ' CLng is used so that the stored value, whatever its integral registry type,
                    ' is kept as a Long for the DWord write in Restore.
                    Dim longValue As Long = CLng(objValue)
                    _TmpRegValueList.Add(keyName, longValue)
                    If isClear Then
                        objRegKey.DeleteValue(keyName)
                    End If
                End If
            Next
            objRegKey.Close()
        End Sub

        ''' <summary>
        ''' Brings each listed name back to its state at Escape. A saved value is written back as a
        ''' DWord, and a name that was absent at Escape but exists now is deleted. For example, if
        ''' CustomTopMargin was 1440 and Escape deleted it, Restore writes 1440 back.
        ''' </summary>
        Public Sub Restore()
            Dim objRegKey = My.Computer.Registry.CurrentUser.OpenSubKey(OfficeOptionsKey, True)
            For Each keyName In _TmpRegKeyList
                Dim longValue As Long
                If _TmpRegValueList.TryGetValue(keyName, longValue) Then
                    objRegKey.SetValue(keyName, longValue, Microsoft.Win32.RegistryValueKind.DWord)
                ElseIf Not IsNothing(objRegKey.GetValue(keyName)) Then
                    objRegKey.DeleteValue(keyName)
                End If
            Next
            objRegKey.Close()
        End Sub
    End Class

    ''' <summary>
    ''' Handles the four custom page margin values.
    ''' </summary>
    Public Class CustomMargin
        Inherits EscapeRegList

        Sub New()
            _TmpRegKeyList = {"CustomTopMargin", "CustomBottomMargin", "CustomLeftMargin", "CustomRightMargin"}
        End Sub
    End Class
    ''' <summary>
    ''' Handles the single KeepUnsavedChanges value.
    ''' </summary>
    Public Class KeepUnsavedChanges
        Inherits EscapeRegList

        Sub New()
            _TmpRegKeyList = {"KeepUnsavedChanges"}
        End Sub
    End Class

    ''' <summary>
    ''' Sets macro-related security values and keeps the previous values in userSettings.xml rather
    ''' than in memory, so Restore also works when Escape ran in an earlier process.
    ''' </summary>
    Public Class MacroRegValues
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Default values used when the registry has no entry: AccessVBOM 0, VBAWarnings 2,
        ''' DisableTrustedDocuments 0. Escape overwrites them with the value it reads.
        ''' </summary>
        Public _tmpAccessVBOM As Long = 0
        Public _tmpVBAWarnings As Long = 2
        Public _tmpDisableTrustedDocuments As Long = 0

        ''' <summary>
        ''' Subkey below OfficeSecurityKey that holds DisableTrustedDocuments, so that value is read
        ''' and written separately from the other two.
        ''' </summary>
        Private Shared ReadOnly _TrustedDocumentsPath As String = System.IO.Path.Combine(OfficeSecurityKey, "Trusted Documents")
        Private Shared _FilePath As String = Path.Combine(clsMosBase.GetHistoyFolderPath(), "userSettings.xml")

        ''' <summary>
        ''' For each value: read the current setting (or use the default when it is absent), save it
        ''' to the XML file, then write the requested setting as a DWord. The save always comes
        ''' before the write, so the file never receives a value this method has set. Any exception
        ''' ends the method silently, and the values after the failing step are then left unchanged.
        ''' </summary>
        Public Sub Escape(Optional accessVBOM As Long = 1, Optional VBAWarnings As Long = 2,
                                   Optional DisableTrustedDocuments As Long = 1)

            Try
                Dim objRegKey = My.Computer.Registry.CurrentUser.CreateSubKey(OfficeSecurityKey)
                Dim objValue As Object = objRegKey.GetValue("AccessVBOM")
                _tmpAccessVBOM = 0
                If Not IsNothing(objValue) Then
                    _tmpAccessVBOM = objValue
                End If
                WriteUserSettingsXml(_FilePath, "AccessVBOM", _tmpAccessVBOM)
                objRegKey.SetValue("AccessVBOM", accessVBOM, Microsoft.Win32.RegistryValueKind.DWord)
                objValue = objRegKey.GetValue("VBAWarnings")
                _tmpVBAWarnings = 2
                If Not IsNothing(objValue) Then
                    _tmpVBAWarnings = objValue
                End If
                WriteUserSettingsXml(_FilePath, "VBAWarnings", _tmpVBAWarnings)
                objRegKey.SetValue("VBAWarnings", VBAWarnings, Microsoft.Win32.RegistryValueKind.DWord)

                objRegKey.Close()

                ' CreateSubKey opens the key, or creates it when it is missing, so a user without
                ' a Trusted Documents key still gets one.
                Dim objTrustedDocumentsKey = My.Computer.Registry.CurrentUser.CreateSubKey(_TrustedDocumentsPath)

                objValue = objTrustedDocumentsKey.GetValue("DisableTrustedDocuments")
                _tmpDisableTrustedDocuments = 0

                If Not IsNothing(objValue) Then
                    _tmpDisableTrustedDocuments = objValue
                End If
                WriteUserSettingsXml(_FilePath, "DisableTrustedDocuments", _tmpDisableTrustedDocuments)
                objTrustedDocumentsKey.SetValue("DisableTrustedDocuments", DisableTrustedDocuments, Microsoft.Win32.RegistryValueKind.DWord)

                objTrustedDocumentsKey.Close()


            Catch ex As Exception

            End Try

        End Sub
        ''' <summary>
        ''' Writes the three values saved by Escape back from userSettings.xml as DWords. An
        ''' exception stops the remaining writes, and no error is reported.
        ''' </summary>
        Public Sub Restore()
            Try
                Dim objRegKey = My.Computer.Registry.CurrentUser.CreateSubKey(OfficeSecurityKey)


                objRegKey.SetValue("AccessVBOM", ReadUserSettingsXml(_FilePath, "AccessVBOM"), Microsoft.Win32.RegistryValueKind.DWord)


                objRegKey.SetValue("VBAWarnings", ReadUserSettingsXml(_FilePath, "VBAWarnings"), Microsoft.Win32.RegistryValueKind.DWord)


                objRegKey.Close()

                Dim objTrustedDocumentsKey = My.Computer.Registry.CurrentUser.CreateSubKey(_TrustedDocumentsPath)
                objTrustedDocumentsKey.SetValue("DisableTrustedDocuments", ReadUserSettingsXml(_FilePath, "DisableTrustedDocuments"), Microsoft.Win32.RegistryValueKind.DWord)

                objTrustedDocumentsKey.Close()

            Catch ex As Exception

            End Try
        End Sub

    End Class
    ''' <summary>
    ''' Saves the symbol MRU data as a Base64 text file between Escape and Restore.
    ''' </summary>
    Public Class SymbolMruRegValues
        Private Shared _FilePath As String = Path.Combine(clsMosBase.GetHistoyFolderPath(), "userSettingsSymbol.xml")

        Public Sub Escape()
            ' Base64 turns the binary MRU data into ASCII text, which Shift-JIS writes unchanged,
            ' so the text file round-trips the bytes exactly.
            Dim base64data As String = Convert.ToBase64String(GetSymbolMRU())
            ' The False argument overwrites any earlier file, so only the most recent Escape is
            ' kept.
            Dim oStreamWriter As New StreamWriter(_FilePath, False, System.Text.Encoding.GetEncoding("shift_jis"))
            oStreamWriter.Write(base64data)
            oStreamWriter.Close()
        End Sub
        ''' <summary>
        ''' Does nothing when no saved file exists. Otherwise it decodes the bytes, applies them,
        ''' and deletes the file, so each Escape is restored at most once.
        ''' </summary>
        Public Sub Restore()

            If System.IO.File.Exists(_FilePath) Then

                Dim reader As New StreamReader(_FilePath, System.Text.Encoding.GetEncoding("shift_jis"))
                Dim outStr As String = reader.ReadToEnd()
                reader.Close()
                Dim bytes As Byte() = Convert.FromBase64String(outStr)
                SetSymbolMRU(bytes)
                File.Delete(_FilePath)

            End If
        End Sub
    End Class

    ''' <summary>
    ''' Registry escape helper provided by clsCommon; the nested EscapeRegList classes above are a
    ''' separate mechanism.
    ''' </summary>
    Protected _EscDeveloperTools As New clsCommon.EscapeRegValue
    Private _TmpInternetExplorerTypedUrls As New InternetExplorerTypedURLs

    ''' <summary>
    ''' Subclasses override these lists to choose which theme color, theme font and quick style
    ''' files to handle. Here the lists are empty.
    ''' </summary>
    Protected Overridable ReadOnly Property _EscapeThemesThemeColorsFileNames As String()
        Get
            Return {}
        End Get
    End Property
    Protected Overridable ReadOnly Property _EscapeThemesThemeFontsFileNames As String()
        Get
            Return {}
        End Get
    End Property
    Protected Overridable ReadOnly Property _EscapeQuickStylesFileNames As String()
        Get
            Return {}
        End Get
    End Property

    ''' <summary>
    ''' By default only Building Blocks.dotx is listed; a subclass can replace the list.
    ''' </summary>
    Protected Overridable ReadOnly Property _EscapeBuildingBlocksFileNames As String()
        Get
            Return {"Building Blocks.dotx"}
        End Get
    End Property

    Private _EscRuler As Object
    Private _EscAutosaveInterval As Object
    Private _EscShowAllFormatting As Object
    Private _EscShowHiddenText As Object
    Private _EscPrintBackgrounds As Boolean
    Private _EscExpandHeadings As Object
    Private _ZoomPercentage As Integer
    Private _EscSQLSecurityCheck As Object
    Private _MacroRegValues As New MacroRegValues
    Private _EscFormattedPage As Object
    Private _EscLine As Object
    Private _EscColumn As Object
    Private _EscVerticalPos As Object
    Private _EscSection As Object
    Private _EscPageNumber As Object

    Private _EscapeListGal As New EscapeFile
    Private _EscapeSourcesXml As New EscapeFile
    Private _EscapeAutoCorrect As New EscapeFile
    Private _EscapeTemplateNormalDotm As New EscapeFile
    Private _EscapeBuildingBlocks As New Dictionary(Of String, EscapeFile)
    Private _EscapeThemeColors As New Dictionary(Of String, EscapeFile)
    Private _EscapeThemeFonts As New Dictionary(Of String, EscapeFile)
    Private _EscapeQuickStyles As New Dictionary(Of String, EscapeFile)
    Private _EscapeMoveFromTextColor As WdColorIndex
    Private _EscapeMoveToTextColor As WdColorIndex
    Private _EscapeRevisionsBalloonShowConnectingLines As Boolean
    Private _EscapeRevisionsBalloonSide As WdRevisionsBalloonMargin
    Private _EscapeTrackFormatting As Boolean
    Private _EscapeRevisedPropertiesMark As WdRevisedPropertiesMark
    Private _EscapeRevisedPropertiesColor As WdColorIndex
    Private _EscapeInsertedTextMark As WdInsertedTextMark
    Private _EscapeInsertedTextColor As WdColorIndex
    Private _EscapeDeletedTextMark As WdDeletedTextMark
    Private _EscapeDeletedTextColor As WdColorIndex
    Private _EscapeTrackMoves As Boolean
    Private _EscapeMarkupMode As WdRevisionsMode
    Private _EscapeRevisionsMarkup As WdRevisionsMarkup
    Private _EscapeRevisionsView As WdRevisionsView
    Private _EscapeShowFieldCodes As Boolean

    ''' <summary>
    ''' Same file as MacroRegValues uses; the key names written here do not overlap with the three
    ''' macro keys.
    ''' </summary>
    Private Shared _FilePath As String = Path.Combine(clsMosBase.GetHistoyFolderPath(), "userSettings.xml")

    ''' <summary>
    ''' Saves the active document. A failure, for example when no document is open, is ignored so
    ''' that the base Save still runs.
    ''' </summary>
    Public Overrides Sub Save()
        Try
            _Word.App.ActiveDocument.Save()

        Catch ex As Exception

        End Try
        MyBase.Save()
    End Sub
    Public Overrides Sub SetMark(isTimeOut As Boolean)
        MyBase.SetMark(isTimeOut)
    End Sub
    ''' <summary>
    ''' Writes the registry values before the base BeforeOpen runs, so Word starts with hidden text,
    ''' the SQL check and most status bar items set to 0, PageNumber set to 1, and ExpandHeadings
    ''' set to 0.
    ''' </summary>
    Public Overrides Sub BeforeOpen(Optional isRestore As Boolean = False)
        ' Word 2013は「エクスポート・送信」画面でスクリーンショットの取り込みを行った場合
        ' 操作中に強制終了するとレジストリに書き込みが行われる

        SetRegValue(OfficeOptionsKey, "ShowHiddenText", 0, Microsoft.Win32.RegistryValueKind.DWord)
        SetRegValue(OfficeOptionsKey, "SQLSecurityCheck", 0, Microsoft.Win32.RegistryValueKind.DWord)
        SetRegValue(OfficeStatusBarKey, "FormattedPage", 0, Microsoft.Win32.RegistryValueKind.DWord)
        SetRegValue(OfficeStatusBarKey, "Line", 0, Microsoft.Win32.RegistryValueKind.DWord)
        SetRegValue(OfficeStatusBarKey, "Column", 0, Microsoft.Win32.RegistryValueKind.DWord)
        SetRegValue(OfficeStatusBarKey, "VerticalPos", 0, Microsoft.Win32.RegistryValueKind.DWord)
        SetRegValue(OfficeStatusBarKey, "Section", 0, Microsoft.Win32.RegistryValueKind.DWord)
        SetRegValue(OfficeStatusBarKey, "PageNumber", 1, Microsoft.Win32.RegistryValueKind.DWord)

        SetRegValue(OfficeOptionsKey, "ExpandHeadings", 0, Microsoft.Win32.RegistryValueKind.DWord)
        MyBase.BeforeOpen(isRestore)
    End Sub
    ''' <summary>
    ''' BeforeCloseで戻すWordの設定を、BeforeProjectが変える前にuserSettings.xmlへ退避する
    ''' </summary>
    Public Overrides Sub AfterLoad(Optional isRestore As Boolean = False)
        ' Each value is stored under the same key name that BeforeClose reads, and the values are
        ' taken from Options, ActiveWindow.View and ActiveDocument, so a document window must be
        ' open when this runs.
        With _Word.App
            WriteUserSettingsXml(_FilePath, "PrintBackgrounds", .Options.PrintBackgrounds)
            WriteUserSettingsXml(_FilePath, "MoveFromTextColor", .Options.MoveFromTextColor)
            WriteUserSettingsXml(_FilePath, "MoveToTextColor", .Options.MoveToTextColor)
            WriteUserSettingsXml(_FilePath, "RevisionsBalloonShowConnectingLines", .ActiveWindow.View.RevisionsBalloonShowConnectingLines)
            WriteUserSettingsXml(_FilePath, "RevisionsBalloonSide", .ActiveWindow.View.RevisionsBalloonSide)
            WriteUserSettingsXml(_FilePath, "TrackFormatting", .ActiveDocument.TrackFormatting)
            WriteUserSettingsXml(_FilePath, "RevisedPropertiesMark", .Options.RevisedPropertiesMark)
            WriteUserSettingsXml(_FilePath, "RevisedPropertiesColor", .Options.RevisedPropertiesColor)
            WriteUserSettingsXml(_FilePath, "InsertedTextMark", .Options.InsertedTextMark)
            WriteUserSettingsXml(_FilePath, "InsertedTextColor", .Options.InsertedTextColor)
            WriteUserSettingsXml(_FilePath, "DeletedTextMark", .Options.DeletedTextMark)
            WriteUserSettingsXml(_FilePath, "DeletedTextColor", .Options.DeletedTextColor)
            WriteUserSettingsXml(_FilePath, "TrackMoves", .ActiveDocument.TrackMoves)
            WriteUserSettingsXml(_FilePath, "MarkupMode", .ActiveWindow.View.MarkupMode)
            WriteUserSettingsXml(_FilePath, "RevisionsMarkup", .ActiveWindow.View.RevisionsFilter.Markup)
            WriteUserSettingsXml(_FilePath, "RevisionsView", .ActiveWindow.View.RevisionsFilter.View)
            WriteUserSettingsXml(_FilePath, "ShowFieldCodes", .ActiveWindow.View.ShowFieldCodes)
        End With
        MyBase.AfterLoad(isRestore)
    End Sub
    ''' <summary>
    ''' Writes the options saved by AfterLoad back into Word, then lets the base class close.
    ''' </summary>
    Public Overrides Sub BeforeClose()
        ' The restores below go through ActiveDocument and ActiveWindow, which need an open
        ' document, so the method returns early and skips the base BeforeClose when none is open.
        If _Word.App.Documents.Count = 0 Then
            Exit Sub
        End If
        ' Clears the find settings left by the session so that the user's next search starts with
        ' default options.
        ClearFindOption(_Word.App)

        _Word.App.Options.PrintBackgrounds = ReadUserSettingsXml(_FilePath, "PrintBackgrounds")

        ' "変更履歴の記録" "印刷レイアウト(校閲モード)" "ドキュメント表示設定"
        '    「オプション」ダイアログボックスの「ユーザー設定」タブ
        '    「変更個所」
        '      "挿入した文字列"の設定
        _Word.App.Options.MoveFromTextColor = ReadUserSettingsXml(_FilePath, "MoveFromTextColor")
        _Word.App.Options.MoveToTextColor = ReadUserSettingsXml(_FilePath, "MoveToTextColor")
        _Word.App.ActiveWindow.View.RevisionsBalloonShowConnectingLines = ReadUserSettingsXml(_FilePath, "RevisionsBalloonShowConnectingLines")
        _Word.App.ActiveWindow.View.RevisionsBalloonSide = ReadUserSettingsXml(_FilePath, "RevisionsBalloonSide")

        _Word.App.ActiveDocument.TrackFormatting = ReadUserSettingsXml(_FilePath, "TrackFormatting")
        _Word.App.Options.RevisedPropertiesMark = ReadUserSettingsXml(_FilePath, "RevisedPropertiesMark")
        _Word.App.Options.RevisedPropertiesColor = ReadUserSettingsXml(_FilePath, "RevisedPropertiesColor")

        _Word.App.Options.InsertedTextMark = ReadUserSettingsXml(_FilePath, "InsertedTextMark")
        _Word.App.Options.InsertedTextColor = ReadUserSettingsXml(_FilePath, "InsertedTextColor")
        _Word.App.Options.DeletedTextMark = ReadUserSettingsXml(_FilePath, "DeletedTextMark")
        _Word.App.Options.DeletedTextColor = ReadUserSettingsXml(_FilePath, "DeletedTextColor")

        _Word.App.ActiveDocument.TrackMoves = ReadUserSettingsXml(_FilePath, "TrackMoves")
        _Word.App.ActiveWindow.View.MarkupMode = ReadUserSettingsXml(_FilePath, "MarkupMode")

        _Word.App.ActiveWindow.View.RevisionsFilter.Markup = ReadUserSettingsXml(_FilePath, "RevisionsMarkup")
        _Word.App.ActiveWindow.View.RevisionsFilter.View = ReadUserSettingsXml(_FilePath, "RevisionsView")
        ' ShowFieldCodes is changed only when the saved value differs from the current one, by
        ' flipping it. If both are True, nothing is written; if the saved value is False and the
        ' current one is True, it becomes False.
        Dim defaultValue = _Word.App.ActiveWindow.View.ShowFieldCodes
        Dim settingValue = CBool(ReadUserSettingsXml(_FilePath, "ShowFieldCodes"))
        If settingValue <> defaultValue Then
            _Word.App.ActiveWindow.View.ShowFieldCodes = Not _Word.App.ActiveWindow.View.ShowFieldCodes
        End If
        MyBase.BeforeClose()
    End Sub

    ''' <summary>
    ''' Finds the reading-location entry Word keeps for the exam file and resets its Position to "0
    ''' 0".
    ''' </summary>
    Public Overrides Sub AfterClose()
        Dim examFilePath = ""

        ' The exam itself (None) and Project mode name the file with ExamFileNameNew and the other modes with
        ' ExamFileName. The result must match the "File Path" that Word stored for the comparison
        ' below to succeed.
        If velrovikExam.ReviewMode = velrovikExam.ReviewModes.None OrElse velrovikExam.ReviewMode = velrovikExam.ReviewModes.Project Then
            examFilePath = System.IO.Path.Combine(StudyCurrentFolderPath,
                clsMosBase.ExamFileNameNew(_ExamQuest.FileName, _ExamQuest.ExamNo, _ExamQuest.ProjectNo))
        Else
            examFilePath = System.IO.Path.Combine(StudyCurrentFolderPath,
                clsMosBase.ExamFileName(_ExamQuest.FileName, _ExamQuest.ExamNo, _ExamQuest.QuestNo))
        End If

        ' Only subkeys whose names start with "Document " are checked. The path comparison is an
        ' exact, case-sensitive string match, and the loop stops at the first match, so at most
        ' one entry is changed.
        For Each chlidKeyName In GetRegKeyNames(OfficeReadingLocationsKey)
            If chlidKeyName.StartsWith("Document ") Then
                Dim childKeyPath = Path.Combine(OfficeReadingLocationsKey, chlidKeyName)
                Dim value As Object = GetRegValue(childKeyPath, "File Path")
                If Not IsNothing(value) Then
                    If examFilePath = value.ToString Then
                        SetRegValue(childKeyPath, "Position", "0 0", Microsoft.Win32.RegistryValueKind.String)
                        Exit For
                    End If
                End If
            End If
        Next
        MyBase.AfterClose()
    End Sub

    Protected Overrides Sub _Initialise()
        MyBase._Initialise()
    End Sub

    ''' <summary>
    ''' The base class's _App seen as a clsWordWindow; the members below reach Word through its App.
    ''' </summary>
    Protected ReadOnly Property _Word As clsWordWindow
        Get
            Return _App
        End Get
    End Property

    ''' <summary>WordアプリケーションObject(_Word.Appの略記)</summary>
    Protected ReadOnly Property App As Word.Application
        Get
            Return _Word.App
        End Get
    End Property

    ''' <summary>
    ''' Sets Selection.Find back to a plain search. Every match option is turned off except
    ''' MatchFuzzy, which is turned on. Formatting and hit highlighting are cleared, the search and
    ''' replace text are emptied, and browsing goes back to page by page.
    ''' </summary>
    Public Shared Sub ClearFindOption(application As Word.Application)
        With application.Selection
            .Find.IgnorePunct = False
            .Find.IgnoreSpace = False
            .Find.MatchAllWordForms = False
            .Find.MatchByte = False
            .Find.MatchCase = False
            .Find.MatchPrefix = False
            .Find.MatchSoundsLike = False
            .Find.MatchSuffix = False
            .Find.MatchWholeWord = False
            .Find.MatchWildcards = False
            .Find.MatchFuzzy = True
            .Find.ClearFormatting()
            .Find.ClearHitHighlight()
            .Find.Text = ""
            .Find.Replacement.ClearFormatting()
            .Find.Replacement.Text = ""
        End With
        application.Browser.Target = WdBrowseTarget.wdBrowsePage

    End Sub

    ''' <summary>
    ''' Removes the folder at filePath, after first clearing its files with DeleteInnerFiles, and
    ''' then the folder at strXmlFolderPath. An empty or missing path is skipped. Returns False if
    ''' any delete throws; any earlier delete stays done.
    ''' </summary>
    Public Shared Function DeleteWordXML(filePath As String, strXmlFolderPath As String) As Boolean
        Try
            If filePath.Length > 0 AndAlso Directory.Exists(filePath) Then
                clsMosBase.DeleteInnerFiles(filePath)
                Directory.Delete(filePath, True)
            End If
            If strXmlFolderPath.Length > 0 AndAlso Directory.Exists(strXmlFolderPath) Then
                Directory.Delete(strXmlFolderPath, True)
            End If
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function
    ''' <summary>
    ''' Reads a property of Word's Find dialog by name through late binding, so any property the
    ''' dialog exposes can be read without a typed member. A name the dialog does not have makes
    ''' InvokeMember throw to the caller.
    ''' </summary>
    Public Shared Function GetDialogEditFindProperty(application As Word.Application, propertyName As String) As Object
        Dim dialog As Word.Dialog = application.Dialogs(Word.WdWordDialog.wdDialogEditFind)
        Return dialog.GetType().InvokeMember(propertyName,
                                      BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.GetProperty,
                                      Nothing,
                                      dialog,
                                      Nothing,
                                      Globalization.CultureInfo.InvariantCulture)
    End Function
    ''' <summary>
    ''' Compares eleven properties of the two fonts and returns clsResult.IsRight over those
    ''' comparisons. If reading any property throws, a False result is added.
    ''' </summary>
    Public Shared Function IsSameFont(font1 As Word.Font, font2 As Word.Font) As Boolean
        Dim result As New clsResult
        Try
            result.AddResult(font1.Bold = font2.Bold)
            result.AddResult(font1.Emboss = font2.Emboss)
            result.AddResult(font1.Italic = font2.Italic)
            result.AddResult(font1.Kerning = font2.Kerning)
            result.AddResult(font1.Name = font2.Name)
            result.AddResult(font1.Outline = font2.Outline)
            result.AddResult(font1.Shadow = font2.Shadow)
            result.AddResult(font1.Size = font2.Size)
            result.AddResult(font1.StrikeThrough = font2.StrikeThrough)
            result.AddResult(font1.TextColor.RGB = font2.TextColor.RGB)
            result.AddResult(font1.Underline = font2.Underline)

        Catch ex As Exception
            result.AddResult(False)
        End Try

        Return result.IsRight
    End Function
    Public Shared Function HasLink(textFrame As Word.TextFrame) As Boolean
        ' Uses Or rather than OrElse, so both neighbours are always checked. Each check already
        ' returns False instead of throwing.
        Return HasNextLink(textFrame) Or HasPreviousLink(textFrame)
    End Function
    ''' <summary>
    ''' True when the frame has a following linked frame. An exception while reading Next counts as
    ''' no link.
    ''' </summary>
    Public Shared Function HasNextLink(textFrame As Word.TextFrame) As Boolean
        Dim result As Boolean = False
        Dim hasLinkItem As Word.TextFrame

        Try
            hasLinkItem = textFrame.Next
            result = Not IsNothing(hasLinkItem)
        Catch ex As Exception
            result = False
        End Try

        Return result
    End Function
    ''' <summary>
    ''' Same as HasNextLink, but for the preceding frame.
    ''' </summary>
    Public Shared Function HasPreviousLink(textFrame As Word.TextFrame) As Boolean
        Dim result As Boolean = False
        Dim hasLinkItem As Word.TextFrame

        Try
            hasLinkItem = textFrame.Previous
            result = Not IsNothing(hasLinkItem)
        Catch ex As Exception
            result = False
        End Try

        Return result
    End Function
    ''' <summary>
    ''' Page number of the active end of the range, taken from the Object that Information returns
    ''' and converted to Integer.
    ''' </summary>
    Public Shared Function GetPageNumber(activeRange As Word.Range) As Integer
        Return activeRange.Information(Word.WdInformation.wdActiveEndPageNumber)
    End Function
    ''' <summary>
    ''' Looks up the picture-bullet image title for a list level in a WordOpenXML package. The
    ''' caller's namespace manager must map the pkg, w, v and o prefixes. If any step finds nothing,
    ''' the result is an empty string.
    ''' </summary>
    Public Shared Function getBulletImagedataTitle(numId As String, indentLevel As String, paragraphWordOpenXML As XmlDocument, xnsm As XmlNamespaceManager) As String

        Dim returnStr As String = ""
        Dim lvlPicBulletId As String = ""

        Dim numPicBulletNode As XmlNode
        Dim result As String

        ' numId to abstractNumId, through the w:num entry.
        If (numId <> "") Then
            Dim numNode As XmlNode = paragraphWordOpenXML.SelectSingleNode("//pkg:xmlData/w:numbering/w:num[@w:numId='" & numId & "']/w:abstractNumId", xnsm)
            If (Not IsNothing(numNode)) Then
                returnStr = numNode.Attributes("w:val").Value
            End If
        End If

        ' When the abstract list only links to a numbering style, the lookup follows that style's
        ' numId to the abstract list it uses. For example, numId 5 leads to abstractNum 2, which
        ' links to a style whose numId 7 leads to abstractNum 4. If any link is missing, the first
        ' abstractNumId is kept.
        If returnStr <> "" Then

            Dim abstractNumNumStyleLinkNode As XmlNode = paragraphWordOpenXML.SelectSingleNode("//pkg:xmlData/w:numbering/w:abstractNum[@w:abstractNumId='" & returnStr & "']/w:numStyleLink", xnsm)
            If (Not IsNothing(abstractNumNumStyleLinkNode)) Then
                Dim styleIdNode = paragraphWordOpenXML.SelectSingleNode("//pkg:xmlData/w:styles/w:style[@w:styleId='" & abstractNumNumStyleLinkNode.Attributes("w:val").Value & "']/w:pPr/w:numPr/w:numId", xnsm)

                If (Not IsNothing(styleIdNode)) Then
                    numId = styleIdNode.Attributes("w:val").Value
                    If (numId <> "") Then
                        Dim tmpNumNode As XmlNode = paragraphWordOpenXML.SelectSingleNode("//pkg:xmlData/w:numbering/w:num[@w:numId='" & numId & "']/w:abstractNumId", xnsm)
                        If (Not IsNothing(tmpNumNode)) Then
                            returnStr = tmpNumNode.Attributes("w:val").Value
                        End If
                    End If
                End If
            End If
        End If

        ' The level is matched by w:ilvl equal to indentLevel, and its lvlPicBulletId names the
        ' numPicBullet whose imagedata o:title is returned.
        lvlPicBulletId = ""
        If returnStr <> "" Then
            Dim lvlPicBulletIdNode = paragraphWordOpenXML.SelectSingleNode("//pkg:xmlData/w:numbering/w:abstractNum[@w:abstractNumId='" & returnStr & "']/w:lvl[@w:ilvl='" & indentLevel & "']/w:lvlPicBulletId", xnsm)

            If (Not IsNothing(lvlPicBulletIdNode)) Then
                lvlPicBulletId = lvlPicBulletIdNode.Attributes("w:val").Value
            End If
        End If
        result = ""
        If lvlPicBulletId <> "" Then
            numPicBulletNode = paragraphWordOpenXML.SelectSingleNode("//pkg:xmlData/w:numbering/w:numPicBullet[@w:numPicBulletId='" & lvlPicBulletId & "']/w:pict/v:shape/v:imagedata", xnsm)

            If (Not IsNothing(numPicBulletNode)) Then
                result = numPicBulletNode.Attributes("o:title").Value

            End If

        End If
        Return result
    End Function
    ''' <summary>
    ''' Builds BaseDirectory\data\{examNo}\examfile\{examNo}-{questNo as two digits}; for example,
    ''' exam 3, question 7 gives data\3\examfile\3-07.
    ''' </summary>
    Public Shared Function GetExamFileDirectory(examNo As Short, questNo As Short) As String
        Return Path.Combine({AppDomain.CurrentDomain.BaseDirectory,
                                  "data",
                                  examNo.ToString(),
                                  "examfile",
                                  String.Format("{0:0}-{1:00}", examNo, questNo)
                                  })
    End Function
    ''' <summary>
    ''' ListGal.dat in the roaming AppData Word folder; GetStoreListGalFileName gives the packaged
    ''' LocalCache location of the same file.
    ''' </summary>
    Public Shared Function GetListGalFileName() As String
        Return Path.Combine({Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData),
                                         "Microsoft", "Word", "ListGal.dat"})
    End Function
    Public Shared Function GetStoreListGalFileName() As String
        Return Path.Combine({Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
            "Packages", "Microsoft.Office.Desktop_8wekyb3d8bbwe",
            "LocalCache", "Roaming", "Microsoft", "Word", "ListGal.dat"})
    End Function

    ''' <summary>
    ''' Bibliography Sources.xml in roaming AppData; the Store variant below points into the
    ''' packaged LocalCache.
    ''' </summary>
    Public Shared Function GetSourcesxmlFileName() As String
        Return Path.Combine({Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData),
                                         "Microsoft", "Bibliography", "Sources.xml"})
    End Function
    Public Shared Function GetStoreSourcesxmlFileName() As String
        Return Path.Combine({Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
                                         "Packages", "Microsoft.Office.Desktop_8wekyb3d8bbwe", "LocalCache", "Roaming", "Microsoft", "Bibliography", "Sources.xml"})
    End Function
    ''' <summary>
    ''' AutoCorrect list file and Normal.dotm template in roaming AppData, the files behind
    ''' _EscapeAutoCorrect and _EscapeTemplateNormalDotm.
    ''' </summary>
    Public Shared Function GetAutoCorrectFileName() As String
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Microsoft", "Office", "MSO1033.acl")
    End Function

    Public Shared Function GetTemplateNormalDotmFileName() As String
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Microsoft", "Templates", "Normal.dotm")
    End Function

    ''' <summary>
    ''' Unpacks a document into a folder next to it and returns that folder, or an empty string on
    ''' any failure. For example, C:\w\a.docx is copied to C:\w\__a.docx\temp.zip and extracted into
    ''' C:\w\__a.docx. DeleteWordXML removes such folders.
    ''' </summary>
    Public Shared Function WriteWordXML(filePath As String) As String
        Dim tempFolderPath As String = ""
        Try
            Dim folderDestination As String = Path.GetDirectoryName(filePath)
            Dim fileWork As String = Path.GetFileName(filePath)
            tempFolderPath = Path.Combine(folderDestination, "__" + fileWork)
            Dim tempFilePath = Path.Combine(tempFolderPath, "temp.zip")

            My.Computer.FileSystem.CreateDirectory(tempFolderPath)
            My.Computer.FileSystem.CopyFile(filePath, tempFilePath, True)
            ' Entry names are read as Shift-JIS, and existing files are overwritten, so unpacking
            ' the same document again replaces the earlier contents.
            Using zip1 As ZipFile = ZipFile.Read(tempFilePath, New ReadOptions With {.Encoding = Text.Encoding.GetEncoding("shift_jis")}) 'Shift-JIS
                zip1.ExtractExistingFile = ExtractExistingFileAction.OverwriteSilently
                zip1.ExtractAll(tempFolderPath)
            End Using

        Catch ex As Exception
            tempFolderPath = ""
        End Try

        Return tempFolderPath
    End Function
    ''' <summary>
    ''' Passes the window handle to ECISKUtilSendEsc only when it is non-zero. Any exception is
    ''' ignored, so a missing window makes this do nothing.
    ''' </summary>
    Public Sub SendEsc()
        Try
            If CInt(_App.Hwnd) <> 0 Then
                NativeMethods.ECISKUtilSendEsc(CInt(_App.Hwnd))
            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
