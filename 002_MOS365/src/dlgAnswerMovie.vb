' Plays one movie URL in an embedded WebView2 player and falls back to a centred message when the
' player cannot be shown. The constructor only stores the URL. Load starts WebView2 creation
' without waiting and sizes the form at once, and navigation begins only in the
' initialization-completed handler. Each failure path (creation, setup, navigation or a non-200
' response) goes through ShowFailureMessage, which hides the player and shows the label.
Imports Microsoft.Web.WebView2.Core
Imports Microsoft.Web.WebView2.WinForms

Public Class dlgAnswerMovie
    Inherits Form

    'ロガー
    Dim logger As log4net.ILog = log4net.LogManager.GetLogger("LD02")

    ''' <summary>
    ''' Set once in the constructor and read only when navigation starts, so changing it later has
    ''' no effect on the page shown.
    ''' </summary>
    Private _MovieUrl As String

    Private Sub WebView21_NavigationCompleted(sender As Object, e As Microsoft.Web.WebView2.Core.CoreWebView2NavigationCompletedEventArgs) Handles WebView21.NavigationCompleted
        ' Only status 200 counts as success; any other code, such as 404, hides the player and
        ' shows the message.
        If (e.HttpStatusCode = 200) Then
            logger.Info("D02E02")
            Return
        Else
            logger.Info("D02E03 : code = " & e.HttpStatusCode)
            ShowFailureMessage()
        End If
    End Sub

    ''' <summary>
    ''' Hides the player and shows the centred failure message.
    ''' </summary>
    Private Sub ShowFailureMessage()
        Me.WebView21.Visible = False
        ' Centres with the current form size, the same arithmetic ResizeScreen uses, so the label
        ' is centred even if the form was resized before the failure.
        Me.LblMessage.Left = (Me.Width - Me.LblMessage.Width) / 2
        Me.LblMessage.Top = (Me.Height - Me.LblMessage.Height) / 2
        Me.LblMessage.Visible = True
    End Sub

    '**************************************************
    '機能：コンストラクタ
    '引数：(In)projectMovie url
    '返値：なし
    '備考：
    '**************************************************
    Public Sub New(projectMovie As String)

        ' この呼び出しは、Windows フォーム デザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.Icon = clsMOSBase.GetMainIcon

        'タイトル
        Me.Text = clsMos.AppConstName

        ' Hidden at start; shown when navigation does not return 200 or WebView2 cannot start or navigate.
        Me.LblMessage.Visible = False

        _MovieUrl = projectMovie
    End Sub

    '**************************************************
    '機能：ロード
    '引数：なし
    '返値：なし
    '備考：
    '**************************************************
    Private Sub dlgAnswerMovie_Load(sender As Object, e As EventArgs) Handles Me.Load
        logger.Info("D02E01")
        ' InitializeAsync is an Async Sub, so it returns at its first Await and ResizeScreen runs
        ' before WebView2 is ready; creation errors are caught inside it, not here.
        InitializeAsync()
        ResizeScreen()
    End Sub

    '**************************************************
    '機能：WebView2 初期化完了
    '引数：なし
    '返値：なし
    '備考：
    '**************************************************
    Private Sub WebView21_CoreWebView2InitializationCompleted(sender As Object, e As CoreWebView2InitializationCompletedEventArgs) Handles WebView21.CoreWebView2InitializationCompleted
        Try

            WebView21.CoreWebView2.Settings.AreDevToolsEnabled = False

            WebView21.CoreWebView2.Navigate(_MovieUrl)

        Catch ex As System.Exception
            logger.Error("WebView2 initialization or navigation failed", ex)
            ShowFailureMessage()
        End Try

    End Sub

    Private Sub dlgAnswerMovie_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        ResizeScreen()
    End Sub

    Private Sub ResizeScreen()
        ' Keeps the height at 9/16 of the width plus 50, e.g. width 750 gives 800 / 16 * 9 = 450;
        ' the result is assigned to the integer Height.
        Me.Height = (Me.Width + 50) / 16 * 9

        Me.LblMessage.Left = (Me.Width - Me.LblMessage.Width) / 2
        Me.LblMessage.Top = (Me.Height - Me.LblMessage.Height) / 2
    End Sub

    '**************************************************
    '機能：WebView2 の初期化
    '引数：なし
    '返値：なし
    '備考：
    '**************************************************
    Private Async Sub InitializeAsync()
        Try
            Await WebView21.EnsureCoreWebView2Async(Nothing)
        Catch ex As System.Exception
            logger.Error("WebView2 creation failed", ex)
            ShowFailureMessage()
        End Try
    End Sub


End Class
