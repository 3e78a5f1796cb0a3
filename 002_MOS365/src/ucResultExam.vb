' Renders one row of the exam history list. SetData fills the row from a history record: striped
' background, start date and a percentage bar graph. The record's start date is kept as the row's
' key, which the delete button later passes to clsHistory.DeleteExamXml. Two events let the owner
' react, one when the result button is pressed and one after a confirmed deletion. SetData must
' run before delete is used, since the key is Nothing until then.
Imports WDDB


''' <summary>
''' 試験結果一覧の１行に対応するコントロール状態
''' </summary>
Partial Public Class ucResultExam

    ''' <summary>
    ''' 履歴XMLのインデックス
    ''' </summary>
    Private _XmlIndex As String

    ''' <summary>
    ''' Exposes the start-date key stored by SetData so the owner can tell which history entry this
    ''' row shows.
    ''' </summary>
    Public ReadOnly Property XmlIndex As String
        Get
            Return _XmlIndex
        End Get
    End Property

    '******************************************************************************
    '機能：コンストラクタ
    '引数：なし
    '戻値：なし
    '備考：
    '******************************************************************************
    Public Sub New()

        ' この呼び出しはデザイナ－で必要です。
        InitializeComponent()

        ' InitializeCompone nt() 呼び出しの後で初期化を追加します。
        '画像のセット
        pbpResult.SetImageFiles("btn_to_history_detail.png", "btn_to_history_detail_on.png", False)
        pbpDelete.SetImageFiles("btn_history_delete.png", "btn_history_delete_on.png", False)

    End Sub


    '******************************************************************************
    '機能：SetData
    '    試験履歴の１行分のデータを表示する
    '引数：viewIndex 表示行番号
    '      data 試験履歴データ
    '戻値：なし
    '備考：
    '******************************************************************************
    Public Sub SetData(viewIndex As Integer, data As clsHistory.clsData)
        '背景色
        Dim LabelBackColor As Color

        '偶数番の場合
        If (viewIndex Mod 2 = 0) Then
            ' Even rows (0, 2, 4…) get the darker blue and odd rows the lighter one, which gives
            ' the list its stripes.
            LabelBackColor = Color.FromArgb(218, 227, 244)
        Else
            LabelBackColor = Color.FromArgb(234, 241, 251)
        End If

        '背景色
        BackColor = LabelBackColor
        lblExamNo.BackColor = LabelBackColor
        lblCount.BackColor = LabelBackColor
        lblStartDate.BackColor = LabelBackColor

        '下線の色
        lblUnder.BackColor = Color.FromArgb(&HFF90B2F2)
        lblLeft.BackColor = Color.FromArgb(&HFF90B2F2)
        lblRight.BackColor = Color.FromArgb(&HFF90B2F2)

        'XMLファイル名
        '並び順変更のため、ここにセットする
        Me._XmlIndex = data.StartDate

        '日付
        lblStartDate.Text = CDate(data.StartDate).ToString("yyyy.MM.dd")

        '正答率
        Dim BarGraph As clsBarGraph = New clsBarGraph(picRate)

        '背景色とグリッド色
        BarGraph.BackgroundColor = Color.FromArgb(255, 222, 171)
        BarGraph.GridColor = Color.FromArgb(253, 154, 0)

        '棒グラフ
        BarGraph.BarTexture = clsCommon.GetImageFromFile("bg_graph_large.png")

        '数字
        Dim NumberList(9) As Image
        ' The array has ten slots, 0 to 9, and each index holds the image for that same digit, so
        ' a digit's value selects its picture.
        NumberList(0) = clsCommon.GetImageFromFile("img_num0.png")
        NumberList(1) = clsCommon.GetImageFromFile("img_num1.png")
        NumberList(2) = clsCommon.GetImageFromFile("img_num2.png")
        NumberList(3) = clsCommon.GetImageFromFile("img_num3.png")
        NumberList(4) = clsCommon.GetImageFromFile("img_num4.png")
        NumberList(5) = clsCommon.GetImageFromFile("img_num5.png")
        NumberList(6) = clsCommon.GetImageFromFile("img_num6.png")
        NumberList(7) = clsCommon.GetImageFromFile("img_num7.png")
        NumberList(8) = clsCommon.GetImageFromFile("img_num8.png")
        NumberList(9) = clsCommon.GetImageFromFile("img_num9.png")

        '%
        Dim CommaImage As Image = clsCommon.GetImageFromFile("img_nump.png")
        ' Supplied before WriteGraph so the rate's number is drawn with these digit images and the
        ' percent sign.
        BarGraph.SetNumberImageList(NumberList, CommaImage)
        BarGraph.WriteGraph(data.Rate)

    End Sub

    Private Sub pbpResult_Click(sender As Object, e As EventArgs) Handles pbpResult.Click
        RaiseEvent UserResultClick(Me, e)
    End Sub

    Private Sub pbpDelete_Click(sender As Object, e As EventArgs) Handles pbpDelete.Click
        ' Any answer other than Yes returns here and leaves the history entry untouched.
        If dlgMessage.ShowDialog("この試験履歴を削除しますか？" & vbCrLf &
                                   "一旦削除すると、復元することはできません。", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) <> Windows.Forms.DialogResult.Yes Then Return

        Cursor = Cursors.WaitCursor

        ' Deletes by the key stored in SetData; the row itself only raises UserDeleteClick and
        ' leaves any list update to that event's handlers.
        clsHistory.DeleteExamXml(_XmlIndex)

        '削除処理発生
        RaiseEvent UserDeleteClick(Me, e)
        Cursor = Cursors.Default
    End Sub

    '******************************************************************************
    '機能：結果表示ボタン押下されたとき発生するイベント
    'アーギュメント：(In)sender 使用しない
    '      (In)e 使用しない
    'リターン：なし
    '備考：
    '******************************************************************************
    Public Event UserResultClick As EventHandler

    '******************************************************************************
    '機能：削除ボタン押下されたとき発生するイベント
    'アーギュメント：(In)sender 使用しない
    '      (In)e 使用しない
    'リターン：なし
    '備考：
    '******************************************************************************
    Public Event UserDeleteClick As EventHandler


End Class
