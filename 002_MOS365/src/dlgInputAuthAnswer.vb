' Leads the user through three questions, one fixed and then two from the question list, and on
' success writes the entry assembly's GUID, AES-encrypted, to code.txt in the auth folder.
' _AutQuestIndex drives the sequence: -1 selects the fixed answer, 0 and 1 select _AutQuest
' entries, and IsCorrectAnswer advances it on each correct answer. Answers are checked by
' encrypting the normalized input and comparing Base64 text. getAuthCode and IsAuthCodeTwice read
' the stored code back using the same GetPassword rule. Closing before AutComplete is set ends the
' program.
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports System.Text
Imports System.Xml

Public Class dlgInputAuthAnswer
    ''' <summary>
    ''' 認証コードの質問のインデックス
    ''' </summary>
    Private _AutQuestIndex As Integer = -1

    ''' <summary>
    ''' 認証コードに使われる質問のフィールド
    ''' </summary>
    Private _clsAuthQuest As New clsAuthQuestion

    ''' <summary>
    ''' 認証コードに使われる質問
    ''' </summary>
    Private _AutQuest As List(Of String)() = _clsAuthQuest.getAuthQuest

    ''' <summary>
    ''' 認証コードに使われる固定の質問
    ''' </summary>
    Private _FixedAutQuest As List(Of String) = _clsAuthQuest.getFixedAuthQuest

    ''' <summary>
    ''' 認証コードの入力が完了したか
    ''' </summary>
    Private AutComplete As Boolean = False

    Public Sub New()
        InitializeComponent()

        tbxAnswer.Text = ""

        txtQuestion.Text = ""
        lblText.Text = "「" & clsMos.BookConstName & "」の書籍を確認し、次の質問の答えを入力してください。"

    End Sub

    Private Sub dlgInputName_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Text = clsMos.AppConstName

        ' 認証コードの固定のはじめの質問を表示
        txtQuestion.Text = _FixedAutQuest(0)
        lblQuestion.Text = "＜質問 1/3＞"

        'ディスプレイの設定の拡大率による文字サイズの自動補正を無効化
        Dim dpi As Double = clsCommon.GetDpi().x / 96.0F
        ' Divides the 10pt base size by the display scale and truncates it to one decimal, so the
        ' text does not grow with Windows scaling. At 144 DPI the factor is 1.5, and 10/1.5*10 =
        ' 66.6 truncates to 66, giving 6.6pt; the same size is used for all six controls.
        lblText.Font = New Font("メイリオ", Math.Truncate(10 / dpi * 10) / 10, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        lblQuestion.Font = New Font("メイリオ", Math.Truncate(10 / dpi * 10) / 10, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        txtQuestion.Font = New Font("メイリオ", Math.Truncate(10 / dpi * 10) / 10, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        Label2.Font = New Font("メイリオ", Math.Truncate(10 / dpi * 10) / 10, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        tbxAnswer.Font = New Font("メイリオ", Math.Truncate(10 / dpi * 10) / 10, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        btnNext.Font = New Font("メイリオ", Math.Truncate(10 / dpi * 10) / 10, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
    End Sub

    ''' <summary>
    ''' 認証コードが2回目の認証かを返します。
    ''' </summary>
    ''' <param name="value">復号化した文字列</param>
    ''' <returns>復号化した文字列(2回目の認証の場合：True, 異なる場合：False)</returns>
    Public Function IsAuthCodeTwice(value As String) As Boolean

        ' 現在のバージョンのGUIDと異なる場合は例外とする。
        Dim guid As String = GetGuid()
        ' Value is expected to come from getAuthCode. "Error" is what DecryptString returns on any
        ' failure, for example when the password rule changed after the file was written. An empty
        ' string, meaning there is no file, falls through to False without a message.
        If value.Equals(guid) Then
            Return True
        ElseIf value = "Error" Then
            dlgMessage.ShowDialog("保持していた認証コードが異なります。" & vbCrLf & _
                                  "再認証してください。", _
                                  MessageBoxButtons.OK, _
                                  MessageBoxIcon.Error)
            Return False
        End If

        Return False
    End Function

    ''' <summary>
    ''' 「次へ」クリック時の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles btnNext.Click

        ' 固定の質問と書籍の内容に関する質問
        If _AutQuestIndex < 1 Then
            ' While _AutQuestIndex is -1 or 0, the answer belongs to the fixed question or to the
            ' first list question. A correct answer advances the index inside IsCorrectAnswer
            ' before the next question is shown.
            Dim s As String = tbxAnswer.Text
            ' 答えが正しいかをチェック
            If IsCorrectAnswer(s) = False Then
                lblText.Text = "答えが異なります。正しい答えを入力してください。"
                Return
            End If

            ' 次の質問のため初期化
            lblText.Text = "「" & clsMos.BookConstName & "」の書籍を確認し、次の質問の答えを入力してください。"
            ' The index is already incremented here. After the fixed question it is 0, which gives
            ' "2/3" and _AutQuest(0); after the first list question it is 1, which gives "3/3" and
            ' _AutQuest(1).
            lblQuestion.Text = "＜質問 " & CStr(_AutQuestIndex + 2) & "/3＞"
            ' 書籍の内容に関する質問文言をフィールドから取得
            txtQuestion.Text = _AutQuest(_AutQuestIndex)(0)
            tbxAnswer.Text = ""

            tbxAnswer.Focus()
            Return
        End If

        ' 書籍の内容をもとに適切な答えを導く質問
        Dim resultAnswer As String = tbxAnswer.Text
        ' 答えが正しいかをチェック
        If IsCorrectAnswer(resultAnswer) = False Then
            ' On the third click the index is 1, so the answer was checked against
            ' _AutQuest(1)(1).
            lblText.Text = "答えが異なります。正しい答えを入力してください。"
            Return
        End If

        ' 正解の場合、ファイルに書き込む。
        Dim authFileFullPath As String = IO.Path.Combine(clsMosBase.GetAuthFolderPath, "code.txt")
        ' The stored code is encrypted with the password from GetPassword, so getAuthCode must
        ' derive the same password to read it back. When the password is empty nothing is written,
        ' yet the dialog still completes and closes.
        Dim password As String = ""

        Dim encryPass As String = ""
        password = GetPassword()
        If password <> "" Then
            encryPass = EncryptString(GetGuid, password)
            ' ファイルへの書き込み
            Dim writer As New System.IO.StreamWriter(authFileFullPath, False,
                                                    System.Text.Encoding.GetEncoding("shift_jis"))
            writer.Write(encryPass)
            'ファイルを閉じる
            writer.Close()
        End If

        ' Must be set before Me.Close, otherwise FormClosing would end the application.
        AutComplete = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' 正しい答えかを返す
    ''' </summary>
    ''' <param name="value">入力された文字列</param>
    ''' <returns>答えが正しい場合、TRUE:正しい、FALSE:間違っている</returns>
    ''' <remarks></remarks>
    Public Function IsCorrectAnswer(value As String) As Boolean
        Dim result As Boolean = False

        Dim codeAnserStr As String
        ' CR and LF are removed and the text is uppercased so that line breaks and letter case in
        ' the input do not change the ciphertext. The stored answers must therefore be encryptions
        ' of uppercase text.
        For Each c In New String() {vbCr, vbLf}
            value = value.Replace(c, "")
        Next
        ' 大文字に統一
        value = StrConv(value, VbStrConv.Uppercase)

        ' 入力された文字列を暗号化
        Dim encryptStr As String = EncryptString(value, clsMos.AppConstName)

        ' -1 means the fixed question is pending; any other index selects a list question, whose
        ' element 1 holds the encrypted answer and element 0 the question text.
        If _AutQuestIndex = -1 Then
            codeAnserStr = _FixedAutQuest(1)
        Else
            codeAnserStr = _AutQuest(_AutQuestIndex)(1)
        End If

        ' 暗号化した文字列が読み込んだデータと一緒であるか比較
        If encryptStr.Equals(codeAnserStr) = True Then
            result = True
        End If

        If result = True Then
            ' Advancing here is what moves btnNext_Click on to the next question. A wrong answer
            ' leaves the index unchanged, so the same question is asked again.
            _AutQuestIndex += 1
        End If

        Return result
    End Function

    ' AES暗号化
    Public Shared Function EncryptString(ByVal sourceString As String,
                                         ByVal password As String) As String
        '暗号化・復号化するオブジェクト
        Dim aes As RijndaelManaged =
            New RijndaelManaged()

        'パスワードから共有鍵と初期化ベクターを作成
        Dim key As Byte() = New Byte(-1) {}
        Dim iv As Byte() = New Byte(-1) {}
        ' Key and IV both come from the password alone, so the same input and password always
        ' produce the same Base64 output, and IsCorrectAnswer relies on this when comparing.
        GenerateKeyFromPassword(password, aes.KeySize, key, aes.BlockSize, iv)
        aes.Key = key
        aes.IV = iv

        '文字列をバイト型配列に変換
        Dim sourceBytes As Byte() =
            Encoding.UTF8.GetBytes(sourceString)

        '文字列を暗号化
        Dim encryptor As ICryptoTransform = aes.CreateEncryptor()
        Dim result As Byte() =
            encryptor.TransformFinalBlock(sourceBytes, 0, sourceBytes.Length)
        encryptor.Dispose()

        Return Convert.ToBase64String(result)
    End Function

    ' AES復号化
    Public Shared Function DecryptString(ByVal sourceString As String,
                                         ByVal password As String) As String
        ' Any failure, such as invalid Base64 or a padding error from a wrong key, returns the
        ' literal "Error", which IsAuthCodeTwice checks for.
        Try
            '暗号化・復号化するオブジェクト
            Dim aes As RijndaelManaged = New RijndaelManaged()

            'パスワードから共有鍵と初期化ベクターを作成
            Dim key As Byte() = New Byte(-1) {}
            Dim iv As Byte() = New Byte(-1) {}
            GenerateKeyFromPassword(password, aes.KeySize, key, aes.BlockSize, iv)
            aes.Key = key
            aes.IV = iv

            'バイト型配列に変換
            Dim sourceBytes As Byte() = Convert.FromBase64String(sourceString)

            '復号化
            Dim decryptor As ICryptoTransform = aes.CreateDecryptor()
            Dim result As Byte() =
                decryptor.TransformFinalBlock(sourceBytes, 0, sourceBytes.Length)
            decryptor.Dispose()

            Return System.Text.Encoding.UTF8.GetString(result)
        Catch ex As Exception
            Return "Error"
        End Try

    End Function

    ' パスワードからキーとブロックのサイズのバイトを生成
    Private Shared Sub GenerateKeyFromPassword(
        password As String, keySize As Integer, ByRef key As Byte(),
        blockSize As Integer, ByRef iv As Byte())

        'パスワードから共有鍵と初期化ベクターを作成する
        'saltを決める
        Dim salt As Byte() = System.Text.Encoding.UTF8.GetBytes("MOS365Application")
        'Rfc2898DeriveBytesオブジェクトを作成する
        Dim deriveBytes As New System.Security.Cryptography.Rfc2898DeriveBytes(password, salt)
        '反復処理回数を指定する既定値は1000
        deriveBytes.IterationCount = 1000
        'キーとIVを生成する
        key = deriveBytes.GetBytes(keySize \ 8)
        ' Successive GetBytes calls continue the same derived stream, so the IV is the bytes that
        ' follow the key. With the RijndaelManaged defaults of a 256-bit key and a 128-bit block,
        ' that is 32 key bytes followed by 16 IV bytes.
        iv = deriveBytes.GetBytes(blockSize \ 8)
    End Sub

    ' パスワードを取得する
    Friend Function GetPassword() As String
        ' The registry UUID is the default, and code.xml next to the executable can override it.
        ' Keytype "1" uses the machine name plus the user name and "2" uses the user name only;
        ' any other value, or an error while reading, keeps the UUID.
        Dim password As String = GetUuid()
        Try
            Dim mosInfoPath As String = AppDomain.CurrentDomain.BaseDirectory & "code.xml"
            If IO.File.Exists(mosInfoPath) = True Then
                Dim xmlDoc As XmlNode = clsXml.GetRootNode(clsXml.LoadXml(mosInfoPath, False))

                ' 暗号化キーの取得
                If xmlDoc.SelectNodes("keytype").Count > 0 Then
                    Dim keyType As String = xmlDoc.Item("keytype").InnerText
                    If keyType.Equals("1") Then
                        password = System.Environment.MachineName & System.Environment.UserName
                    ElseIf keyType.Equals("2") Then
                        password = System.Environment.UserName
                    End If
                End If
            End If
        Catch ex As Exception
        End Try

        Return password
    End Function

    Friend Function GetUuid() As String
        ' 作成時にレジストリに登録したUUIDを取得。
        Return clsRegistryWOW64_64Key.RegGetValue(NativeMethods.HKeyConstants.HKEY_LOCAL_MACHINE,
                                      clsMos.MachineUuid,
                                      "LastConfig",
                                      NativeMethods.RegTypeConstants.REG_SZ,
                                      "").ToString
    End Function

    Friend Function GetGuid() As String
        ' The stored code matches in IsAuthCodeTwice only while this assembly's GuidAttribute
        ' value stays the same.
        Dim assm As Assembly = Assembly.GetEntryAssembly()
        Dim guidAttr As GuidAttribute = assm.GetCustomAttribute(Of GuidAttribute)()
        Dim codeGuid As String = guidAttr.Value

        Return codeGuid
    End Function

    ''' <summary>
    ''' 認証コードの復号化文字列を返します。
    ''' </summary>
    ''' <returns>復号化文字列</returns>
    Public Function getAuthCode() As String
        Dim CodeFilePath As String = IO.Path.Combine(clsMosBase.GetAuthFolderPath, "code.txt")
        Dim decryptCode As String = ""

        ' Without the file this returns an empty string, which IsAuthCodeTwice treats as not
        ' authenticated without showing a message.
        If IO.File.Exists(CodeFilePath) = True Then
            Dim sr As New IO.StreamReader(CodeFilePath, System.Text.Encoding.GetEncoding("shift_jis"))
            Dim encryptCode As String = sr.ReadToEnd()
            sr.Close()

            Dim Password As String = GetPassword()
            decryptCode = DecryptString(encryptCode, Password)
        End If

        Return decryptCode
    End Function

    Private Sub dlgInputAuthAnswer_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' End terminates the whole process, so closing the dialog by any means before the third
        ' correct answer exits the application.
        If AutComplete = False Then
            ' 全てのForm（プログラム）を終了
            End
        End If
    End Sub
End Class
