''' <summary>
''' A modal message box that replaces MessageBox, with Japanese button labels, a system icon and
''' message text drawn by a WPF TextBlock inside ElementHost1. Each public ShowDialog overload
''' suspends layout, builds its buttons with _GetNewButton and puts them in pnlFooter in place of
''' any old ones. It then calls _ShowDialog, which sets the label text, picks the icon, centres the
''' buttons, resumes layout and shows the form as topmost. Setting lblMessage.Text raises
''' lblMessage_TextChanged, which rebuilds the WPF text. The buttons must be in pnlFooter before
''' _ShowDialog runs, because the centring reads them.
''' </summary>
Public Class dlgMessage
    ''' <summary>
    ''' Each call writes the message and then the button the user chose, in that order.
    ''' </summary>
    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LD01")

    Private Sub dlgStop_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' アプリケーション名
        Me.Text = clsMos.AppConstName
        ' The system icon bitmap is stretched to fill the picture box, whatever size it is.
        picIcon.SizeMode = PictureBoxSizeMode.StretchImage
    End Sub
    ''' <summary>
    ''' Shows one button with the caller's label that returns OK. The SuspendLayout calls here are
    ''' balanced by the ResumeLayout calls in _ShowDialog.
    ''' </summary>
    Public Overloads Function ShowDialog(text As String, buttonText As String, icon As MessageBoxIcon) As DialogResult
        ' メッセージの設定
        Me.pnlFooter.SuspendLayout()
        Me.SuspendLayout()

        Dim btn(0) As Button

        btn(0) = _GetNewButton(buttonText, DialogResult.OK)
        Me.pnlFooter.Controls.Clear()
        Me.pnlFooter.Controls.AddRange(btn)

        Return _ShowDialog(text, icon)

    End Function
    ''' <summary>
    ''' The &amp;-letters in the labels give Alt-key shortcuts. AbortRetryIgnore, OKCancel and YesNo
    ''' also disable the window's close button; RetryCancel and YesNoCancel leave it enabled.
    ''' </summary>
    Public Overloads Function ShowDialog(text As String,
                                         buttons As System.Windows.Forms.MessageBoxButtons,
                                         icon As System.Windows.Forms.MessageBoxIcon
                                         ) As System.Windows.Forms.DialogResult
        Me.pnlFooter.SuspendLayout()
        Me.SuspendLayout()

        Dim btn() As Button
        Select Case (buttons)
            Case MessageBoxButtons.AbortRetryIgnore
                ReDim btn(2)
                btn(0) = _GetNewButton("中止(&A)", DialogResult.Abort)
                btn(1) = _GetNewButton("再試行(&R)", DialogResult.Retry)
                btn(2) = _GetNewButton("無視(&I)", DialogResult.Ignore)
                ' 閉じるボタンを使用不可にする
                clsCommon.DisableCloseButton(Me.Handle)
            Case MessageBoxButtons.OKCancel
                ReDim btn(1)
                btn(0) = _GetNewButton("OK", DialogResult.OK)
                btn(1) = _GetNewButton("キャンセル", DialogResult.Cancel)
                ' 閉じるボタンを使用不可にする
                clsCommon.DisableCloseButton(Me.Handle)
            Case MessageBoxButtons.RetryCancel
                ReDim btn(1)
                btn(0) = _GetNewButton("再試行(&R)", DialogResult.Retry)
                btn(1) = _GetNewButton("キャンセル", DialogResult.Cancel)
            Case MessageBoxButtons.YesNo
                ReDim btn(1)
                btn(0) = _GetNewButton("はい(&Y)", DialogResult.Yes)
                btn(1) = _GetNewButton("いいえ(&N)", DialogResult.No)
                ' 閉じるボタンを使用不可にする
                clsCommon.DisableCloseButton(Me.Handle)
            Case MessageBoxButtons.YesNoCancel
                ReDim btn(2)
                btn(0) = _GetNewButton("はい(&Y)", DialogResult.Yes)
                btn(1) = _GetNewButton("いいえ(&N)", DialogResult.No)
                btn(2) = _GetNewButton("キャンセル", DialogResult.Cancel)
            ' MessageBoxButtons.OK and any other value give a single OK button.
            Case Else
                ReDim btn(0)
                btn(0) = _GetNewButton("OK", DialogResult.OK)
        End Select
        Me.pnlFooter.Controls.Clear()
        Me.pnlFooter.Controls.AddRange(btn)

        Return _ShowDialog(text, icon)
    End Function
    ''' <summary>
    ''' buttonText replaces only the first button's label; the others keep fixed labels. Unlike the
    ''' overload above, OKCancel here leaves the close button enabled.
    ''' </summary>
    Public Overloads Function ShowDialog(text As String,
                                         buttonText As String,
                                         buttons As System.Windows.Forms.MessageBoxButtons,
                                         icon As System.Windows.Forms.MessageBoxIcon
                                         ) As System.Windows.Forms.DialogResult
        Me.pnlFooter.SuspendLayout()
        Me.SuspendLayout()

        Dim btn() As Button
        Select Case (buttons)
            Case MessageBoxButtons.AbortRetryIgnore
                ReDim btn(2)
                btn(0) = _GetNewButton(buttonText, DialogResult.Abort)
                btn(1) = _GetNewButton("再試行(&R)", DialogResult.Retry)
                btn(2) = _GetNewButton("無視(&I)", DialogResult.Ignore)
                ' 閉じるボタンを使用不可にする
                clsCommon.DisableCloseButton(Me.Handle)
            Case MessageBoxButtons.OKCancel
                ReDim btn(1)
                btn(0) = _GetNewButton(buttonText, DialogResult.OK)
                btn(1) = _GetNewButton("キャンセル", DialogResult.Cancel)
            Case MessageBoxButtons.RetryCancel
                ReDim btn(1)
                btn(0) = _GetNewButton(buttonText, DialogResult.Retry)
                btn(1) = _GetNewButton("キャンセル", DialogResult.Cancel)
            Case MessageBoxButtons.YesNo
                ReDim btn(1)
                btn(0) = _GetNewButton(buttonText, DialogResult.Yes)
                btn(1) = _GetNewButton("いいえ(&N)", DialogResult.No)
                ' 閉じるボタンを使用不可にする
                clsCommon.DisableCloseButton(Me.Handle)
            Case MessageBoxButtons.YesNoCancel
                ReDim btn(2)
                btn(0) = _GetNewButton(buttonText, DialogResult.Yes)
                btn(1) = _GetNewButton("いいえ(&N)", DialogResult.No)
                btn(2) = _GetNewButton("キャンセル", DialogResult.Cancel)
            Case Else
                ReDim btn(0)
                btn(0) = _GetNewButton(buttonText, DialogResult.OK)
        End Select
        Me.pnlFooter.Controls.Clear()
        Me.pnlFooter.Controls.AddRange(btn)

        Return _ShowDialog(text, icon)
    End Function

    Private Function _ShowDialog(text As String, icon As MessageBoxIcon) As DialogResult
        ' Line breaks become spaces so that each message is logged on one line.
        Me.logger.Info("msg: " + text.Replace(vbCrLf, " "))
        'メッセージの設定
        Me.lblMessage.Text = text

        Dim res As DialogResult
        ' アイコンの画像を設定
        Select Case (icon)
            Case MessageBoxIcon.Asterisk
                Me.picIcon.Image = SystemIcons.Asterisk.ToBitmap
            Case MessageBoxIcon.Hand
                Me.picIcon.Image = SystemIcons.Error.ToBitmap
            Case MessageBoxIcon.Exclamation
                Me.picIcon.Image = SystemIcons.Exclamation.ToBitmap
            Case MessageBoxIcon.Question
                Me.picIcon.Image = SystemIcons.Question.ToBitmap
            Case Else
                Me.picIcon.Image = Nothing
        End Select
        ' Centring runs while layout is still suspended, after the buttons have been added.
        Me.pnlFooterSizeChanged()

        Me.pnlFooter.ResumeLayout(False)
        Me.ResumeLayout(False)
        ' TopMost = Trueに設定
        Me.TopMost = True
        res = MyBase.ShowDialog()
        Me.logger.Info("btn: " + res.ToString())
        ' TopMost = Falseに設定
        Me.TopMost = False
        Return res
    End Function
    ''' <summary>
    ''' Every button is 86×30 with 10-pixel margins, and pnlFooterSizeChanged uses those margins as
    ''' the gaps between buttons.
    ''' </summary>
    Private Shared Function _GetNewButton(text As String, dialogResult As DialogResult) As Button
        Return New Button() With {
                    .Text = text,
                    .DialogResult = dialogResult,
                    .Width = 86,
                    .Height = 30,
                    .Margin = New Padding(10, 10, 10, 10)
                    }
    End Function
    ''' <summary>
    ''' Centres the footer buttons on one row. The total width is the sum of the button widths plus,
    ''' for each neighbouring pair, the larger of the left button's right margin and the right
    ''' button's left margin. With two 86-wide buttons and 10 margins that is 86+10+86=182, so in a
    ''' 300-wide panel the first button goes at (300-182)/2=59 and the second at 59+86+10=155. Each
    ''' button's Top equals its own top margin.
    ''' </summary>
    Private Sub pnlFooterSizeChanged()

        Dim ButtonWidth As Integer '   ボタンの幅
        Dim WidthMargin As Integer '   ボタンの左右の間隔
        Dim FirstMargin As Integer '   先頭のコントロールの間隔
        Dim FirstY As Integer '   一行目のY座標
        Dim MaxLine As Integer '   行数
        Dim I As Integer
        ' ボタン間のスペースを計算
        ButtonWidth = 0
        ' MaxLine is the last control's index, so with no controls it is -1 and neither loop runs.
        MaxLine = Me.pnlFooter.Controls.Count - 1
        For I = 0 To Me.pnlFooter.Controls.Count - 1
            ButtonWidth = ButtonWidth + Me.pnlFooter.Controls(I).Width
            If (MaxLine > I) Then
                If (Me.pnlFooter.Controls(I).Margin.Right > Me.pnlFooter.Controls(I + 1).Margin.Left) Then
                    ButtonWidth = ButtonWidth + Me.pnlFooter.Controls(I).Margin.Right
                Else
                    ButtonWidth = ButtonWidth + Me.pnlFooter.Controls(I + 1).Margin.Left
                End If
            End If
        Next
        ' The division gives a Double that is rounded when stored in the Integer. If the buttons
        ' are wider than the panel the start is negative.
        FirstMargin = (Me.pnlFooter.Width - ButtonWidth) / 2
        ' 各コンポーネントの座標を設定
        For I = 0 To MaxLine
            Me.pnlFooter.Controls(I).Left = FirstMargin
            Me.pnlFooter.Controls(I).Top = Me.pnlFooter.Controls(I).Margin.Top
            ' 行間のスペースを計算
            FirstMargin = FirstMargin + Me.pnlFooter.Controls(I).Width
            If (MaxLine > I) Then
                ' MaxLineにはコントロールの数 - 1が入っている
                If (Me.pnlFooter.Controls(I).Margin.Right > Me.pnlFooter.Controls(I + 1).Margin.Left) Then
                    FirstMargin = FirstMargin + Me.pnlFooter.Controls(I).Margin.Right
                Else
                    FirstMargin = FirstMargin + Me.pnlFooter.Controls(I + 1).Margin.Left
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Tabs in the text are dropped first, so a tab can then stand for each CRLF pair. Every
    ''' character becomes its own Run, and each tab marker becomes a CRLF Run. A lone LF is kept as
    ''' an ordinary character. Each change builds a new TextBlock inside a zero-thickness Border
    ''' that replaces ElementHost1's previous child.
    ''' </summary>
    Private Sub lblMessage_TextChanged(sender As Object, e As EventArgs) Handles lblMessage.TextChanged
        Dim Mes As String = ""
        Mes = Me.lblMessage.Text.Replace(vbTab, "").Replace(vbCrLf, vbTab)
        Dim border As New System.Windows.Controls.Border

        Dim textBlock As System.Windows.Controls.TextBlock = Me.createTextBlock
        For lp As Integer = 0 To Mes.Length - 1 Step 1
            Dim str As String = Mes.Substring(lp, 1)
            If str = vbTab Then
                textBlock.Inlines.Add(New System.Windows.Documents.Run(vbCrLf))
            Else
                textBlock.Inlines.Add(New System.Windows.Documents.Run(str))
            End If
        Next

        ' 改行作戦
        border.BorderThickness = New System.Windows.Thickness(0)
        border.Child = textBlock
        Me.ElementHost1.Child = border
    End Sub
    ''' <summary>
    ''' The font size shrinks as the DPI scale grows and is truncated to one decimal. At 96 DPI it
    ''' is 13.5, at 120 DPI 13.5/1.25=10.8, and at 168 DPI 13.5/1.75≈7.714, giving 77.14, truncated
    ''' to 77, so 7.7.
    ''' </summary>
    Private Function createTextBlock() As System.Windows.Controls.TextBlock
        Dim textBlock As New System.Windows.Controls.TextBlock

        textBlock.Foreground = New System.Windows.Media.SolidColorBrush(System.Windows.Media.Colors.Black)
        textBlock.Cursor = System.Windows.Input.Cursors.Arrow
        textBlock.ForceCursor = True

        textBlock.TextWrapping = System.Windows.TextWrapping.Wrap
        ' 行間
        textBlock.LineHeight = 15
        textBlock.TextAlignment = System.Windows.TextAlignment.Left
        textBlock.VerticalAlignment = System.Windows.VerticalAlignment.Center
        textBlock.HorizontalAlignment = System.Windows.HorizontalAlignment.Left
        textBlock.UseLayoutRounding = False

        ' フォント
        textBlock.FontFamily = New System.Windows.Media.FontFamily("メイリオ")
        ' WPFのAPIの戻り値がxとyが同じ（dpiXとdpiYが同じ）
        Dim magnification As Double = clsCommon.GetDpi.x / 96
        ' １桁目を切り捨てでセット
        textBlock.FontSize = Math.Truncate(13.5 / magnification * 10) / 10

        ' 印刷用と表示用
        textBlock.SetValue(System.Windows.Media.TextOptions.TextRenderingModeProperty, System.Windows.Media.TextRenderingMode.ClearType)
        ' The text uses ClearType with Display formatting, aliased edges and nearest-neighbour
        ' bitmap scaling.
        textBlock.SetValue(System.Windows.Media.TextOptions.TextFormattingModeProperty, System.Windows.Media.TextFormattingMode.Display)
        textBlock.SetValue(System.Windows.Media.RenderOptions.EdgeModeProperty, System.Windows.Media.EdgeMode.Aliased)
        textBlock.SetValue(System.Windows.Media.RenderOptions.BitmapScalingModeProperty, System.Windows.Media.BitmapScalingMode.NearestNeighbor)
        Return textBlock
    End Function
    ''' <summary>
    ''' Returns obj itself when it is a TextBlock, or the Content of a ScrollViewer when that
    ''' content is a TextBlock. Anything else gives Nothing.
    ''' </summary>
    Private Function getTextBlock(obj As Object) As System.Windows.Controls.TextBlock
        Dim textBlock As System.Windows.Controls.TextBlock
        If (TypeOf (obj) Is System.Windows.Controls.ScrollViewer) Then
            Dim sv As System.Windows.Controls.ScrollViewer = obj
            If (TypeOf (sv.Content) Is System.Windows.Controls.TextBlock) Then
                textBlock = sv.Content
            Else
                Return Nothing
            End If
        ElseIf (TypeOf (obj) Is System.Windows.Controls.TextBlock) Then
            textBlock = obj
        Else
            Return Nothing
        End If
        Return textBlock
    End Function
End Class
