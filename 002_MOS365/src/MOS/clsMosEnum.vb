Option Explicit On
Option Strict On
Imports System.ComponentModel

Namespace MOS
''' <summary>
''' MOS列挙体
''' </summary>
Public Class clsMosEnum

#Region "LogLevel"

    ''' <summary>
    ''' Debug用出力ログレベル
    ''' </summary>
    Public Enum emDebugLogLevel
        ''' <summary>
        ''' Values rise with severity, so a level can be compared against a threshold.
        ''' </summary>
        DEBUG = 0
        INFO = 1
        WARNING = 2
        ERR = 3
        FATAL = 4
    End Enum

#End Region

#Region "ErrorCode"

    ''' <summary>
    ''' アプリケーションエラーコード
    ''' </summary>
    ''' <remarks>
    ''' アプリエラーコードの使用方法については別紙参照
    ''' [　] 角括弧内：Office97/2000 で使われるコード
    ''' 《　》鍵括弧内：共通エラーコード（標準メッセージはない）
    ''' </remarks>
    Public Enum emErrNo

        ''' <summary>
        ''' Negative, so it cannot clash with 0, 1 or the codes from 100 up.
        ''' </summary>
        incompleteErrorHandle = -999 ' ※未記述個所用

        [AppErrNo_Info] = 0
        UserCancel = 1          '(ユーザーによるキャンセル)

        '1-[1XXXX]
        [AppErrNo_投入エラー] = 100 '2-100
        EnvMstInvalid           '環境マスタが不正

        ExistAlreadyTableData   '[901]テーブルに行データが既に存在しています。同じキー値のデータは複数追加できません
        NotSetTable             '[429]テーブルがセットされていません
        NotSetField             '[424]フイールドまたはコントロールが見つかりません

        NotFoundFile            '[53]   ファイルが見つかりません
        FileAlreadyExists       '[58]   ファイルは既に存在しています
        [DeviceIOError]         '[57]   デバイスＩ／Ｏエラー
        CannotCreateFile        '[75]   ﾊﾟｽ/ファイルアクセスエラー
        CannotFindPath          '[76]   パスが見つかりません

        NotFoundClass_CodeMaster    'コードマスタに定義クラスが見つからない場合

        NotFoundTableTask       'テーブルタスクマスタに定義クラスが見つからない場合

        NotFoundPCInfo          'PCマスタに該当PCが見つからない場合
        NotDefinePCInfo         'PCマスタにPCが未定義の場合

        NotFoundFunc            '指定されたファンクション(関数、メソッド)が見つかりません
        NotFound_ExamClass      '基底クラスファンクション(Operate関数)が見つかりません
        NotFound_MosNum         '[93]   ﾌｧｲﾙ名が見つかりません
        NotFound_OperateType    '該当する操作タイプがない場合
        NotFound_ExamData       '該当データが見つかりません
        RecordNotFound          '[91]   レコードが見つかりません
        OpenFailedJetSharing    '[113]  JETデータベースアクセスエラー(開く)
        JetSharingLockViolation '[3188] JETデータベース:共有ロックを取得できません

    End Enum

#End Region

#Region "ExamType"

    ''' <summary>
    ''' 検索タイプ
    ''' </summary>
    Public Enum emSearchType
        ResID
        MosNum
    End Enum

#End Region

#Region "DB"

    '== ForDB ==============================================================================

    ''' <summary>
    ''' Dim objCn As New clsMosDB(の部分)
    ''' </summary>
    Public Enum emJetDBAccessCn
        ''' <summary>
        ''' Exam is 0 and ExamHistory 1, the same names and order as emJetDBAccessType.
        ''' </summary>
        Exam
        ExamHistory
    End Enum

    ''' <summary>
    ''' データベースの種類（文字種の同一性判定用）
    ''' </summary>
    Public Enum emDBType
        Normal      '通常
        Local_jpn   '履歴
    End Enum

    ''' <summary>
    ''' ModeDB用パスワード
    ''' </summary>
    Public Enum emJetDBAccessType
        <Description("")>
        Exam
        <Description("<DB_PASSWORD>")>
        ExamHistory
    End Enum

    ''' <summary>
    ''' 修了試験用テーブル
    ''' </summary>
    Public Enum emJetDBAccessExam
        TblExam
        TblAnswerSheet
    End Enum

    ''' <summary>
    ''' 修了履歴用テーブル
    ''' </summary>
    Public Enum emJetDBAccessHistory
        TblExam
    End Enum

    ''' <summary>
    ''' Ｅｘｃｅｌ出力モード
    ''' </summary>
    Public Enum emPosiExcelOutput
        Test
        Result
    End Enum

    ''' <summary>
    ''' パスチェック用定数
    ''' </summary>
    Public Enum emPathCheckMD
        ChkHistory
        ChkExamFilePath
    End Enum

#End Region

End Class
End Namespace
