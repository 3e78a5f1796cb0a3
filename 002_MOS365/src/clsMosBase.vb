' Shared helpers for an exam-practice application: fixed limits, the main icon, per-user and
' machine-wide folders that are created on first request, file names and paths for exam material
' under the application's "data" folder, and recursive directory delete, copy and move. The nested
' clsStudyFolder class runs a desktop study folder through a lifecycle of Open, then Clear as
' often as needed, then Close. Open moves any existing folder of that name aside to a "_BACKUP"
' sibling and creates a fresh workspace. Close removes the study folder and moves the backup back,
' using only the paths Open stored, so Open must succeed first.
Imports System.Xml

Public MustInherit Class clsMosBase

    Public Shared ReadOnly ExamQty As Short = 5 'モジュールの数

    Public Shared ReadOnly HistoryMaxQuestQty As Integer = 10     'クエスト結合後の最大数
    Public Shared ReadOnly ExamRandomNo As Short = 99             '練習モードの問題番号
    Public Shared ReadOnly MinScreenWidth As Integer = 1280      '最低画面幅
    Public Shared ReadOnly MinScreenHeight As Integer = 768      '最低画面高さ
    Public Shared ReadOnly RequirementDpi As Short = 96          'システム要件DPI
    ''' <summary>
    ''' Registry subkey path with no hive; whichever caller opens it chooses HKCU or HKLM.
    ''' </summary>
    Public Shared ReadOnly InternetExplorerKey As String = "Software\Microsoft\Internet Explorer"

    ''' <summary>
    ''' 基幹アイコン取得
    ''' </summary>
    ''' <returns>基幹アイコン</returns>
    ''' <remarks></remarks>
    Public Shared Function GetMainIcon() As Icon
        ' The stream name comes from clsMos._IconName and must match an embedded resource name in
        ' this executing assembly.
        Dim myAssembly As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()

        Dim Icon As New Icon(myAssembly.GetManifestResourceStream(clsMos._IconName))
        Return Icon
    End Function

#Region "フォルダパス取得"
    ''' <summary>
    ''' 履歴フォルダパス取得
    ''' </summary>
    ''' <returns>履歴フォルダパス</returns>
    ''' <remarks></remarks>
    Public Shared Function GetHistoyFolderPath() As String
        ' Roaming per-user AppData; the history folder is created on every call if missing, so
        ' callers can write to the returned path straight away.
        Dim AppDataFolderPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)

        Dim HistoryFolderPath As String = IO.Path.Combine(AppDataFolderPath, clsMos.HistoryFolderName)
        If Not IO.Directory.Exists(HistoryFolderPath) Then
            IO.Directory.CreateDirectory(HistoryFolderPath)
        End If

        Return HistoryFolderPath

    End Function

    ''' <summary>
    ''' 認証フォルダパス取得
    ''' </summary>
    ''' <returns>認証フォルダパス</returns>
    ''' <remarks></remarks>
    Public Shared Function GetAuthFolderPath() As String

        ' Default location is the machine-wide ProgramData folder; code.xml can override it below.
        Dim AppDataFolderPath As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
        Dim AuthFolderPath As String = IO.Path.Combine(AppDataFolderPath, clsMos.AuthFolderName)
        Dim userProfilePath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        Try
            ' code.xml sits next to the executable; when it has a filePath child under its root,
            ' that text (with the token "|APPDATA|" replaced by the user's roaming AppData path)
            ' becomes the parent of the auth folder. For example, "|APPDATA|\X" combined with
            ' AuthFolderName yields AppData\X\AuthFolderName.
            Dim sourcePath As String = System.AppDomain.CurrentDomain.BaseDirectory + "code.xml"
            If System.IO.File.Exists(sourcePath) Then
                Dim root As XmlNode = clsXml.GetRootNode(clsXml.LoadXml(sourcePath, False))
                If root.SelectNodes("filePath").Count > 0 Then
                    AuthFolderPath = IO.Path.Combine(root("filePath").InnerText.Replace("|APPDATA|", userProfilePath), clsMos.AuthFolderName)
                End If
            End If
        Catch ex As Exception

        End Try

        ' The folder is created whichever path was chosen; a failure here is not caught and
        ' propagates to the caller.
        If Not IO.Directory.Exists(AuthFolderPath) Then
            IO.Directory.CreateDirectory(AuthFolderPath)
        End If

        Return AuthFolderPath

    End Function

    ''' <summary>
    ''' プロファイルフォルダパス取得
    ''' </summary>
    ''' <returns>プロファイルフォルダパス</returns>
    ''' <remarks></remarks>
    Public Shared Function GetProfilesFolderPath() As String
        Dim AppDataFolderPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)

        Dim ProfilesFolderPath As String = IO.Path.Combine(AppDataFolderPath, clsMos.ProfilesFolderName)
        If Not IO.Directory.Exists(ProfilesFolderPath) Then
            IO.Directory.CreateDirectory(ProfilesFolderPath)
        End If

        Return ProfilesFolderPath

    End Function

#End Region

#Region "ファイル名取得"
    ''' <summary>
    ''' 公開ファイル名取得（問題番号、拡張子のみ）
    ''' </summary>
    ''' <param name="sourceFileName">ファイル名</param>
    ''' <param name="examNo">問題番号</param>
    ''' <returns>公開ファイル名</returns>
    ''' <remarks></remarks>
    Public Shared Function ExamFileName(ByVal sourceFileName As String, ByVal examNo As Short) As String
        ' Only the extension of the source name survives, so "sample.docx" with examNo 3 gives
        ' "mogi3.docx".
        Dim EX As String = IO.Path.GetExtension(sourceFileName)

        Return String.Format("mogi{0}{1}", examNo, EX)
    End Function

    ''' <summary>
    ''' 公開ファイル名取得（問題番号、モジュール番号、拡張子のみ）
    ''' </summary>
    ''' <param name="sourceFileName">ファイル名</param>
    ''' <param name="examNo">問題番号</param>
    ''' <param name="categoryNo">モジュール番号</param>
    ''' <returns>公開ファイル名</returns>
    ''' <remarks></remarks>
    Public Shared Function ExamFileName(ByVal sourceFileName As String, ByVal examNo As Short, ByVal categoryNo As Short) As String
        Dim EX As String = IO.Path.GetExtension(sourceFileName)

        ' The category number is zero-padded to two digits: "a.xlsx", exam 3, category 5 gives
        ' "mogi3-05.xlsx".
        Return String.Format("mogi{0}-{1:D2}{2}", examNo, categoryNo, EX)
    End Function

    ''' <summary>
    ''' 公開ファイル名取得（問題番号、プロジェクト番号、拡張子のみ）
    ''' </summary>
    ''' <param name="sourceFileName">ファイル名</param>
    ''' <param name="examNo">問題番号</param>
    ''' <param name="categoryNo">プロジェクト番号</param>
    ''' <returns>公開ファイル名</returns>
    ''' <remarks></remarks>
    Public Shared Function ExamFileNameNew(ByVal sourceFileName As String, ByVal examNo As Short, ByVal categoryNo As Short) As String
        Dim EX As String = IO.Path.GetExtension(sourceFileName)

        ' Unlike the overload above, the number is not padded: "a.xlsx", exam 3, project 5 gives
        ' "mogi3-project5.xlsx".
        Return String.Format("mogi{0}-project{1}{2}", examNo, categoryNo, EX)
    End Function

    ''' <summary>
    ''' バックアップファイル名取得
    ''' </summary>
    ''' <param name="examNo">問題番号</param>
    ''' <param name="categoryNo">モジュール番号</param>
    ''' <param name="startDateStr">開始日時文字列</param>
    ''' <returns>バックアップファイル名</returns>
    ''' <remarks></remarks>
    Public Shared Function ExamReviewFileName(ByVal examNo As Short, ByVal categoryNo As Short, startDateStr As String) As String
        ' Neither number is padded, so exam 3, module 5 with start string S gives "S-3-5.bk".
        Return String.Format("{0}-{1}-{2}.bk", startDateStr, examNo, categoryNo)
    End Function
#End Region

#Region "パス取得（問題作成時）"
    ''' <summary>
    ''' 一時フォルダパス取得
    ''' </summary>
    ''' <param name="examNo">問題番号</param>
    ''' <param name="questNo">クエスト番号</param>
    ''' <returns>一時フォルダパス取得</returns>
    ''' <remarks>出題処理、配信処理用</remarks>
    Public Shared Function ExamTempFolderPath(ByVal examNo As Short, ByVal questNo As Short) As String
        ' Calling GetHistoyFolderPath ensures the history folder exists, but the "temp" and
        ' per-exam subfolders are not created here; exam 3, quest 7 gives History\temp\3-07.
        Return IO.Path.Combine(IO.Path.Combine(GetHistoyFolderPath(), "temp"), String.Format("{0}-{1:D2}", examNo, questNo))
    End Function
#End Region

#Region "パス取得（試験実施時）"
    ''' <summary>
    ''' カテゴリーファイルパス
    ''' </summary>
    ''' <param name="ExamNo">問題番号</param>
    ''' <returns>カテゴリーファイルパス</returns>
    ''' <remarks>章立てのxmlファイル</remarks>
    Public Shared Function GetExamCategoryFilePath(ByVal ExamNo As Short) As String
        Return IO.Path.Combine(IO.Path.Combine(IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "data"), CStr(ExamNo)), "category.xml")
    End Function

    ''' <summary>
    ''' Textファイルパス取得
    ''' </summary>
    ''' <param name="ExamNo">問題番号</param>
    ''' <returns>Textファイルパス</returns>
    ''' <remarks></remarks>
    Public Shared Function GetExamTextFilePath(ByVal ExamNo As Short) As String
        Return IO.Path.Combine(IO.Path.Combine(IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "data"), CStr(ExamNo)), "text.xml")
    End Function

    ''' <summary>
    ''' タスクバーボタンアイコン用ファイルパス取得
    ''' </summary>
    ''' <param name="ExamNo">問題番号</param>
    ''' <returns>対象ファイルパス</returns>
    ''' <remarks></remarks>
    Public Shared Function GetExamImageFilePath(ByVal ExamNo As Short, ByVal fileName As String) As String
        Return IO.Path.Combine(IO.Path.Combine(IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "data"), CStr(ExamNo)), fileName)
    End Function

    ''' <summary>
    ''' 問題ファイルパス
    ''' </summary>
    ''' <param name="ExamNo">問題番号</param>
    ''' <returns>ファイルパス</returns>
    ''' <remarks></remarks>
    Public Shared Function GetExamFilePath(ByVal ExamNo As Short, ByVal fileName As String) As String
        Dim FolderPath As String = IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "data")
        FolderPath = IO.Path.Combine(FolderPath, CStr(ExamNo))
        FolderPath = IO.Path.Combine(FolderPath, "examfile")

        'ファイル設定あり
        If Not IsNothing(fileName) Then
            FolderPath = IO.Path.Combine(FolderPath, fileName)
        End If

        Return FolderPath
    End Function

    ''' <summary>
    ''' エクスプローラーフォルダパス
    ''' </summary>
    ''' <param name="ExamNo">問題番号</param>
    ''' <returns>エクスプローラーフォルダパス</returns>
    ''' <remarks></remarks>
    Public Shared Function GetResourcesFolderPath(ByVal ExamNo As Short) As String
        ' The resources folder is nested inside examfile, so it is also covered by
        ' GetExamFilePath's folder.
        Return IO.Path.Combine(IO.Path.Combine(IO.Path.Combine(IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "data"), CStr(ExamNo)), "examfile"), "resources")
    End Function
#End Region

#Region "ファイル削除"
    ''' <summary>
    ''' 対象ディレクトリ配下にあるサブディレクトリ、ファイルを削除
    ''' </summary>
    ''' <param name="path">対象ディレクトリパス</param>
    ''' <returns>削除結果</returns>
    ''' <remarks></remarks>
    Public Shared Function DeleteInnerFiles(ByVal path As String) As Boolean
        ' The result starts True and is cleared by any failure; the loop keeps going, so one
        ' locked file does not stop the rest from being deleted.
        Dim ret As Boolean = True
        ' The fixed pauses give recently closed handles time to be released before deletion is
        ' attempted and before the result is checked.
        System.Threading.Thread.Sleep(500)
        Try

            Dim fileObjects As Queue = New Queue()

            ' Only the starting path is ever enqueued; subfolders are removed whole by
            ' _DeleteDirectory, so the loop makes a single pass.
            fileObjects.Enqueue(path)

            While (fileObjects.Count > 0)

                Dim fileName As String = CStr(fileObjects.Dequeue())

                'ファイルを削除
                For Each method As String In IO.Directory.GetFiles(fileName)
                    Try
                        IO.File.Delete(method)
                    Catch ex As Exception
                        ret = False
                    End Try
                Next

                'サブディレクトリを削除
                For Each childFolder As String In IO.Directory.GetDirectories(fileName)
                    Try
                        '削除
                        clsMosBase._DeleteDirectory(childFolder)
                    Catch ex As Exception
                        ret = False
                    End Try
                Next

                System.Threading.Thread.Sleep(100)

                ' The final check decides the result: True is returned only when the folder is
                ' left empty. The folder itself is kept.
                If IO.Directory.GetFiles(fileName).Length + IO.Directory.GetDirectories(fileName).Length > 0 Then
                    ret = False
                End If

            End While

        Catch ex As Exception
            ' This also covers a missing or inaccessible starting path, since GetFiles throws in
            ' that case.
            ret = False
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' ディレクトリ削除
    ''' </summary>
    ''' <param name="dir">対象ディレクトリパス</param>
    ''' <remarks></remarks>
    Private Shared Sub _DeleteDirectory(ByVal dir As String)
        Dim di As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(dir)
        ' Read-only attributes are removed through the whole tree first, because a recursive
        ' delete fails on read-only entries.
        clsMosBase._RemoveReadonlyAttribute(di)
        di.Delete(True)
    End Sub

    ''' <summary>
    ''' 読み取り属性を解除
    ''' </summary>
    ''' <param name="dirInfo">対象ディレクトリ</param>
    ''' <remarks></remarks>
    Private Shared Sub _RemoveReadonlyAttribute(ByVal dirInfo As System.IO.DirectoryInfo)
        ' Attributes is replaced with Normal rather than having only the ReadOnly bit cleared, so
        ' hidden or system flags on the entry are dropped as well.
        If (dirInfo.Attributes And System.IO.FileAttributes.ReadOnly) > 0 Then
            dirInfo.Attributes = System.IO.FileAttributes.Normal
        End If

        'ディレクトリ内の全ファイルに対し、読み取り属性を解除
        Dim file As System.IO.FileInfo
        For Each file In dirInfo.GetFiles
            If (file.Attributes And System.IO.FileAttributes.ReadOnly) > 0 Then
                file.Attributes = System.IO.FileAttributes.Normal
            End If
        Next

        'サブディレクトリに対し、再帰
        Dim subdirInfo As System.IO.DirectoryInfo
        For Each subdirInfo In dirInfo.GetDirectories
            _RemoveReadonlyAttribute(subdirInfo)
        Next
    End Sub

#End Region

#Region "ディレクトリコピー"

    ''' <summary>
    ''' ディレクトリコピー(VB版)
    ''' </summary>
    ''' <param name="sourceDirectory">コピー元</param>
    ''' <param name="destDirectory">コピー先</param>
    ''' <returns>コピー結果</returns>
    ''' <remarks></remarks>
    Public Shared Function CopyDirectory(sourceDirectory As String, destDirectory As String) As Boolean
        Dim ret As Boolean = False
        Try

            ' Uses the COM Scripting runtime's FileSystemObject; CopyFolder with True overwrites
            ' files that already exist at the destination.
            Dim fso32 As New Scripting.FileSystemObjectClass
            ' The destination is created first, so it exists before CopyFolder runs; the trailing
            ' backslash is trimmed from the source before the call.
            If Not IO.Directory.Exists(destDirectory) Then
                IO.Directory.CreateDirectory(destDirectory)
            End If
            fso32.CopyFolder(sourceDirectory.TrimEnd("\"c), destDirectory, True)
            ret = True

        Catch ex As Exception
        End Try
        Return ret

    End Function


    ''' <summary>
    ''' ディレクトリ移動(VB版)
    ''' </summary>
    ''' <param name="sourceDirectory">移動元</param>
    ''' <param name="destDirectory">移動先</param>
    ''' <returns>移動結果</returns>
    ''' <remarks></remarks>
    Public Shared Function MoveDirectory(sourceDirectory As String, destDirectory As String) As Boolean
        ' Copy first, then delete the source; if the delete throws, False is returned even though
        ' the destination already holds a full copy and the source may be partly removed.
        Dim ret As Boolean = False
        Try
            If CopyDirectory(sourceDirectory, destDirectory) Then
                IO.Directory.Delete(sourceDirectory, True)
                ret = True
            End If

        Catch ex As Exception
            ret = False
        End Try
        Return ret
    End Function

#End Region

#Region "学習用フォルダ　クラス"
    ''' <summary>
    ''' 学習用フォルダ操作クラス
    ''' </summary>
    ''' <remarks></remarks>
    Public Class clsStudyFolder

#Region "プロパティ"

        ''' <summary>
        ''' All three fields stay "" until Open succeeds; Clear and Close act only on these stored
        ''' values.
        ''' </summary>
        Private _DocumentPath As String = ""                    'documentフォルダ作成時のパス(デスクトップ)
        Private _Path As String = ""                            'workspaceフォルダ作成時のパス(デスクトップ)
        Private _BackupPath As String = ""                          'バックアップパス

        ''' <summary>
        ''' 学習用フォルダ作成時のパス
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Path As String
            Get
                Return Me._Path
            End Get
        End Property

#End Region

#Region "open 学習用フォルダ作成"
        ''' <summary>
        ''' 学習用フォルダ作成
        ''' </summary>
        ''' <returns>作成結果</returns>
        ''' <remarks></remarks>
        Public Function Open() As Boolean


            Dim DesktopPath As String = ""
            Dim DocumentPath As String = ""

            DesktopPath = System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
            ' Without a desktop path nothing is created, and the fields keep their empty values.
            If DesktopPath = "" Then
                MessageBox.Show("「デスクトップ」の取得に失敗しました。", clsMos.AppConstName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If

            Try
                DocumentPath = IO.Path.Combine(DesktopPath, clsMos._StudyDocumentsFolderName)
                Dim WorkspacePath As String = IO.Path.Combine(DocumentPath, clsMos._StudyFolderName)
                ' The backup path is a sibling of the study folder: Desktop\<name> becomes
                ' Desktop\<name>_BACKUP.
                Dim backupPath As String = DocumentPath & "_BACKUP"

                ' When clsBackup.IsExist() is True, no folder is moved or created, but the paths
                ' are still stored so Close can act on them.
                If Not clsBackup.IsExist() Then
                    ' An existing study folder is moved aside rather than deleted; when a
                    ' "_BACKUP" folder already exists, nothing is moved and the workspace is not
                    ' created, so an earlier backup is never overwritten.
                    If IO.Directory.Exists(DocumentPath) Then
                        If Not IO.Directory.Exists(backupPath) Then
                            IO.Directory.Move(DocumentPath, backupPath)
                            IO.Directory.CreateDirectory(WorkspacePath)
                        End If
                    Else
                        IO.Directory.CreateDirectory(WorkspacePath)
                    End If
                End If

                _DocumentPath = DocumentPath
                _Path = WorkspacePath
                _BackupPath = backupPath


            Catch ex As Exception
                MessageBox.Show(ex.Message, clsMos.AppConstName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End Try

            Return True
        End Function
#End Region

#Region "Clear 初期化"
        ''' <summary>
        ''' 初期化
        ''' </summary>
        ''' <returns>初期化結果</returns>
        ''' <remarks>内部ファイルを一旦全て削除</remarks>
        Public Function Clear() As Boolean
            ' Empties the workspace while keeping the folder itself; returns DeleteInnerFiles'
            ' result, and True when there is nothing to clear.
            If Me._Path <> "" And IO.Directory.Exists(Me._Path) Then
                Return clsMosBase.DeleteInnerFiles(Me._Path)
            End If
            Return True
        End Function
#End Region

#Region "close　学習用フォルダ削除"
        ''' <summary>
        ''' 終了処理
        ''' </summary>
        ''' <returns>復元結果</returns>
        ''' <remarks></remarks>
        Public Function Close() As Boolean
            Try
                ' 開いたままではファイルとフォルダを削除できないため、対象プロセスを終了する
                Dim processName As String = "glcnd.exe"
                ' Processes named glcnd.exe are ended first, and the one-second pause gives the
                ' system time to release their file handles before deletion starts.
                NativeMethods.ECISKUtilKillProcess(processName)

                System.Threading.Thread.Sleep(1000)
                ' フォルダ（デスクトップ\studyfiles）の削除
                If System.IO.Directory.Exists(_DocumentPath) Then

                    'フォルダ内ファイルを全て削除
                    Call Clear()
                    ' Clear empties the workspace before the whole study folder is deleted. If the
                    ' first recursive delete throws, it is tried once more, and a second failure
                    ' falls through to the outer Catch.
                    Try
                        '学習フォルダ(デスクトップ\studyfiles)を一旦削除
                        System.IO.Directory.Delete(_DocumentPath, True)
                    Catch ex As Exception
                        'まだファイルが開いていたら
                        System.IO.Directory.Delete(_DocumentPath, True)
                    End Try

                End If

                'バックアップフォルダの復元
                If Me._BackupPath <> "" AndAlso System.IO.Directory.Exists(_BackupPath) Then
                    ' Restoring the backup puts the folder back under its original name; as with
                    ' the delete, the move is tried once more and a second failure goes to the
                    ' outer Catch.
                    Try
                        System.IO.Directory.Move(_BackupPath, _DocumentPath)
                    Catch ex As Exception
                        System.IO.Directory.Move(_BackupPath, _DocumentPath)
                    End Try
                End If
            Catch ex As Exception
                ' After an error, False is returned only when the study folder is still there; a
                ' failed backup restore alone still returns True.
                If System.IO.Directory.Exists(_DocumentPath) Then
                    Return False
                End If
            End Try

            Return True
        End Function
#End Region

    End Class

#End Region

End Class
