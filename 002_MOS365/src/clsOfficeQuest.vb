' Serves as the base class for an exam question bound to an Office document. Initialize stores the
' exam form, the application window, the folder path, the question record and three mode flags,
' then calls the _Initialise hook. The host then drives the overridable open, load, timer, close
' and project hooks, which do nothing here. SetMark calls the overridable Mark and stores its
' result on the question record. Shared helpers compare strings after normalization, read and
' write a few current-user registry values, and flatten VBA code modules into lists of lines.
' Nested classes set registry values, files and folders aside and put them back; files and folders
' are tracked in one XML status file on disk, so the record outlives the object that wrote it.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports System.Xml
Imports Microsoft.Vbe.Interop
Imports Microsoft.Win32

''' <summary>OfficeQuestの基底クラス</summary>
Public MustInherit Class clsOfficeQuest

    ''' <summary>ベル文字(比較前に取り除く制御文字)</summary>
    Private Const vbBel As Char = ChrW(7)

    ''' <summary>試験画面</summary>
    Protected _Form As velrovikExam

    ''' <summary>OfficeApplication</summary>
    Protected _App As clsOfficeWindow

    ''' <summary>対象フォルダパス</summary>
    Private _StudyCurrentFolderPath As String

    ''' <summary>解答問題</summary>
    Protected _ExamQuest As clsExamQuest

    ''' <summary>見直し試験中かどうか</summary>
    Protected _IsReview As Boolean

    ''' <summary>ステップ実行かどうか</summary>
    Protected _IsSeparate As Boolean

    ''' <summary>解答問題にリセットボタンがあるかどうか</summary>
    Protected _IsReset As Boolean


    ''' <summary>対象フォルダパス</summary>
    Public ReadOnly Property StudyCurrentFolderPath As String
        Get
            Return _StudyCurrentFolderPath
        End Get
    End Property


    ''' <summary>初期化</summary>
    ''' <param name="form">試験画面</param>
    ''' <param name="app">OfficeApplication</param>
    ''' <param name="studyFolderPath">対象パス</param>
    ''' <param name="examQuest">解答問題</param>
    ''' <param name="isReview">見直し試験中かどうか</param>
    ''' <param name="isSeparate">ステップ実行かどうか</param>
    ''' <param name="isReset">解答問題にリセットボタンがあるかどうか</param>
    Public Sub Initialize(form As velrovikExam, app As clsOfficeWindow, studyFolderPath As String, examQuest As clsExamQuest, isReview As Boolean, isSeparate As Boolean, isReset As Boolean)
        ' Every field is assigned before _Initialise runs. SetMark reads _ExamQuest and _IsReview,
        ' so Initialize must be called before any scoring.
        _Form = form
        _App = app
        _StudyCurrentFolderPath = studyFolderPath
        _ExamQuest = examQuest
        _IsReview = isReview
        _IsSeparate = isSeparate
        _IsReset = isReset
        ' Runs last, so a derived override can already read every field assigned above.
        Call _Initialise()
    End Sub

    ''' <summary>派生クラスの初期化</summary>
    Protected Overridable Sub _Initialise()
    End Sub


    ''' <summary>保存</summary>
    Public Overridable Sub Save()
    End Sub


    ''' <summary>開く前の操作</summary>
    ''' <param name="isRestore">復元操作かどうか</param>
    Public Overridable Sub BeforeOpen(Optional isRestore As Boolean = False)
    End Sub


    ''' <summary>開いた後の操作</summary>
    ''' <param name="isRestore">復元操作かどうか</param>
    Public Overridable Sub AfterOpen(Optional isRestore As Boolean = False)
    End Sub


    ''' <summary>開いた後の読み込み操作</summary>
    ''' <param name="isRestore">復元操作かどうか</param>
    Public Overridable Sub AfterLoad(Optional isRestore As Boolean = False)
    End Sub


    ''' <summary>タイマー操作</summary>
    Public Overridable Sub TimerTick()
    End Sub


    ''' <summary>閉じる前の操作</summary>
    Public Overridable Sub BeforeClose()
    End Sub


    ''' <summary>閉じた後の操作</summary>
    Public Overridable Sub AfterClose()
    End Sub


    ''' <summary>ファイルに記録する前の操作</summary>
    ''' <param name="isTask">タスク操作かどうか</param>
    Public Overridable Sub BeforeProject(isTask As Boolean)
    End Sub


    ''' <summary>ファイルに記録した後の操作</summary>
    ''' <param name="isTask">タスク操作かどうか</param>
    Public Overridable Sub AfterProject(isTask As Boolean)
    End Sub


    ''' <summary>採点する</summary>
    ''' <param name="isTimeOut">タイムアウトかどうか</param>
    Public Overridable Sub SetMark(isTimeOut As Boolean)
        ' In review mode IsTimeOut keeps the value from the first attempt and is not overwritten.
        If Not _IsReview Then
            _ExamQuest.IsTimeOut = isTimeOut
        End If

        ' Mark is called exactly once in either branch. In review mode only ReviewResult changes,
        ' so the first attempt's Result survives a review.
        If Not _IsReview Then
            _ExamQuest.Result = clsResult.CResult(Mark())
        Else
            _ExamQuest.ReviewResult = clsResult.CResult(Mark())
        End If
    End Sub


    ''' <summary>採点</summary>
    ''' <returns>採点OKかどうか</returns>
    Protected Overridable Function Mark() As Boolean
        ' Until a derived class overrides Mark, every question scores as not OK.
        Return False
    End Function

    '##########################################################################################
    '　文字列操作

    ''' <summary>文字列比較 (半角・全角、ファイルパス 無視)</summary>
    ''' <param name="str1">文字列１</param>
    ''' <param name="str2">文字列２</param>
    ''' <returns>True:等しい / False:等しくない</returns>
    Public Shared Function CompStr(str1 As String, str2 As String) As Boolean
        ' Both sides pass through the same normalization before the = comparison. Example: "ab c"
        ' and "ａｂｃ" both become "ａｂｃ", because the half-width space is widened to U+3000 and then
        ' removed, so they compare equal.
        Return (_NormalizeStr(str1) = _NormalizeStr(str2))
    End Function


    ''' <summary>文字列の包含チェック (半角・全角、ファイルパス 無視)</summary>
    ''' <param name="baseString">文字列１</param>
    ''' <param name="innerString">文字列２</param>
    ''' <returns>True:innerStringはbaseString内に含まれる / False:含まれていない</returns>
    Public Shared Function IsInnerStr(baseString As String, innerString As String) As Boolean
        ' Both strings are normalized first. An inner string that normalizes to "" is found at
        ' index 0, so the result is True. IndexOf(String) uses the current culture.
        Return _NormalizeStr(baseString).IndexOf(_NormalizeStr(innerString)) >= 0
    End Function

    ''' <summary>文字列がBeginWith文字列か (半角・全角、ファイルパス 無視)</summary>
    ''' <remarks>短い方の文字列が長い方の文字列の前方と一致するかを判定</remarks>
    Public Shared Function BeginWith(str1 As String, str2 As String) As Boolean
        ' Both empty gives True and exactly one empty gives False. Otherwise the longer string is
        ' cut to the raw length of the shorter one before CompStr normalizes both. Example:
        ' "Sheet1" and "Sheet" compare "Sheet" with "Sheet" and return True; the order of the
        ' arguments does not matter.
        If str1.Length = 0 And str2.Length = 0 Then
            Return True
        ElseIf str1.Length = 0 Or str2.Length = 0 Then
            Return False
        ElseIf str1.Length > str2.Length Then
            Return CompStr(str1.Substring(0, str2.Length), str2)
        Else
            Return CompStr(str1, str2.Substring(0, str1.Length))
        End If
    End Function


    ''' <summary>ファイル名比較 (ケース無視)</summary>
    ''' <param name="str1">文字列１</param>
    ''' <param name="str2">文字列２</param>
    ''' <returns>True:等しい / False:等しくない</returns>
    Public Shared Function CompPathName(str1 As String, str2 As String) As Boolean
        ' Works like CompStr but uppercases before widening, so case differences vanish. Example:
        ' "c:\Data.xlsx" and "C:\DATA.XLSX" are equal. Unlike CompStr, vertical tab and Chr(2) are
        ' kept.
        Return (_NormalizeStrUC(str1) = _NormalizeStrUC(str2))
    End Function


    ''' <summary>TrimStr</summary>
    ''' <param name="value">文字列</param>
    ''' <returns>トリムした文字列</returns>
    Public Shared Function TrimStr(value As String) As String
        ' Strips the listed characters only at both ends; the same characters inside the string
        ' stay. Example: "'Sheet1'" becomes "Sheet1", and a leading or trailing ideographic space
        ' (U+3000) is removed as well.
        Return value.Trim(vbCr, vbLf, vbTab, vbVerticalTab, vbBack, vbBel, "'"c, """"c, " "c, ChrW(&H3000), Chr(-32409))
    End Function

    '##########################################################################################
    'Excel

    ''' <summary>SymbolMRU</summary>
    ''' <returns>値</returns>
    Public Shared Function GetSymbolMRU() As Byte()
        ' Starts as an empty array, so callers get an empty array rather than Nothing when the
        ' registry value is absent.
        Dim value As Byte() = New Byte() {}
        Dim data As Object = clsCommon.GetRegValue("Software\Microsoft\Office\16.0\Common\General", "SymbolMRU")
        ' CType needs the stored value to be a byte array, which it is for a binary registry
        ' value.
        If Not IsNothing(data) Then
            value = CType(data, Byte())
        End If
        Return value
    End Function


    ''' <summary>SymbolMRU</summary>
    ''' <param name="value">値</param>
    Public Shared Sub SetSymbolMRU(ByRef value As Byte())
        ' Written back as a binary value, so a pair of GetSymbolMRU and SetSymbolMRU calls can
        ' save the value and later restore it.
        Call clsCommon.SetRegValue("Software\Microsoft\Office\16.0\Common\General", "SymbolMRU", value, RegistryValueKind.Binary)
    End Sub

    '##########################################################################################
    'PowerPoint

    ''' <summary>LastSearchText</summary>
    ''' <returns>値</returns>
    Public Shared Function GetClipSearchString() As String
        ' An absent value yields "" rather than Nothing.
        Dim value As String = ""
        Dim data As Object = clsCommon.GetRegValue("Software\Microsoft\Office\15.0\Clip Organizer\Search\Last Query", "LastSearchText")
        If Not IsNothing(data) Then
            value = data.ToString
        End If
        Return value
    End Function

    ''' <summary>LastSearchText</summary>
    ''' <param name="value">値</param>
    Public Shared Sub SetClipSearchString(ByRef value As String)
        ' Stored as a plain string value under the same key and name that GetClipSearchString
        ' reads.
        Call clsCommon.SetRegValue("Software\Microsoft\Office\15.0\Clip Organizer\Search\Last Query", "LastSearchText", value, RegistryValueKind.String)
    End Sub


    ''' <summary>OptInModalOnlineSearch</summary>
    ''' <returns>値</returns>
    Public Shared Function GetClipSearchOnline() As Long
        ' An absent value yields 0. A present value is converted with CLng.
        Dim value As Long = 0
        Dim data As Object = clsCommon.GetRegValue("Software\Microsoft\Office\15.0\Clip Organizer", "OptInModalOnlineSearch")
        If Not IsNothing(data) Then
            value = CLng(data)
        End If
        Return value
    End Function

    ''' <summary>OptInModalOnlineSearch</summary>
    ''' <param name="value">値</param>
    Public Shared Sub SetClipSearchOnline(ByRef value As Long)
        ' Written as a DWORD under the same key and name that GetClipSearchOnline reads.
        Call clsCommon.SetRegValue("Software\Microsoft\Office\15.0\Clip Organizer", "OptInModalOnlineSearch", value, RegistryValueKind.DWord)
    End Sub

    '##########################################################################################
    'VBA

    ''' <summary>VBAコードを取得</summary>
    ''' <param name="components">対象</param>
    ''' <returns>内容</returns>
    Public Function GetMacroCodeList(components As VBComponents) As List(Of String)
        ' Components are visited in collection order. The result is the line list of the first
        ' component whose module yields at least one line, and later components are never read. If
        ' every module is empty, the list is empty.
        Dim value As New List(Of String)

        For Each component As VBComponent In components
            Dim lines As List(Of String) = GetMacroCodeList(component.CodeModule)
            If lines.Count > 0 Then
                value = lines
                Exit For
            End If
        Next

        Return value
    End Function


    ''' <summary>VBAコードを取得</summary>
    ''' <param name="codeModule">対象</param>
    ''' <returns>内容</returns>
    Public Function GetMacroCodeList(codeModule As CodeModule) As List(Of String)
        Dim value As New List(Of String)

        ' CodeModule lines are numbered from 1, so a module with zero lines skips the loop and
        ' returns an empty list.
        For lineNo As Integer = 1 To codeModule.CountOfLines
            ' index points at the last line kept so far, or is -1 while the list is empty.
            Dim index As Integer = value.Count - 1

            Dim isMulti As Boolean = False
            ' A kept line ending in "_" is a VBA line continuation, so the current line is merged
            ' into it instead of being added.
            If index >= 0 AndAlso value(index).Length > 0 AndAlso value(index).Substring(value(index).Length - 1, 1) = "_" Then
                isMulti = True
            End If

            Dim text As String = codeModule.Lines(lineNo, 1)
            If isMulti Then
                ' The underscore is dropped and the new text is appended without its leading
                ' whitespace. Example: "MsgBox _" followed by "    ""Hi""" becomes "MsgBox
                ' ""Hi""". A merged line is never filtered, even if it is blank.
                value(index) = value(index).Substring(0, value(index).Length - 1) & text.TrimStart()
            Else
                ' Blank lines and lines containing ActiveWindow.ScrollRow, SmallScroll or
                ' LargeScroll are dropped, so scroll steps never reach the result or later
                ' CompCode comparisons.
                If text.TrimStart().Length > 0 AndAlso (Not text.Contains("ActiveWindow.ScrollRow") _
                       And Not text.Contains("ActiveWindow.SmallScroll") And Not text.Contains("ActiveWindow.LargeScroll")) Then
                    value.Add(text)
                End If
            End If
        Next

        Return value
    End Function


    ''' <summary>文字列比較 (空白、ケース無視)</summary>
    ''' <param name="str1">文字列１</param>
    ''' <param name="str2">文字列２</param>
    ''' <returns>True:等しい / False:等しくない</returns>
    Public Shared Function CompCode(str1 As String, str2 As String) As Boolean
        ' Both sides lose spaces and tabs and are uppercased. Example: "Range( ""A1"" ).Select"
        ' equals "range(""a1"").select". Spaces inside string literals are removed too, so ""A B""
        ' equals ""AB"".
        Return (NormalizeStrCode(str1) = NormalizeStrCode(str2))
    End Function


    ''' <summary>文字列を正規化(空白削除、ケース統一)</summary>
    ''' <returns>正規化した文字列</returns>
    Public Shared Function NormalizeStrCode(value As String) As String
        ' Any exception during normalization is caught, and "" is returned instead.
        Try
            value = Replace(value, " ", "")
            value = Replace(value, vbTab, "")
            value = StrConv(value, VbStrConv.Uppercase)
            ' Maps a Nothing result to "", so callers always receive a string they can compare.
            If IsNothing(value) Then
                value = ""
            End If
        Catch ex As Exception
            value = ""
        End Try

        Return value
    End Function

    '##########################################################################################
    'コード

    ''' <summary>文字列を正規化(制御文字削除、アポストロフィエスケープ)</summary>
    ''' <param name="value">正規化される文字列</param>
    ''' <returns>正規化した文字列</returns>
    Private Shared Function _NormalizeStr(value As String) As String
        ' Line breaks, tabs and other control characters are removed first, so wrapped and
        ' unwrapped text compare equal.
        value = Replace(value, vbCr, "")
        value = Replace(value, vbLf, "")
        value = Replace(value, vbTab, "")
        value = Replace(value, vbVerticalTab, "")
        value = Replace(value, vbBack, "")
        value = Replace(value, Chr(2), "")
        value = Replace(value, vbBel, "")
        ' Quotes and the backslash get fixed replacements before StrConv widens the string. Each
        ' therefore ends up as one known character rather than whatever Wide would produce.
        value = Replace(value, "'", Chr(-32410))
        value = Replace(value, """", Chr(-32408))
        value = Replace(value, "\", "￥")
        ' Widening comes before the removal of U+3000. A half-width space becomes U+3000 here and
        ' is removed by the next step, so all spaces are ignored.
        value = StrConv(value, VbStrConv.Wide)
        value = Replace(value, ChrW(&H3000), "")
        ' Folds Chr(-32409) into Chr(-32408), the same character a double quote became above, so
        ' either form compares equal.
        Return Replace(value, Chr(-32409), Chr(-32408))
    End Function

    ''' <summary>文字列を正規化(制御文字削除、アポストロフィエスケープ)</summary>
    ''' <param name="value">正規化される文字列</param>
    ''' <returns>正規化した文字列</returns>
    Private Shared Function _NormalizeStrUC(value As String) As String
        ' Same sequence as _NormalizeStr, with two differences: vertical tab and Chr(2) are not
        ' removed, and the string is uppercased before widening.
        value = Replace(value, vbCr, "")
        value = Replace(value, vbLf, "")
        value = Replace(value, vbTab, "")
        value = Replace(value, vbBack, "")
        value = Replace(value, vbBel, "")
        value = Replace(value, "'", Chr(-32410))
        value = Replace(value, """", Chr(-32408))
        value = Replace(value, "\", "￥")
        ' Uppercasing runs before widening, so letters reach the Wide step already capitalized.
        ' Example: "a" and "A" both end as "Ａ".
        value = StrConv(value, VbStrConv.Uppercase)
        value = StrConv(value, VbStrConv.Wide)
        value = Replace(value, ChrW(&H3000), "")
        Return Replace(value, Chr(-32409), Chr(-32408))
    End Function


    ''' <summary>全角の数字とアルファベットを半角に変換</summary>
    Protected Shared Function _ToNarrowAlphaNum(inString As String) As String
        ' Matches runs of full-width digits, lowercase letters or uppercase letters, and narrows
        ' only those runs. Example: "Ａ１－" becomes "A1－", because the full-width dash is not in any
        ' class.
        Dim narrowPtn As New Regex("[０-９]+|[ａ-ｚ]+|[Ａ-Ｚ]+")
        Dim narrowMe As New MatchEvaluator(Function(m As Match) StrConv(m.ToString(), VbStrConv.Narrow))
        Return narrowPtn.Replace(inString, narrowMe)
    End Function

    ''' <summary>文字列内の半角カナ文字列を全角表記に変換する</summary>
    Protected Shared Function _ToWideKana(ByVal in_strData As String) As String
        ' U+FF61 to U+FF9F covers the half-width katakana block. Only runs inside it are widened,
        ' and all other characters are returned unchanged.
        Dim narrowPtn As String = "[\uFF61-\uFF9F]+"
        Dim narrowCallBack As New MatchEvaluator(Function(in_match As Match) StrConv(in_match.ToString(), VbStrConv.Wide))
        Return Regex.Replace(in_strData, narrowPtn, narrowCallBack)
    End Function

    '##########################################################################################
    ''' <summary>レジストリのエスケープクラス</summary>
    Public Class EscapeRegValues
        ''' <summary>
        ''' Holds value names and their string data between Escape and Restore. The list lives only
        ''' in memory, so the same instance must be used for both calls.
        ''' </summary>
        Private _TmpRegValueList As New Dictionary(Of String, String)
        Protected ReadOnly _OpenSubKey As String

        ''' <summary>コンストラクタ</summary>
        ''' <param name="key">キー文字列</param>
        Public Sub New(key As String)
            _OpenSubKey = key
        End Sub


        ''' <summary>クリア</summary>
        Public Sub Clear()
            _TmpRegValueList.Clear()
        End Sub


        ''' <summary>エスケープ</summary>
        ''' <param name="isClear">削除するかどうか</param>
        Public Sub Escape(Optional isClear As Boolean = True)
            ' Opens the current-user subkey for writing. If the key does not exist, nothing
            ' happens and the list from an earlier Escape is kept.
            Dim keys As RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(_OpenSubKey, True)
            If Not IsNothing(keys) Then
                ' A fresh Escape replaces any earlier snapshot rather than merging with it.
                _TmpRegValueList.Clear()

                For Each str As String In keys.GetValueNames
                    Dim value As Object = keys.GetValue(str)
                    If Not IsNothing(value) Then
                        ' Each value is converted to String, and Restore writes every entry back
                        ' as a string value whatever its original kind.
                        Dim pathValue As String = CType(value, String)
                        _TmpRegValueList.Add(str, pathValue)

                        If isClear Then
                            ' GetValueNames returns an array, so deleting values inside this loop
                            ' does not disturb the iteration.
                            keys.DeleteValue(str)
                        End If
                    End If
                Next

                keys.Close()
            End If
        End Sub

        ''' <summary>復元</summary>
        Public Sub Restore()
            ' Every current value is deleted first, so values added after Escape disappear. The
            ' saved values are then written back. If nothing was saved, or Clear was called, the
            ' key ends up empty.
            Dim keys As RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(_OpenSubKey, True)
            If Not IsNothing(keys) Then
                For Each str As String In keys.GetValueNames
                    keys.DeleteValue(str)
                Next

                For Each str As String In _TmpRegValueList.Keys
                    keys.SetValue(str, _TmpRegValueList(str), RegistryValueKind.String)
                Next

                keys.Close()

                ' The snapshot is consumed here; a second Restore without a new Escape empties the
                ' key.
                _TmpRegValueList.Clear()
            End If
        End Sub
    End Class

    ''' <summary>ファイルのエスケープクラス</summary>
    Public Class EscapeFile
        ''' <summary>エスケープフォルダ</summary>
        Private Shared ReadOnly _EscapeDirectoryName As String = Path.Combine(clsMosBase.GetHistoyFolderPath, "tmp")

        ''' <summary>ステータスファイルパス</summary>
        Private Shared ReadOnly _StatusFileName As String = Path.Combine(clsMosBase.GetHistoyFolderPath, "tmp.xml")


        ''' <summary>エスケープ</summary>
        ''' <param name="escapeFileName">エスケープするファイルパス</param>
        ''' <param name="isDeleteSourceFile">ソースファイルを削除するかどうか</param>
        Public Sub Escape(escapeFileName As String, Optional isDeleteSourceFile As Boolean = True, Optional isWithTmpFile As Boolean = True)
            ' The destination keeps only the file name inside the shared tmp folder. Sources with
            ' the same name from different folders therefore map to the same destination path.
            Dim file As New FileInfo(escapeFileName)
            Dim escapeFilePath As String = Path.Combine(_EscapeDirectoryName, file.Name)
            If Not Directory.Exists(_EscapeDirectoryName) Then
                Directory.CreateDirectory(_EscapeDirectoryName)
            End If

            ' An entry is recorded even when the source file does not exist. On restore, whatever
            ' file then sits at the source path is deleted and nothing is moved back.
            Call _AddStatus(escapeFileName, escapeFilePath, isDeleteSourceFile)

            If isWithTmpFile Then
                ' Also sets aside the "~$" owner file that Office keeps beside an open document.
                ' Passing False stops the recursion after that one extra file.
                Dim tmpFileName As String = Path.Combine(file.DirectoryName, "~$" & file.Name)
                Call Escape(tmpFileName, isDeleteSourceFile, False)
            End If

        End Sub


        ''' <summary>復元</summary>
        ''' <param name="sourceFileName">復元するファイルパス<br/>(省略時は全てのファイルを復元)</param>
        Public Function Restore(Optional sourceFileName As String = Nothing) As Integer
            Dim number As Integer = 0

            ' Nothing restores every "file" entry. A path restores only entries whose source
            ' attribute equals it. The return value counts the restored entries.
            number = _RemoveStatus(sourceFileName)

            ' The tmp folder is removed only when it holds no files or folders. A failure is
            ' ignored.
            If Directory.Exists(_EscapeDirectoryName) AndAlso Directory.GetFileSystemEntries(_EscapeDirectoryName).Length <= 0 Then
                Try
                    Directory.Delete(_EscapeDirectoryName, True)
                Catch ex As Exception
                End Try
            End If

            Return number
        End Function


        ''' <summary>ステータスファイルへの追加</summary>
        ''' <param name="sourceFileName">エスケープ元ファイルパス</param>
        ''' <param name="destFileName">エスケープ先ファイルパス</param>
        ''' <param name="isDeleteSourceFile">ソースファイルを削除するかどうか</param>
        Private Sub _AddStatus(sourceFileName As String, destFileName As String, isDeleteSourceFile As Boolean)
            ' The entry is appended and the file is moved or copied before the document is saved.
            ' If _EscapeFile throws, Save is skipped, no entry is written, and the Catch swallows
            ' the error.
            Try
                ' The status file path is the same one EscapeDirectory uses. "file" and
                ' "directory" elements share one root, and each class only restores its own
                ' element name.
                Dim doc As XmlDocument = clsXml.LoadXml(_StatusFileName, True)
                Dim root As XmlNode = clsXml.GetRootNode(doc)

                Dim element As XmlElement = doc.CreateElement("file")
                element.SetAttribute("source", sourceFileName)
                element.SetAttribute("dest", destFileName)
                root.AppendChild(element)

                Call _EscapeFile(sourceFileName, destFileName, isDeleteSourceFile)

                doc.Save(_StatusFileName)

                element = Nothing
                root = Nothing
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>ステータスファイルからの削除</summary>
        ''' <param name="sourceFileName">削除したいファイルパス<br/>(省略時は全てのファイルを復元)</param>
        Private Function _RemoveStatus(sourceFileName As String) As Integer
            Dim number As Integer = 0

            Try
                Dim doc As XmlDocument = clsXml.LoadXml(_StatusFileName, True)
                Dim root As XmlNode = clsXml.GetRootNode(doc)
                ' The loop walks backwards, so RemoveChild does not shift the indices of nodes
                ' still to be visited.
                For i As Integer = root.ChildNodes.Count - 1 To 0 Step -1
                    Dim element As XmlElement = CType(root.ChildNodes(i), XmlElement)
                    If element.Name = "file" AndAlso element.HasAttribute("source") AndAlso element.HasAttribute("dest") Then
                        If IsNothing(sourceFileName) OrElse element.Attributes("source").Value = sourceFileName Then
                            ' The saved copy goes back to its original path before the entry is
                            ' dropped from the document.
                            Call _RestoreFile(element.Attributes("source").Value, element.Attributes("dest").Value)
                            root.RemoveChild(element)

                            number += 1
                        End If
                    End If
                    element = Nothing
                Next

                ' The file is kept while any entry remains, including entries of the other class,
                ' and is deleted once the root is empty.
                If root.ChildNodes.Count > 0 Then
                    doc.Save(_StatusFileName)
                Else
                    clsCommon.DeleteFile(_StatusFileName, 0)
                End If

                root = Nothing
                doc = Nothing
            Catch ex As Exception
            End Try

            Return number
        End Function


        ''' <summary>ファイルのエスケープ</summary>
        ''' <param name="sourceFileName">エスケープ元ファイルパス</param>
        ''' <param name="destFileName">エスケープ先ファイルパス</param>
        ''' <param name="isDeleteSourceFile">ソースファイルを削除するかどうか</param>
        Private Shared Sub _EscapeFile(sourceFileName As String, destFileName As String, isDeleteSourceFile As Boolean)
            ' Any stale copy at the destination is removed first, so the move or copy has a free
            ' target.
            clsCommon.DeleteFile(destFileName, 0)

            ' A missing source is not an error; nothing is copied and no exception is raised.
            If File.Exists(sourceFileName) Then
                If isDeleteSourceFile Then
                    clsCommon.MoveFile(sourceFileName, destFileName)
                Else
                    clsCommon.CopyFile(sourceFileName, destFileName)
                End If
                ' If the destination is still absent after the move or copy, the exception reaches
                ' _AddStatus, so the status entry is not saved.
                If Not File.Exists(destFileName) Then Throw New IOException(destFileName)
            End If
        End Sub


        ''' <summary>ファイルの復元</summary>
        ''' <param name="sourceFileName">エスケープ元ファイルパス</param>
        ''' <param name="destFileName">エスケープ先ファイルパス</param>
        Private Shared Sub _RestoreFile(sourceFileName As String, destFileName As String)
            Try
                ' The file currently at the original path is deleted first, then the saved copy is
                ' moved back. Without a saved copy the original path is left with no file at all.
                clsCommon.DeleteFile(sourceFileName, 0)

                If File.Exists(destFileName) Then
                    clsCommon.MoveFile(destFileName, sourceFileName)
                End If
            Catch ex As Exception
            End Try
        End Sub
    End Class


    ''' <summary>フォルダのエスケープクラス</summary>
    Public Class EscapeDirectory
        ''' <summary>エスケープフォルダ</summary>
        Private Shared ReadOnly _EscapeDirectoryName As String = Path.Combine(clsMosBase.GetHistoyFolderPath, "tmp")

        ''' <summary>ステータスファイルパス</summary>
        Private Shared ReadOnly _StatusFileName As String = Path.Combine(clsMosBase.GetHistoyFolderPath, "tmp.xml")


        ''' <summary>エスケープ</summary>
        ''' <param name="escapeDirectoryName">エスケープするフォルダパス</param>
        ''' <param name="isDeleteSourceFile">ソースフォルダを削除するかどうか</param>
        Public Sub Escape(escapeDirectoryName As String, Optional isDeleteSourceFile As Boolean = True)
            ' Follows the same pattern as EscapeFile.Escape: the destination is the folder name
            ' inside the shared tmp folder. No companion files are handled.
            Dim dir As New DirectoryInfo(escapeDirectoryName)
            Dim escapeFilePath As String = Path.Combine(_EscapeDirectoryName, dir.Name)
            If Not Directory.Exists(_EscapeDirectoryName) Then
                Directory.CreateDirectory(_EscapeDirectoryName)
            End If

            Call _AddStatus(escapeDirectoryName, escapeFilePath, isDeleteSourceFile)
        End Sub


        ''' <summary>復元</summary>
        ''' <param name="sourceDirectoryName">復元するフォルダパス<br/>(省略時は全てのフォルダを復元)</param>
        Public Function Restore(Optional sourceDirectoryName As String = Nothing) As Integer
            Dim number As Integer = 0

            number = _RemoveStatus(sourceDirectoryName)

            If Directory.Exists(_EscapeDirectoryName) AndAlso Directory.GetFileSystemEntries(_EscapeDirectoryName).Length <= 0 Then
                Try
                    Directory.Delete(_EscapeDirectoryName, True)
                Catch ex As Exception
                End Try
            End If

            Return number
        End Function


        ''' <summary>ステータスファイルへの追加</summary>
        ''' <param name="sourceDirectoryName">エスケープ元フォルダパス</param>
        ''' <param name="destDirectoryName">エスケープ先フォルダパス</param>
        ''' <param name="isDeleteSourceFile">ソースフォルダを削除するかどうか</param>
        Private Sub _AddStatus(sourceDirectoryName As String, destDirectoryName As String, isDeleteSourceFile As Boolean)
            Try
                Dim doc As XmlDocument = clsXml.LoadXml(_StatusFileName, True)
                Dim root As XmlNode = clsXml.GetRootNode(doc)

                Dim element As XmlElement = doc.CreateElement("directory")
                ' Records whether the source folder existed at escape time. On restore, this
                ' decides whether a folder created afterwards is deleted.
                Dim exist As String = "0"
                If Directory.Exists(sourceDirectoryName) Then
                    exist = "1"
                End If
                element.SetAttribute("source", sourceDirectoryName)
                element.SetAttribute("dest", destDirectoryName)
                element.SetAttribute("exist", exist)
                root.AppendChild(element)

                ' The folder is moved when isDeleteSourceFile is True and copied otherwise. An
                ' exception skips the Save below and is swallowed by the Catch.
                Call _EscapeDirectory(sourceDirectoryName, destDirectoryName, isDeleteSourceFile)

                doc.Save(_StatusFileName)

                element = Nothing
                root = Nothing
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>ステータスファイルからの削除</summary>
        ''' <param name="sourceDirectoryName">削除したいフォルダパス<br/>(省略時は全てのフォルダを復元)</param>
        Private Function _RemoveStatus(sourceDirectoryName As String) As Integer
            Dim number As Integer = 0

            Try
                Dim doc As XmlDocument = clsXml.LoadXml(_StatusFileName, True)
                Dim root As XmlNode = clsXml.GetRootNode(doc)
                ' Iterates backwards for the same reason as EscapeFile._RemoveStatus, and shares
                ' the same status file.
                For i As Integer = root.ChildNodes.Count - 1 To 0 Step -1
                    Dim element As XmlElement = CType(root.ChildNodes(i), XmlElement)
                    If element.Name = "directory" AndAlso element.HasAttribute("source") AndAlso element.HasAttribute("dest") Then
                        If IsNothing(sourceDirectoryName) OrElse element.Attributes("source").Value = sourceDirectoryName Then
                            Dim isExist As Boolean = False
                            ' A missing exist attribute, or any value other than 1, counts as "did
                            ' not exist".
                            If Not IsNothing(element.Attributes("exist")) AndAlso CType(element.Attributes("exist").Value, Integer) = 1 Then
                                isExist = True
                            End If

                            Call _RestoreDirectory(element.Attributes("source").Value, element.Attributes("dest").Value, isExist)
                            root.RemoveChild(element)

                            number += 1
                        End If
                    End If
                    element = Nothing
                Next

                If root.ChildNodes.Count > 0 Then
                    doc.Save(_StatusFileName)
                Else
                    clsCommon.DeleteFile(_StatusFileName, 0)
                End If

                root = Nothing
                doc = Nothing
            Catch ex As Exception
            End Try

            Return number
        End Function


        ''' <summary>フォルダのエスケープ</summary>
        ''' <param name="sourceDirectoryName">エスケープ元フォルダパス</param>
        ''' <param name="destDirectoryName">エスケープ先フォルダパス</param>
        ''' <param name="isDeleteSourceFile">ソースフォルダを削除するかどうか</param>
        Private Shared Sub _EscapeDirectory(sourceDirectoryName As String, destDirectoryName As String, isDeleteSourceFile As Boolean)
            clsMosBase.DeleteInnerFiles(destDirectoryName)

            ' A missing source folder leaves nothing at the destination. Restore then relies on
            ' the exist flag.
            If Directory.Exists(sourceDirectoryName) Then
                If isDeleteSourceFile Then
                    Directory.Move(sourceDirectoryName, destDirectoryName)
                Else
                    clsMosBase.CopyDirectory(sourceDirectoryName, destDirectoryName)
                End If
            End If
        End Sub


        ''' <summary>フォルダの復元</summary>
        ''' <param name="sourceDirectoryName">エスケープ元フォルダパス</param>
        ''' <param name="destDirectoryName">エスケープ先フォルダパス</param>
        ''' <param name="isExist">ソースフォルダが存在していたかどうか</param>
        Private Shared Sub _RestoreDirectory(sourceDirectoryName As String, destDirectoryName As String, isExist As Boolean)
            Try
                ' The original path is cleared first. Three cases follow. If a saved copy exists,
                ' it is moved back. If no copy exists and the folder did not exist at escape time,
                ' the folder is removed; Directory.Delete without the recursive flag succeeds only
                ' on an empty folder. If no copy exists but the folder did exist, it is left as it
                ' is. Errors are swallowed.
                clsMosBase.DeleteInnerFiles(sourceDirectoryName)

                If Directory.Exists(destDirectoryName) Then
                    clsMosBase.MoveDirectory(destDirectoryName, sourceDirectoryName)
                ElseIf Not isExist Then
                    Directory.Delete(sourceDirectoryName)
                End If
            Catch ex As Exception
            End Try
        End Sub
    End Class

    'Access
    ''' <summary>InternetExplorerTypedURLsのエスケープクラス</summary>
    Public Class InternetExplorerTypedURLs

        ''' <summary>
        ''' Works exactly like EscapeRegValues, but the subkey is fixed when the object is built
        ''' instead of being passed in.
        ''' </summary>
        Private _TmpRegValueList As New Dictionary(Of String, String)
        Private ReadOnly _OpenSubKey As String

        ''' <summary>コンストラクタ</summary>
        Public Sub New()
            ' Path.Combine joins the two parts with a backslash, which is also the separator for
            ' registry subkey paths.
            _OpenSubKey = System.IO.Path.Combine(clsMosBase.InternetExplorerKey, "TypedURLs")
        End Sub


        ''' <summary>クリア</summary>
        Public Sub Clear()
            _TmpRegValueList.Clear()
        End Sub


        ''' <summary>エスケープ</summary>
        ''' <param name="isClear">削除するかどうか</param>
        Public Sub Escape(Optional isClear As Boolean = True)
            ' Snapshots the string values of the TypedURLs subkey and optionally deletes them. A
            ' missing subkey leaves the earlier snapshot untouched.
            Dim keys As RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(_OpenSubKey, True)
            If Not IsNothing(keys) Then
                _TmpRegValueList.Clear()

                For Each str As String In keys.GetValueNames
                    Dim value As Object = keys.GetValue(str)
                    If Not IsNothing(value) Then
                        Dim pathValue As String = CType(value, String)
                        _TmpRegValueList.Add(str, pathValue)

                        If isClear Then
                            keys.DeleteValue(str)
                        End If
                    End If
                Next

                keys.Close()
            End If
        End Sub


        ''' <summary>復元</summary>
        Public Sub Restore()
            ' Deletes the current values and writes the snapshot back as string values. The
            ' snapshot is then cleared, so the same Escape and Restore order as in EscapeRegValues
            ' applies.
            Dim keys As RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(_OpenSubKey, True)
            If Not IsNothing(keys) Then
                For Each str As String In keys.GetValueNames
                    keys.DeleteValue(str)
                Next

                For Each str As String In _TmpRegValueList.Keys
                    keys.SetValue(str, _TmpRegValueList(str), RegistryValueKind.String)
                Next

                keys.Close()

                _TmpRegValueList.Clear()
            End If
        End Sub
    End Class

End Class
