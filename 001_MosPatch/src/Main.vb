' Entry point of the patcher. It reads the installed version, unpacks the matching embedded update
' archive into a temp folder, then reads the update list and notes from that folder. FrmStart is
' started only when the product is installed, its program is not running, and the update is newer.
' ZipExtract must run before UpdateInfo.GetInfo and GetUpdateText, since both read the extracted
' tmp folder. The shared paths are computed once at class load and rebuilt the same way inside
' UpdateInfo, so the two must stay in step. Common.CleanFile runs in Finally on every exit,
' including the early Exit Sub returns.
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.FileIO
Imports System.IO.Compression


Public Class Main

    Public Shared appPath As String = Application.StartupPath              ' 実行ファイルが配置されてるパス
    Public Shared tmpPathBase As String = Common.GetTempDir()              ' 一時フォルダのパス
    Public Shared tmpZipPath1 As String = tmpPathBase & "\update1.zip"     ' update1.zipファイルを一時的に展開するパス
    Public Shared tmpZipPath2 As String = tmpPathBase & "\update2.zip"     ' update2.zipファイルを一時的に展開するパス
    Public Shared expactZipPath As String = tmpPathBase & "\tmp"           ' zipファイルを展開したパス

    <STAThread()>
    Public Shared Sub Main()
        Main1()
    End Sub

    <STAThread()>
    Public Shared Sub Main1()

        Try
            Dim installInfo As InstallInfo = New InstallInfo()
            installInfo.GetInfo()          ' インストール済みプログラムの情報を取得

            ' zipファイルを展開
            ZipExtract(installInfo.InstallVer)

            Dim updateInfo As UpdateInfo = New UpdateInfo()
            updateInfo.GetInfo()           ' アップデート情報を取得

            Dim updateText As String = GetUpdateText()     ' update.txtの内容を取得

            Dim messageDialog As Object = dlgMessage
            Common.AdjustFont(messageDialog, Nothing)

            ' Font size is 10 pt divided by the display scale and truncated to one decimal: 120
            ' DPI gives 10 / 1.25 = 8.0 pt, and 144 DPI gives 6.6 pt.
            Dim dpiX As Double = Common.GetDpi().x / 96 ' DPI取得
            dlgMessage.pnlFooter.Font = New Font("メイリオ", CDbl(Math.Truncate(10 / dpiX * 10) / 10), FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
            dlgMessage.ElementHost1.Font = New Font("メイリオ", CDbl(Math.Truncate(10 / dpiX * 10) / 10), FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
            dlgMessage.lblMessage.Font = New Font("メイリオ", Math.Truncate((10 / dpiX) * 10) / 10, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))

            If Not installInfo.IsInstall Then ' インストールされていない場合

                ' インストールされていません。
                dlgMessage.ShowDialog("MOS Word 365はインストールされていません。", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' Matches by process name without extension; any running instance blocks the update.
            If Process.GetProcessesByName(ProductsCommon.EXE_NAME).Count > 0 Then ' 模擬試験プログラム起動中の場合

                ' 模擬試験プログラムを終了してください。
                dlgMessage.ShowDialog("MOS Word 365 模擬試験プログラムを終了してから実行してください。", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            Dim installVerArr As String()
            Dim updateVerArr As String()

            ' Each version string needs at least two dot-separated parts, because indexes 0 and 1
            ' are read below.
            installVerArr = System.Text.RegularExpressions.Regex.Split(installInfo.InstallVer, "\.")
            updateVerArr = System.Text.RegularExpressions.Regex.Split(updateInfo.Version, "\.")

            ' インストールされているプログラムのバージョンと、これから適用しようとしているバージョンが
            ' 同じまたは、インストールされているプログラムの方が新しい場合は終了する
            Dim installVer As String = installVerArr(0) & "." & installVerArr(1)
            ' Only the first two parts are compared, part by part as numbers; "1.001.05" gives "1.001",
            ' so a difference in the third part never starts an update.
            Dim updateVer As String = updateVerArr(0) & "." & updateVerArr(1)

            If UpdateProcess.CompareVer(installVer, updateVer) >= 0 Then
                ' すでにプログラムは更新されています。
                ' プログラムの更新は必要ありません。
                dlgMessage.ShowDialog("すでにプログラムは更新されています。" & vbCrLf & "プログラムの更新は必要ありません。", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            Application.EnableVisualStyles()
            ' Application.Run blocks until FrmStart closes, so the Finally cleanup happens only
            ' after the whole update UI has ended.
            Application.Run(New FrmStart(updateInfo, installInfo, updateText))

        Catch ex As ApplicationException

            ' 更新プログラムの起動に失敗しました。
            MessageBox.Show("更新プログラムの起動に失敗しました。", ProductsCommon.PG_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        Finally

            ' 使用したファイルやフォルダを削除する。
            Common.CleanFile()
        End Try

    End Sub

    ''' <summary>
    ''' zipファイルをコピーして、展開する
    ''' </summary>
    ''' <param name="installVer">インストールされているバージョン</param>
    ''' <remarks></remarks>
    Private Shared Sub ZipExtract(installVer As String)

        Dim zinpath As String = ""
        ' Three parts, as in "1.001.05", select update2. Any other count selects update1,
        ' including a missing install, whose empty InstallVer splits into one part.
        Dim installVerArr As String() = System.Text.RegularExpressions.Regex.Split(installVer, "\.")

        ' 以前使用した一時フォルダ、展開したフォルダを削除する
        Common.CleanFile()

        If Not System.IO.Directory.Exists(tmpPathBase) Then
            System.IO.Directory.CreateDirectory(tmpPathBase)
        End If

        ' インストールバージョンによってコピーして展開するzipファイルを切り替える。
        If installVerArr.Length = 3 Then
            ' 1.001.xx

            zinpath = tmpZipPath2
            ' The archive is embedded as a resource and written out byte for byte, replacing any
            ' file already at that path.
            System.IO.File.WriteAllBytes(tmpZipPath2, My.Resources.update2)
        Else
            ' 1.001

            zinpath = tmpZipPath1
            System.IO.File.WriteAllBytes(tmpZipPath1, My.Resources.update1)
        End If

        If System.IO.File.Exists(zinpath) Then
            ' Resets attributes such as read-only on the written archive before it is read.
            System.IO.File.SetAttributes(zinpath, IO.FileAttributes.Normal)
        End If

        ' ExtractToDirectory throws if a file it would create already exists, which is why
        ' CleanFile runs at the start of this method.
        ZipFile.ExtractToDirectory(zinpath, expactZipPath)

    End Sub

    ''' <summary>
    ''' update.txtの内容を取得する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function GetUpdateText() As String

        Dim updateText As String
        Dim txtpath As String = expactZipPath & "\update.txt"

        Dim sb As New System.Text.StringBuilder

        ' A missing update.txt yields an empty string rather than an error.
        If Not System.IO.File.Exists(txtpath) Then
            ' update.txtが存在しない場合
            Return sb.ToString
        End If

        ' update.txtを読み込む
        Using sr As New System.IO.StreamReader(txtpath, System.Text.Encoding.GetEncoding(932))
            ' 末尾まで繰り返す
            While Not sr.EndOfStream
                ' Decoded with code page 932 (Shift_JIS). AppendLine adds a line break after every
                ' line, so the lines "a" and "b" give "a\r\nb\r\n".
                sb.AppendLine(sr.ReadLine())
            End While
            'ファイルを閉じる
            sr.Close()
        End Using

        updateText = sb.ToString

        Return updateText

    End Function

End Class
