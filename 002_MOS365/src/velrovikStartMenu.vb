' Runs the start menu of a mock exam program. At load it stops the program when another instance
' holds the named mutex, the primary screen is too small, or certain office windows are open; it
' warns about other visible applications, asks the authorization questions when needed, and opens
' the study folder. On first show it offers to resume from a backup, either handing control
' straight to velrovikExam or deleting the leftover result and review backup folders.
' pbpStart_Click builds a clsExam in the public Exam field from the checked exam button and
' options, and ChangeForm swaps to the exam window. ChangeForm and _OpenForm share _tmpWindowState
' and the menu's bounds so that every screen switch keeps the same position, size and window
' state, while closing confirms with the user, closes the study folder and releases the mutex held
' since load.
Imports System.IO
Imports System.Threading
Imports System.Management

Public Class velrovikStartMenu
    ''' <summary>
    ''' Replaced by pbpStart_Click or by a restored backup in the Shown handler, and cleared when
    ''' the backup is declined; FormClosing reads it to decide whether StudyFolder.Close still has
    ''' to run.
    ''' </summary>
    Public Exam As clsExam                                  ' 質問クラス
    '--------------------------------------------------------
    Public StudyFolder As New clsMosBase.clsStudyFolder     ' 学習データフォルダー
    '--------------------------------------------------------
    Private _ExamButtonList As New List(Of ucPictureCheckboxPanel)  ' 試験回ボタンコレクション
    ''' <summary>
    ''' 0 when no exam button is checked, 1 to 5 for the first five buttons by list position, or
    ''' clsMosBase.ExamRandomNo for the last button; pbpStart_Click passes it to Exam.SetQuest.
    ''' </summary>
    Private _ExamNo As Short                                ' 試験No
    '--------------------------------------------------------
    Private MenuLeftDefaultSize As Size                     ' フォームの初期の大きさ
    ''' <summary>
    ''' Captured in the constructor right after InitializeComponent, so they hold the designer
    ''' heights of the panels before any resizing.
    ''' </summary>
    Private _InitMenuHeight As Integer                      ' フォームの初期の高さ
    Private _InitTitleHeight As Integer                     ' タイトルの初期の高さ
    Private _InitExamHeight As Integer                      ' 試験開始の初期の高さ
    Private _InitExamOptionHeight As Integer                ' 試験設定の初期の高さ
    Private _InitStartHeight As Integer                     ' 試験開始の初期の高さ

    ''' <summary>
    ''' Window state carried between screens: set at the end of Load and by ChangeForm from the
    ''' screen being left (unless it is velrovikExam), then applied to the menu when it returns and
    ''' to forms opened by _OpenForm.
    ''' </summary>
    Private _tmpWindowState As FormWindowState              ' フォームの状態を保存

    ''' <summary>
    ''' Assigned in _IsDuplicateRun and kept until FormClosed, so the named mutex stays owned by
    ''' this process for as long as the menu exists.
    ''' </summary>
    Private _Mutex As Mutex = Nothing                       ' 重複起動の判定用
    ''' <summary>
    ''' Becomes True once FormClosed has called _Mutex.Close; reading it requires _Mutex to have
    ''' been assigned by _IsDuplicateRun.
    ''' </summary>
    Public ReadOnly Property MutexClosed As Boolean
        Get
            Return _Mutex.SafeWaitHandle.IsClosed

        End Get
    End Property

    ' ログ出力用
    Private ReadOnly logger As log4net.ILog = log4net.LogManager.GetLogger("LF01")

    ''' <summary>
    ''' Loads every screen image by file name after InitializeComponent and fills _ExamButtonList;
    ''' the list order is what pcpExam_MouseUp turns into the exam number, so a new exam button has
    ''' to be added to the list in display order, with the random-exam button last.
    ''' </summary>
    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() の呼び出しの後で初期化を追加します。
        Icon = clsMosBase.GetMainIcon()
        Text = clsMos.AppConstName
        '-- アプリケーション画面のアイコン ------------------------------
        '   背景
        picMenu.Image = clsCommon.GetImageFromFile("bg_start_head.png")

        '   見出し（左）
        PctHeadLeft.Parent = picMenu
        ' Parenting the head images to picMenu lets their transparent BackColor show picMenu's
        ' image instead of the form background.
        PctHeadLeft.Image = clsCommon.GetImageFromFile("bg_start_head_left.png")
        PctHeadLeft.BackColor = Color.Transparent

        '   見出し（右）
        PctHeadRight.Parent = picMenu
        PctHeadRight.Image = clsCommon.GetImageFromFile("bg_start_head_right.png")
        PctHeadRight.BackColor = Color.Transparent

        '   フッター
        pnlFooter.BackgroundImage = clsCommon.GetImageFromFile("bg_footer.png")

        '   見出し（右ロゴ）
        Dim img As Image = My.Resources.Resources.head_logo
        PctHeadRightLogo.Image = img
        PctHeadRightLogo.BackColor = Color.White

        '   試験選択見出し
        picExamHeader.Image = clsCommon.GetImageFromFile("bg_start_menu_exam_header.png")
        '   試験設定見出し
        picExamOptionHeader.Image = clsCommon.GetImageFromFile("bg_start_menu_option_header.png")
        '   試験開始見出し
        picStartHeader.Image = clsCommon.GetImageFromFile("bg_start_menu_header.png")

        '   試験設定オプション　利用規約に同意する
        pnlOption.BackgroundImage = clsCommon.GetImageFromFile("bg_start_menu_option_1.png")
        pnlOption.BackColor = Color.FromArgb(&HFFF0F0F0)
        '   試験設定オプション　iPledge のアカウントを入力する
        pnlOption2.BackgroundImage = clsCommon.GetImageFromFile("bg_start_menu_option_2.png")
        pnlOption2.BackColor = Color.FromArgb(&HFFF0F0F0)

        '   試験設定オプション　講習会を受講する
        pnlOption3.BackgroundImage = clsCommon.GetImageFromFile("bg_start_menu_option_3.png")
        pnlOption3.BackColor = Color.FromArgb(&HFFF0F0F0)

        'フッタ
        pnlFooter.BackColor = Color.FromArgb(68, 114, 196)

        '-- 操作パネル -------------------------------------------------
        '   オプション設定（チェックボックス）
        '       制限時間をカウントしない
        pbpUseTimeCountCheckBox.SetImageFiles("bg_start_menu_option_checkbox.png",
                                              "bg_start_menu_option_checkbox_on.png")
        '       成果物を確認する
        pbpUseResultCheckBox.SetImageFiles("bg_start_menu_option_checkbox.png",
                                           "bg_start_menu_option_checkbox_on.png")
        '       解答動画を使用する
        pbpUseAnswerCheckBox.SetImageFiles("bg_start_menu_option_checkbox.png",
                                           "bg_start_menu_option_checkbox_on.png")
        '   試験及び設定
        pcpExam01.SetImageFiles("btn_to_exam01.png", "btn_to_exam01_on.png", True)
        pcpExam02.SetImageFiles("btn_to_exam02.png", "btn_to_exam02_on.png", True)
        pcpExam03.SetImageFiles("btn_to_exam03.png", "btn_to_exam03_on.png", True)
        pcpExam04.SetImageFiles("btn_to_exam04.png", "btn_to_exam04_on.png", True)
        pcpExam05.SetImageFiles("btn_to_exam05.png", "btn_to_exam05_on.png", True)
        pcpExam06.SetImageFiles("btn_to_exam06.png", "btn_to_exam06_on.png", True)       ' step3

        '   オプション設定（試験）
        '       制限時間をカウントしない
        pbpUseTimeCountHelp.SetImageFiles("btn_help.png", "btn_help_on.png", False)
        '       成果物を確認する
        pbpUseResultHelp.SetImageFiles("btn_help.png", "btn_help_on.png", False)
        '       解答動画を使用する
        pbpUseAnswerHelp.SetImageFiles("btn_help.png", "btn_help_on.png", False)

        '   試験開始
        pbpStart.SetImageFiles("btn_to_exam.png", True)
        pbpStartOff.SetImageFiles("btn_to_exam_dis.png", True)    ' 試験選択で　起動可の場合の画像を大きさ計算に利用
        '       回答動画
        pbpAnswer.SetImageFiles("btn_to_answer.png", "btn_to_answer_on.png", "btn_to_answer_on.png", "btn_to_answer_on.png", False)
        '       履歴
        pbpHistory.SetImageFiles("btn_start_rireki.png", "btn_start_rireki_on.png", "btn_start_rireki_on.png", "btn_start_rireki_on.png", False)
        '       終了
        pbpExit.SetImageFiles("btn_start_end.png", "btn_start_end_on.png", "btn_start_end_on.png", "btn_start_end_on.png", False)
        'バージョン
        pbpVersion.SetImageFiles("btn_to_version.png", "btn_to_version_on.png", "btn_to_version_on.png", "btn_to_version_on.png", False)

        '-- 項目を初期化 ーーーーーーーーーーーーーーーーーーーーーーーーーーーー
        '   試験回ボタンコレクションの件数を調整
        With _ExamButtonList
            ' Index i of this list becomes exam number i + 1 in pcpExam_MouseUp, except the last
            ' index, which becomes clsMosBase.ExamRandomNo.
            .Clear()
            .Add(pcpExam01)
            .Add(pcpExam02)
            .Add(pcpExam03)
            .Add(pcpExam04)
            .Add(pcpExam05)
            .Add(pcpExam06)    ' step3
        End With

        ' パネルの初期の大きさを取得
        _InitMenuHeight = pnlMenu.Height
        _InitTitleHeight = pnlTitle.Height
        _InitExamHeight = pnlExam.Height
        _InitExamOptionHeight = pnlExamOption.Height
        _InitStartHeight = pnlStart.Height

    End Sub

    ''' <summary>
    ''' メニュー画面の初期処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub velrovikStartMenu_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Each failed startup check below shows dlgMessage and runs End, which stops the process
        ' at once without raising FormClosing or FormClosed, so neither the study folder close nor
        ' the mutex release in those handlers runs for that exit.
        logger.Info("F01E01")
        clsCommon.LogRotate()
        clsCommon.putLogBaseInfo()

        ' DPI
        Dim pdXZoomRate As Double

        ' フォームの初期設定を行う
        clsCommon.AdjustFont(Me, Nothing)

        Dim systemDpi = clsCommon.GetDpi()
        ' Horizontal zoom against the 96 DPI baseline; at 144 DPI it is 1.5, at 96 DPI it is 1.
        pdXZoomRate = systemDpi.x / 96

        ' The dialog fonts shrink by the zoom and are truncated to one decimal: at 1.5, 10 / 1.5 =
        ' 6.666…, times 10 is 66.66, truncated to 66, giving 6.6 pt; at 96 DPI the size stays 10
        ' pt.
        dlgMessage.pnlFooter.Font = New Font("メイリオ", CSng(Math.Truncate(10 / pdXZoomRate * 10) / 10), FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        dlgMessage.ElementHost1.Font = New Font("メイリオ", CSng(Math.Truncate(10 / pdXZoomRate * 10) / 10), FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        dlgMessage.lblMessage.Font = New Font("メイリオ", CSng(Math.Truncate(10 / pdXZoomRate * 10) / 10), FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))

        ' 同時に起動されている状態のチェック
        If _IsDuplicateRun() Then
            ' This check runs first, so the mutex is taken before anything else; because the name
            ' lives in the Global namespace, an instance started under another signed-in user also
            ' ends this one here.
            dlgMessage.ShowDialog("模擬試験プログラムは、すでに起動しています。" &
                                          "模擬試験プログラムが起動していないか、または別のユーザーがサインインして模擬試験プログラムを起動していないかを確認してください。",
                                          MessageBoxButtons.OK, MessageBoxIcon.Error)
            End

        End If

        'スクリーン判定
        Dim screenBounds As Rectangle = Windows.Forms.Screen.PrimaryScreen.Bounds
        ' And evaluates both sides; the program ends unless both the width and the height reach
        ' the clsMosBase minimums.
        If Not (screenBounds.Width >= clsMosBase.MinScreenWidth And screenBounds.Height >= clsMosBase.MinScreenHeight) Then
            dlgMessage.ShowDialog("ディスプレイの解像度が動作環境（1280×768px）より小さいためプログラムを起動できません。" & StrNewLine &
                                  "ディスプレイの解像度を変更してから模擬試験プログラムを起動してください。", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        End If

        'エクセル同時起動チェック
        If NativeMethods.FindWindow("XLMAIN", Nothing) <> 0 Then
            ' FindWindow returns a nonzero handle when any top-level window of that class exists,
            ' so one open window of the class is enough to stop startup.
            dlgMessage.ShowDialog("Excelが起動している場合、模擬試験を起動できません。" & StrNewLine &
            "Excelを終了してから模擬試験プログラムを起動してください。", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        End If

        'ワード同時起動チェック
        If NativeMethods.FindWindow("OpusApp", Nothing) <> 0 Then
            ' NativeMethods.FindWindow("OpusApp", Nothing) <> 0 の場合は
            ' Microsoft Office WordのWindow が検出された状態である
            ' プロセス名でより精査する
            If System.Diagnostics.Process.GetProcessesByName("WINWORD").Length > 0 Then
                ' A window of this class alone does not end startup; a running process with that
                ' name must also be found.
                dlgMessage.ShowDialog("Wordが起動している場合、模擬試験を起動できません。" & StrNewLine &
                                      "Wordを終了してから模擬試験プログラムを起動してください。", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End
            End If
        End If

        'パワーポイント同時起動チェック
        If NativeMethods.FindWindow("PPTFrameClass", Nothing) <> 0 Then
            dlgMessage.ShowDialog("PowerPointが起動している場合、模擬試験を起動できません。" & StrNewLine &
            "PowerPointを終了してから模擬試験プログラムを起動してください。", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        End If



        ' Unlike the checks above, this one only warns: the user may continue, and any answer
        ' other than Yes ends the process.
        If _IsOtherAppRun() Then
            If dlgMessage.ShowDialog("他のアプリケーションソフトが起動しています。" &
                                                  "模擬試験プログラムを起動できますが、正常に動作しない可能性があります。" & StrNewLine &
                                                  "このまま処理を続けますか？",
                                                  MessageBoxButtons.YesNo, MessageBoxIcon.Warning) <> System.Windows.Forms.DialogResult.Yes Then
                End

            End If
        End If

        '前提ソフトウェアチェック
        clsInstallCheck.instatllCheck()

        '認証コード入力フォーム起動
        Dim inputAuthFrm As New dlgInputAuthAnswer
        ' The stored code is read before the check; IsAuthCodeTwice decides whether the
        ' introduction message and the question form are needed at all.
        Dim authCode As String = ""
        authCode = inputAuthFrm.getAuthCode()
        ' The dialog's size and the message host's bounds are saved so they can be put back after
        ' the enlarged introduction message.
        Dim iH As Integer = dlgMessage.Height
        Dim iW As Integer = dlgMessage.Width
        Dim ieH As Integer = dlgMessage.ElementHost1.Height
        Dim ieW As Integer = dlgMessage.ElementHost1.Width
        Dim ieP As Point = dlgMessage.ElementHost1.Location

        If inputAuthFrm.IsAuthCodeTwice(authCode) = False Then

            ' Enlarges the shared dlgMessage by 208 × 92 px for the longer introduction text; the
            ' values saved above undo this at the end of the block.
            dlgMessage.ElementHost1.Height += 92
            dlgMessage.ElementHost1.Width += 208
            dlgMessage.Height += 92
            dlgMessage.Width += 208
            ' Moves the host left by half the gap to picIcon: with host Left 80 and icon Left 20,
            ' leftPoint is 30 and the host moves to X 50.
            Dim leftPoint As Integer = (dlgMessage.ElementHost1.Left - dlgMessage.picIcon.Left) / 2
            dlgMessage.ElementHost1.Location = New Point(dlgMessage.ElementHost1.Location.X - leftPoint, dlgMessage.ElementHost1.Location.Y)

            ' This overload takes a button caption; any result other than OK, such as closing the
            ' dialog, ends the program.
            If dlgMessage.ShowDialog("「" & clsMos.BookConstName & "」の模擬試験プログラムをダウンロードしていただき、ありがとうございます。" & StrNewLine &
                                      "本プログラムは、「" & clsMos.BookConstName & "」の書籍に関する質問（3 問）に正解するとご利用いただけます。" & StrNewLine &
                                      "《次へ》をクリックして、質問画面を表示してください。", "次へ",
                                      MessageBoxIcon.None) <> System.Windows.Forms.DialogResult.OK Then
                End

            End If
            inputAuthFrm.ShowDialog()
            ' A No result from the question form ends the program after logging; any other result
            ' lets startup go on.
            If inputAuthFrm.DialogResult = System.Windows.Forms.DialogResult.No Then
                logger.Info("F01E03")
                End

            End If
            ' Restoring matters because dlgMessage is reused by every later message, which would
            ' otherwise keep the enlarged layout.
            dlgMessage.Height = iH
            dlgMessage.Width = iW
            dlgMessage.ElementHost1.Height = ieH
            dlgMessage.ElementHost1.Width = ieW
            dlgMessage.ElementHost1.Location = ieP

        End If

        'OneDrive配下実行チェック
        If clsCommon.IsOneDrivePath() Then
            ' Only a warning: startup continues after it is dismissed.
            dlgMessage.ShowDialog("OneDriveと同期していると、" &
                    "模擬試験プログラムが正常に動作しない可能性があります。" & StrNewLine &
                    "OneDriveの同期を一時停止してから模擬試験プログラムを起動してください。", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

        ' 「模擬試験プログラム」フォルダーが存在する場合は税区しない
        If StudyFolder.Open = False Then End

        '   アプリ中WordファイルのZombie確認
        With CType(Activator.CreateInstance(clsMos.GetOfficeType()), clsOfficeWindow)
            ' ZombiBuster runs on a new instance of the type clsMos.GetOfficeType returns, which
            ' must be a clsOfficeWindow with a parameterless constructor for
            ' Activator.CreateInstance; the same call runs again in FormClosed.
            .ZombiBuster()
        End With

        ' 画面サイズを復元するために状態を保存
        _tmpWindowState = Me.WindowState

        ' ボタンの状態
        pbpStart.Visible = False
    End Sub

    ''' <summary>
    ''' フォームの表示
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub velrovikStartMenu_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' The Result folder under the study documents folder on the desktop is kept only for a
        ' successful restore; every other path through this handler deletes it.
        Dim resultDir = System.IO.Path.Combine(
            Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory),
            clsMos._StudyDocumentsFolderName,
            "Result"
            )
        ' 前回中断データが残っていたら、再開の意思を確認
        If clsBackup.IsExist Then
            'バックアップ復元確認ダイアアログ
            If dlgRestore.ShowDialog(MessageBoxIcon.Information) = System.Windows.Forms.DialogResult.Yes Then
                ' ”はい”の場合は処理中データを復元

                ' 復元
                Dim backup As New clsBackup
                '復元データを解析して復元
                Exam = Nothing
                ' ReadBackupXml's result replaces Exam; a Nothing result, or a study folder that
                ' no longer exists, counts as a failed restore.
                Exam = backup.ReadBackupXml()

                If IsNothing(Exam) Or (Not Directory.Exists(StudyFolder.Path)) Then
                    'データ解析に失敗
                    dlgMessage.ShowDialog("復元ファイルの読み込みに失敗しました。", MessageBoxButtons.OK, MessageBoxIcon.Error)

                    ' On failure the backup XML, the Result folder and the reviewbackup history
                    ' folder are removed and the study folder is recreated, so the next start does
                    ' not offer the same unreadable backup again.
                    clsBackup.DeleteBackupXml()
                    'フォルダー再作成
                    If Not Directory.Exists(StudyFolder.Path) Then
                        Directory.CreateDirectory(StudyFolder.Path)
                    End If
                    ' 復元用resultファイル削除
                    If Directory.Exists(resultDir) Then
                        Directory.Delete(resultDir, True)
                    End If
                    ' レビュー履歴ファイルが存在する場合は削除
                    Dim backupHistory As String = IO.Path.Combine(clsMosBase.GetHistoyFolderPath, "reviewbackup")
                    If IO.Directory.Exists(backupHistory) Then
                        IO.Directory.Delete(backupHistory, True)
                    End If

                Else
                    ' データ解析に成功
                    Visible = False

                    ' The menu hides and velrovikExam is shown directly, without ChangeForm, so no
                    ' bounds or window state are copied for this start.
                    velrovikExam.Show()
                End If
            Else
                'いいえの場合
                Exam = Nothing
                ' Declining discards the backup and the leftover folders, and leaves Exam as
                ' Nothing so that any close other than a Windows shutdown calls StudyFolder.Close.
                clsBackup.DeleteBackupXml()
                ' 復元用resultファイル削除
                If Directory.Exists(resultDir) Then
                    Directory.Delete(resultDir, True)
                End If
                ' レビュー履歴ファイルが存在する場合は削除
                Dim backupHistory As String = IO.Path.Combine(clsMosBase.GetHistoyFolderPath, "reviewbackup")
                If IO.Directory.Exists(backupHistory) Then
                    IO.Directory.Delete(backupHistory, True)
                End If
                '履歴ファイルがあったら、削除
                If Directory.Exists(resultDir) Then
                    Directory.Delete(resultDir, True)
                End If

            End If
        Else
            ' 復元用resultファイル削除
            If Directory.Exists(resultDir) Then
                ' Without a backup, any Result folder is left over from an earlier run and is
                ' removed.
                Directory.Delete(resultDir, True)
            End If
        End If

        '   Windows11の画面解像度に対応
        '   解像度　２８００以上
        Dim isWin11 As Boolean
        ' The WMI Win32_OperatingSystem Caption is checked for "Windows 11"; isWin11 ends up with
        ' the value from the last instance in the collection.
        Using Moc As New ManagementClass("Win32_OperatingSystem")
            Using mobic As ManagementObjectCollection = Moc.GetInstances()
                For Each pc As ManagementObject In mobic
                    Dim is64 = Environment.Is64BitOperatingSystem

                    isWin11 = CStr(pc("Caption")).Contains("Windows 11")
                Next
            End Using
        End Using
        If isWin11 Then
            ' On Windows 11 the height may exceed the working area by 8 px: with a working area
            ' 1040 high, a 1100 px form is cut to 1048, while other versions cut it to 1040; the
            ' width is capped at the working area either way.
            If Me.Height > System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height + 8 Then
                Me.Height = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height + 8

            End If
            If Me.Width > System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width Then
                Me.Width = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width

            End If

        Else
            If Me.Height > System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height Then
                Me.Height = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height

            End If
            If Me.Width > System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width Then
                Me.Width = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width

            End If

        End If
        '-------------------------------------------------------------

    End Sub

    ''' <summary>
    ''' フォームを切り替えする
    ''' </summary>
    ''' <param name="fromForm"></param>
    ''' <param name="toFormType"></param>
    Public Sub ChangeForm(fromForm As Form, toFormType As System.Type)
        ' Swaps screens: the menu takes over the bounds and state of the form being left (except
        ' velrovikExam), the target opens, and the old form is closed, or only hidden when it is
        ' the menu; types are matched by Name, not by Type identity.
        Cursor.Current = Cursors.WaitCursor

        ' TopMost keeps the outgoing form above the target while the target is shown and laid out;
        ' it is cleared in the menu branch below, and other outgoing forms are closed instead.
        fromForm.TopMost = True

        '画面状態を保存
        If fromForm.GetType.Name <> GetType(velrovikExam).Name Then
            ' Bounds are copied only from a Normal window; for a maximized or minimized one only
            ' the state is kept.
            If fromForm.WindowState = FormWindowState.Normal Then
                Me.Left = fromForm.Left
                Me.Top = fromForm.Top
                Me.Width = fromForm.Width
                Me.Height = fromForm.Height

            End If
            _tmpWindowState = fromForm.WindowState

        End If

        ' 対象のフォームを開く
        Select Case toFormType.Name
            ' velrovikExam is shown as it is, while velrovikResult and velrovikHistory go through
            ' _OpenForm to take the menu's bounds and the saved state.
            Case GetType(velrovikExam).Name
                velrovikExam.Show()
            Case GetType(velrovikResult).Name
                _OpenForm(velrovikResult)
            Case GetType(velrovikHistory).Name
                _OpenForm(velrovikHistory)
            ' Any other target type is treated as a return to the menu: every exam button is
            ' unchecked, _ExamNo goes back to 0 and pbpStart is hidden, so an exam has to be
            ' chosen again.
            Case Else
                For Each pip As ucPictureCheckboxPanel In _ExamButtonList
                    pip.Checked = False

                Next

                ' ボタンの状態
                _ExamNo = 0
                pbpStart.Visible = False

                ' 最新回答の場合
                Me.Show()
                Me.WindowState = _tmpWindowState

        End Select

        ' 元フォームを終了
        If fromForm.GetType.Name <> GetType(velrovikStartMenu).Name Then
            ' The menu is only hidden, since closing it would run its FormClosing and FormClosed
            ' handlers, which close the study folder and release the mutex.
            fromForm.Visible = False
            fromForm.Close()

        Else
            fromForm.Hide()
            fromForm.TopMost = False
            Select Case toFormType.Name
                Case GetType(velrovikExam).Name
                    ' The target is activated after the menu hides so that it receives focus.
                    velrovikExam.Activate()
                Case GetType(velrovikResult).Name
                    velrovikResult.Activate()
                Case GetType(velrovikHistory).Name
                    velrovikHistory.Activate()
            End Select
        End If

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' 同時起動をチェック
    ''' </summary>
    ''' <returns></returns>
    Private Function _IsDuplicateRun() As Boolean
        ' Returns True when the named mutex already existed; when the constructor throws,
        ' CreatedNew is set to False, so a failure to create the mutex is also treated as a
        ' duplicate run.
        Dim CreatedNew As Boolean
        Try
            'ミューテックス初期化
            Dim mutexName As String = "Global\" & clsMos.AppConstName
            'ミューテックス作成（初期所有権を与える）
            _Mutex = New Mutex(True, mutexName, CreatedNew)
        Catch ex As Exception
            CreatedNew = False

        End Try

        'ミューテックス取得の成否
        Return CreatedNew = False

    End Function

    ''' <summary>
    ''' 他のアプリケーションの起動をチェック
    ''' </summary>
    ''' <returns></returns>
    Private Function _IsOtherAppRun() As Boolean
        ' Collects processes that have a main window with a non-empty title, skipping the names in
        ' rests and the settings app (SystemSettings, or ApplicationFrameHost titled 設定); each
        ' name found is logged.
        Dim otherApps As List(Of String) = New List(Of String)
        Dim rests As List(Of String) = New List(Of String)
        rests.Add("explorer")
        rests.Add("TextInputHost")
        rests.Add("ShellExperienceHost")
        Dim shellWindows As SHDocVw.ShellWindows
        Dim processArr As Process() = System.Diagnostics.Process.GetProcesses()
        For Each p As Process In processArr
            If Not (p.MainWindowHandle.Equals(IntPtr.Zero) OrElse String.IsNullOrEmpty(p.MainWindowTitle)) Then
                If Not rests.Contains(p.ProcessName) Then
                    logger.Info(p.ProcessName & ":" & p.MainWindowTitle)
                    If p.ProcessName = "SystemSettings" Then
                        '設定アプリは対象外
                        Continue For
                    Else
                        If p.ProcessName = "ApplicationFrameHost" AndAlso p.MainWindowTitle = "設定" Then
                            '設定アプリは対象外
                            Continue For
                        Else
                            otherApps.Add(p.ProcessName)
                        End If
                    End If
                End If
            End If
        Next
        ' The COM object created from the CLSID is used as a Shell32.Shell, and its Windows
        ' collection is scanned; entries whose host file name is explorer.exe, compared in lower
        ' case, are added, since explorer itself is skipped in the process scan above.
        shellWindows = CType(Activator.CreateInstance(System.Runtime.InteropServices.Marshal.GetTypeFromCLSID(New Guid("13709620-C279-11CE-A49E-444553540000"))), Shell32.Shell).Windows()
        For Each pvWinInfo As SHDocVw.IWebBrowser2 In shellWindows
            If Path.GetFileName(pvWinInfo.FullName).ToLower() = "explorer.exe" Then
                otherApps.Add(pvWinInfo.LocationURL & ":" & pvWinInfo.LocationName)
                logger.Info(pvWinInfo.LocationURL & ":" & pvWinInfo.LocationName)
            End If
        Next
        ' One entry from either scan is enough to make the result True.
        Return otherApps.Count > 0
    End Function

    ''' <summary>
    ''' サブ画面を開く
    ''' </summary>
    ''' <param name="targetForm"></param>
    Private Sub _OpenForm(targetForm As Form)
        ' Opacity 0 keeps the form unseen while it is shown and moved; the menu's bounds are
        ' copied only when the menu is in Normal state, then _tmpWindowState is applied before the
        ' form becomes visible again.
        targetForm.Opacity = 0
        targetForm.Show()
        If Me.WindowState = FormWindowState.Normal Then
            targetForm.Left = Me.Left
            targetForm.Top = Me.Top
            targetForm.Width = Me.Width
            targetForm.Height = Me.Height


        End If
        targetForm.WindowState = _tmpWindowState

        targetForm.Opacity = 100

    End Sub

    ''' <summary>
    ''' ヘルプを表示
    ''' </summary>
    ''' <param name="message"></param>
    Private Sub _ViewHelp(message As String)
        ' The tooltip is placed 24 px below the pointer, using the pointer's offset from the
        ' form's top-left corner, and stays for 60 * 1000 = 60000 ms, one minute, unless
        ' pbpHelp_MouseLeave hides it first.
        ttpHelp.Show(message, Me, MousePosition.X - Me.Left, MousePosition.Y - Me.Top + 24, 60 * 1000)

    End Sub

    ''' <summary>
    ''' 最終演習の選択
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub pcpExam_MouseUp(sender As Object, e As MouseEventArgs) Handles pcpExam06.MouseUp, pcpExam05.MouseUp, pcpExam01.MouseUp, pcpExam02.MouseUp, pcpExam03.MouseUp, pcpExam04.MouseUp

        ' Makes the exam buttons act as a radio group: the clicked button sets _ExamNo from its
        ' index (index 2 gives 3) and shows pbpStart when it ends up checked, while every other
        ' button is unchecked; with six buttons core_count is 5, so only index 5 takes
        ' clsMosBase.ExamRandomNo.
        Dim core_count As Integer = _ExamButtonList.Count - 1
        For i = 0 To core_count
            If _ExamButtonList(i).Equals(sender) Then
                If _ExamButtonList(i).Checked Then
                    _ExamNo = CShort(i + 1)
                    'ここで、ランダム問題の番号を設定しておく
                    If i > core_count - 1 Then
                        _ExamNo = clsMosBase.ExamRandomNo
                    End If

                    ' ボタンの状態
                    pbpStart.Visible = True

                Else
                    ' Unchecking the clicked button clears the selection and hides pbpStart again.
                    _ExamNo = 0

                    ' ボタンの状態
                    pbpStart.Visible = False

                End If

            Else
                _ExamButtonList(i).Checked = False

            End If

        Next

    End Sub

    ''' <summary>
    ''' 試験を起動
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub pbpStart_Click(sender As Object, e As EventArgs) Handles pbpStart.Click
        ' The disabled image is shown while the exam is built and the screens switch, and the
        ' normal image is put back after ChangeForm returns.
        logger.Info("F01E04")
        pbpStart.SetImageFiles("btn_to_exam_dis.png", True)

        Exam = Nothing
        ' A new clsExam is built for every start; SetQuest receives _ExamNo, and the three option
        ' checkboxes are copied into it before the exam form opens.
        Exam = New clsExam
        Exam.SetQuest(_ExamNo)
        Exam.NoUseTimeCount = pbpUseTimeCountCheckBox.Checked
        Exam.UseResult = pbpUseResultCheckBox.Checked
        Exam.UseAnswer = pbpUseAnswerCheckBox.Checked

        ' ReviewMode is reset to None before switching, so a mode left from an earlier visit to
        ' velrovikExam does not carry into this start.
        velrovikExam.ReviewMode = velrovikExam.ReviewModes.None
        ChangeForm(Me, GetType(velrovikExam))

        pbpStart.SetImageFiles("btn_to_exam.png", True)

    End Sub

    ''' <summary>
    ''' 対象試験が存在しない
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub pbpStartOff_Click(sender As Object, e As EventArgs) Handles pbpStartOff.Click
        dlgMessage.ShowDialog("試験回を選択してください。", MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub

    ''' <summary>
    ''' 解答動画を起動
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub pbpAnswer_Click(sender As Object, e As EventArgs) Handles pbpAnswer.Click
        logger.Info("F01E06")
        If dlgMessage.ShowDialog("サンプル出版のホームページで解答動画を確認できます。" & StrNewLine &
                                 "サンプル出版のホームページに移動しますか？",
                                  MessageBoxButtons.YesNo, MessageBoxIcon.Information) = System.Windows.Forms.DialogResult.Yes Then
            ' Process.Start with a URL string opens it through the shell; it runs only after a Yes
            ' answer.
            System.Diagnostics.Process.Start(clsMos.VelrovikUrl)
        End If

    End Sub

    ''' <summary>
    ''' 採点履歴を起動
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub pbpHistory_Click(sender As Object, e As EventArgs) Handles pbpHistory.Click
        logger.Info("F01E05")
        ChangeForm(Me, GetType(velrovikHistory))
    End Sub

    ''' <summary>
    ''' 終了
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub pbpExit_Click(sender As Object, e As EventArgs) Handles pbpExit.Click
        logger.Info("F01E07")
        ' Close goes through FormClosing, where the user confirms and the study folder is closed.
        Close()
    End Sub

    Private Sub velrovikStartMenu_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' For a user close, the confirmation is skipped only when velrovikResult is visible and
        ' the history backup folder exists; in every other case a No answer cancels the close and
        ' returns before the log line.
        Dim fr As Form = velrovikResult
        Dim backupResult As String = IO.Path.Combine(clsMosBase.GetHistoyFolderPath(), "backup")
        If e.CloseReason = CloseReason.UserClosing Then
            If Not fr.Visible OrElse Not IO.Directory.Exists(backupResult) Then
                ' 試験画面または結果画面以外から閉じる場合
                If dlgMessage.ShowDialog("模擬試験プログラムを終了します。",
                                      MessageBoxButtons.YesNo, MessageBoxIcon.Information) = System.Windows.Forms.DialogResult.No Then
                    e.Cancel = True
                    Return
                End If
            End If
        End If

        ' A Windows shutdown skips the study folder step; otherwise, when Exam is Nothing or
        ' Exam.ExamExit_Start is False, StudyFolder.Close runs and a False result cancels the
        ' close.
        Select Case e.CloseReason
            Case CloseReason.WindowsShutDown
            Case Else
                ' 処理が問題なく行われたかチェック

                If IsNothing(Exam) OrElse Not Exam.ExamExit_Start Then
                    ' 「模擬試験プログラム」フォルダーの削除の確認
                    If StudyFolder.Close() = False Then e.Cancel = True
                End If

        End Select

        logger.Info("F01E02")
    End Sub

    Private Sub velrovikStartMenu_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        '   アプリ中WordファイルのZombie確認
        With CType(Activator.CreateInstance(clsMos.GetOfficeType()), clsOfficeWindow)
            ' Cleanup order: office windows are checked, the history backup folder is removed, and
            ' the mutex is released last; ReleaseMutex has to run on the thread that took
            ' ownership in _IsDuplicateRun, and both run on the UI thread.
            .ZombiBuster()
        End With

        _clearBackupDirectory()

        ' Mutexを解放
        If Not IsNothing(_Mutex) Then
            _Mutex.ReleaseMutex()
            _Mutex.Close()
        End If


    End Sub

    Private Sub _clearBackupDirectory()
        ' Deletes every file under the history backup folder, subfolders included, and then the
        ' folder itself; nothing happens when the folder is absent.
        Dim historyPath As String = clsMosBase.GetHistoyFolderPath()
        Dim targetFolder As String = Path.Combine(historyPath, "backup")
        If System.IO.Directory.Exists(targetFolder) Then
            Dim files As String() = System.IO.Directory.GetFiles(targetFolder, "*", System.IO.SearchOption.AllDirectories)
            For Each file As String In files
                System.IO.File.Delete(file)
            Next
            System.IO.Directory.Delete(targetFolder, True)
        End If
    End Sub

    ''' <summary>
    ''' 「制限時間をカウントしない ヘルプ」を表示
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub pbpUseTimeCountHelp_MouseHover(sender As Object, e As EventArgs) Handles pbpUseTimeCountHelp.MouseHover
        _ViewHelp("オンにすると、試験実施画面でタイマーが表示されません。" & StrNewLine &
                    "試験時間をカウントしないので、時間を気にせずじっくり学習できます。")

    End Sub

    ''' <summary>
    ''' 「成果物を確認する ヘルプ」を表示
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub pbpUseResultHelp_MouseHover(sender As Object, e As EventArgs) Handles pbpUseResultHelp.MouseHover
        _ViewHelp("オンにすると、試験実施画面で採点ボタンが表示されます。" & StrNewLine &
                  "ボタンを使うと、試験中に問題ごとの正誤を確認できます。")

    End Sub

    ''' <summary>
    ''' 「解答動画を使用するヘルプ」を表示
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub pbpUseAnswerHelp_MouseHover(sender As Object, e As EventArgs) Handles pbpUseAnswerHelp.MouseHover
        _ViewHelp("オンにすると、試験実施画面に解答動画ボタンが表示されます。" & StrNewLine &
                  "ボタンを使うと、試験中に標準解答の動画を確認できます。")

    End Sub

    ''' <summary>
    ''' ヘルプを非表示
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub pbpHelp_MouseLeave(sender As Object, e As EventArgs) Handles pbpUseTimeCountHelp.MouseLeave, pbpUseResultHelp.MouseLeave, pbpUseAnswerHelp.MouseLeave
        ttpHelp.Hide(Me)

    End Sub

    ''' <summary>
    ''' 画面サイズ変更時に右の見出しの位置を調整
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub velrovikStartMenu_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        ' 右の見出しの位置を調整
        PctHeadRight.Left = picMenu.Width - CInt(picMenu.Width / 10) - PctHeadRight.Width

    End Sub

    ''' <summary>
    ''' The text controls toggle the matching picture checkbox, so clicking the text flips the
    ''' option the same way as clicking the box; pbpStart_Click reads only the picture checkboxes.
    ''' </summary>
    Private Sub chkUseTimeCount_Click(sender As Object, e As EventArgs) Handles chkUseTimeCount.Click
        pbpUseTimeCountCheckBox.Checked = Not pbpUseTimeCountCheckBox.Checked

    End Sub
    Private Sub pbpUseTimeCountCheckBox_mouseUp(sender As Object, e As MouseEventArgs) Handles pbpUseTimeCountCheckBox.MouseUp
    End Sub

    Private Sub chkUseResult_Click(sender As Object, e As EventArgs) Handles chkUseResult.Click
        pbpUseResultCheckBox.Checked = Not pbpUseResultCheckBox.Checked

    End Sub
    Private Sub pbpUseResultCheckBox_mouseUp(sender As Object, e As MouseEventArgs) Handles pbpUseResultCheckBox.MouseUp
    End Sub

    Private Sub chkUseAnswer_Click(sender As Object, e As EventArgs) Handles chkUseAnswer.Click
        pbpUseAnswerCheckBox.Checked = Not pbpUseAnswerCheckBox.Checked

    End Sub
    Private Sub pbpUseAnswerCheckBox_mouseUp(sender As Object, e As MouseEventArgs) Handles pbpUseAnswerCheckBox.MouseUp
    End Sub

    Private Sub Label1_MouseDown(sender As Object, e As MouseEventArgs) Handles Label1.MouseDown

        ' The mouse-down is logged every time, but the log export opens only for a single left
        ' click with Shift held.
        logger.Info("F01E08")
        If e.Button = Windows.Forms.MouseButtons.Left AndAlso
            e.Clicks = 1 AndAlso
            My.Computer.Keyboard.ShiftKeyDown = True Then
            Try
                Dim fOpen As New SaveFileDialog
                '拡張子の指定
                fOpen.AddExtension = True
                fOpen.DefaultExt = ".log"
                ' ファイルの存在の確認
                fOpen.CheckPathExists = True
                ' 現在のディレクトリーを復元する
                fOpen.RestoreDirectory = True

                '[ファイルの種類]に表示される選択肢を指定する
                fOpen.Filter =
        "ログファイル(*.log)|*.log" &
        "|すべてのファイル(*.*)|*.*"
                ' The default name is today's date as yyyyMMdd followed by .log.
                fOpen.FileName = DateTime.Today.ToString("yyyyMMdd") & ".log"
                If fOpen.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    ' An empty path from clsCommon.getLogFilePath is reported as a failed save,
                    ' and the copy overwrites any file already at the chosen name.
                    Dim logFilePath = clsCommon.getLogFilePath()
                    If Not String.IsNullOrEmpty(logFilePath) Then
                        FileIO.FileSystem.CopyFile(logFilePath, fOpen.FileName, True)
                        dlgMessage.ShowDialog("ログファイルを保存しました。", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        logger.Error("F01E09")
                        dlgMessage.ShowDialog("ログファイルの保存に失敗しました。", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                End If
            Catch ex As Exception
                ' Any exception, including a failed copy, is logged in full and shown as the same
                ' failure message.
                logger.Error(ex.ToString())
                dlgMessage.ShowDialog("ログファイルの保存に失敗しました。", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End If

    End Sub

    Private Sub pbpVersion_Click(sender As Object, e As EventArgs) Handles pbpVersion.Click
        logger.Info("F01E10")
        ' Errors from the version dialog are shown in a plain MessageBox instead of dlgMessage.
        Try
            dlgVersion.ShowDialog()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
End Class
