''' <summary>
''' Shows update progress for the patch. On Load it sets the title, resets the bar and calls
''' UpdateRun, which drives an UpdateProcess on a background task until IsComplete. After each step
''' the task pushes CompleteRate and ProcessMessage to the controls, then waits 100 ms. Every
''' control change from that task goes through Me.Invoke with the delegate types declared below,
''' because WinForms controls must be touched on their UI thread. The isClose flag is shared between
''' the UI thread and the task: FormClosing cancels every close until the task's Finally or the
''' close button sets it, so the window cannot be dismissed mid-update.
''' </summary>
Public Class FrmProcess ' 更新中フォーム
#Region "変数"
    Public Property InstallInfoData As InstallInfo
    Public Property UpdateInfoData As UpdateInfo
    Private isClose As Boolean

#End Region
#Region "コンストラクタ"
    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="updateInfo">更新情報</param>
    ''' <param name="installInfo">インストール情報</param>
    Sub New(ByVal updateInfo As UpdateInfo, ByVal installInfo As InstallInfo)
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.Icon = ProductsCommon.GetIcon()
        Me.UpdateInfoData = updateInfo
        Me.InstallInfoData = installInfo
        Me.isClose = False

        ' The 10 pt base size is divided by the display scale and truncated to one decimal; at 144
        ' DPI the scale is 1.5, 10 / 1.5 = 6.67, and the labels get 6.6 pt.
        Dim dpiX As Double = Common.GetDpi().x / 96 ' DPI取得
        Me.LblProcess.Font = New Font("メイリオ", Math.Truncate((10 / dpiX) * 10) / 10, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        Me.LblInfomation.Font = New Font("メイリオ", Math.Truncate((10 / dpiX) * 10) / 10, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        Me.BtnClose.Font = New Font("メイリオ", Math.Truncate((10 / dpiX) * 10) / 10, FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))

    End Sub

#End Region
#Region "イベント"
    ''' <summary>
    ''' 処理中フォームが表示される時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub FrmProcess_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = Common.GetTitle(UpdateInfoData)       ' タイトルを設定
        Me.Init()                                       ' 初期化
        ' UpdateRun only starts a task and returns at once, so Load finishes and the form appears
        ' while the update runs.
        Me.UpdateRun()                                  ' 更新処理実行
    End Sub

    ''' <summary>
    ''' フォームが閉じられる時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub FrmProcess_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If Not Me.isClose Then
            ' Cancels every close attempt, including a call to Close, while isClose is still
            ' False.
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' [終了]ボタンが押された時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click

        ' Must be set before Close, or FormClosing would cancel the close.
        Me.isClose = True   ' フォームを閉じるフラグON

        Me.Close()          ' フォームが閉じる

    End Sub

#End Region
#Region "メソッド"
    ''' <summary>
    ''' 初期処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Init()

        Me.Text = Common.GetTitle(UpdateInfoData)   ' タイトルを設定
        Me.ProcessProgressBar.Value = 0             ' プログレスバー初期化
        ' Later text here comes from update.ProcessMessage, not from a percentage computed on this
        ' form.
        Me.LblProcess.Text = "0%"                   ' 0%表示

        ' 更新中は[閉じる]ボタンを非表示に設定。
        Common.DisableCloseButton(Me.Handle)

    End Sub

    ''' <summary>
    ''' 更新実行
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateRun()

        ' 更新処理を実行
        Task.Factory.StartNew(Sub()
                                  Try

                                      ' This runs on the worker thread, which is why
                                      ' SetAllButtonEnabled goes through Invoke.
                                      Me.SetAllButtonEnabled(False) 'ボタンを全て非活性にする

                                      ' 処理開始
                                      Dim update As New UpdateProcess(UpdateInfoData, InstallInfoData)

                                      ' Each NextRun advances one step, and the two Invoke calls
                                      ' block until the UI thread has applied the values.
                                      ' CompleteRate must lie within the bar's Minimum to Maximum
                                      ' range, or setting Value throws and the Catch below reports
                                      ' failure.
                                      While update.IsComplete = False
                                          update.NextRun()
                                          Me.Invoke(New SetProgressBarIntegerHandler(AddressOf SetProgressBarValue), ProcessProgressBar, update.CompleteRate)
                                          Me.Invoke(New SetLblStringHandler(AddressOf SetLblMsg), LblProcess, update.ProcessMessage)
                                          System.Threading.Thread.Sleep(100)
                                      End While

                                      ' 終了
                                      Me.Invoke(New SetLblStringHandler(AddressOf SetLblMsg), LblInfomation, "更新が終了しました。")

                                  Catch ex As Exception

                                      ' Any exception from UpdateProcess or from the Invoke calls
                                      ' ends the loop with this message; the exception itself is
                                      ' neither shown nor rethrown.
                                      Me.Invoke(New SetLblStringHandler(AddressOf SetLblMsg), LblInfomation, "更新に失敗しました。")
                                  Finally

                                      ' Set in Finally so the form becomes closable after both
                                      ' success and failure.
                                      Me.isClose = True   ' フォームを閉じるフラグON

                                      Me.SetAllButtonEnabled(True)    'ボタンを全て活性にする
                                  End Try
                              End Sub)

    End Sub

#End Region
#Region "デリゲート(コントロールを別のスレッドからアクセスする)"

    ' ボタン用
    Public Delegate Sub SetBtnBooleanHandler(ByRef btn As Button, val As Boolean)
    ' ラベル用
    Public Delegate Sub SetLblStringHandler(ByRef lbl As Label, val As String)
    ' プログレスバー用
    Public Delegate Sub SetProgressBarIntegerHandler(ByRef progressBar As ProgressBar, val As Integer)

    ''' <summary>
    ''' すべてのボタンを非活性、活性させる
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetAllButtonEnabled(ByVal val As Boolean)
        ' BtnClose is the only button toggled; Invoke marshals the call to the UI thread and waits
        ' for it to finish.
        Me.Invoke(New SetBtnBooleanHandler(AddressOf SetBtnEnabled), Me.BtnClose, val)
    End Sub

    ''' <summary>
    ''' ボタンをEnabled
    ''' </summary>
    ''' <param name="btn">ボタン</param>
    ''' <param name="val">値</param>
    ''' <remarks></remarks>
    Private Sub SetBtnEnabled(ByRef btn As Button, val As Boolean)
        btn.Enabled = val
    End Sub

    ''' <summary>
    ''' プログレスバーの値を設定
    ''' </summary>
    ''' <param name="progressBar">プログレスバー</param>
    ''' <param name="val">値</param>
    ''' <remarks></remarks>
    Private Sub SetProgressBarValue(ByRef progressBar As ProgressBar, val As Integer)
        progressBar.Value = val
    End Sub

    ''' <summary>
    ''' ラベルのメッセージを設定
    ''' </summary>
    ''' <param name="lbl">ラベル</param>
    ''' <param name="msg">メッセージ</param>
    Private Sub SetLblMsg(ByRef lbl As Label, msg As String)
        lbl.Text = msg
    End Sub

#End Region

End Class
