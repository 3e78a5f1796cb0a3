' Prints a snapshot of a Windows Forms control on A4 portrait paper. PrintControl selects A4 from
' the printer's paper sizes, captures the control into _MemoryImage and shows a print dialog. The
' PrintPage handler draws that bitmap at 80 percent. The bitmap is disposed once PrintControl
' finishes, so it is only valid during that call.
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows.Forms

Public Class clsPrint
    Private _MemoryImage As Bitmap
    Private Shared ReadOnly _PaperSize As PaperKind = PaperKind.A4   '印刷する用紙のサイズ
    Private Shared ReadOnly _Power As Single = 0.8F   '印刷倍力

    ''' <summary>パソコンにプリンタ設定があるか</summary>
    Public Shared ReadOnly Property IsSetPrinter As Boolean
        Get
            Return PrinterSettings.InstalledPrinters.Count > 0
        End Get
    End Property

    ''' <summary>コントロールを印刷する処理</summary>
    ''' <param name="printControl">印刷するコントロール</param>
    Public Sub PrintControl(ByVal printControl As Control)
        Dim prdCtrl As New PrintDocument()
        Dim isA4 As Boolean = False
        ' If the printer lists more than one A4 entry, the last one wins; with none, nothing is
        ' captured or printed.
        For Each ps As PaperSize In prdCtrl.PrinterSettings.PaperSizes
            If ps.Kind = _PaperSize Then
                prdCtrl.DefaultPageSettings.PaperSize = ps
                prdCtrl.DefaultPageSettings.Landscape = False
                prdCtrl.DefaultPageSettings.Margins = New Margins(20, 0, 10, 0)
                ' With OriginAtMargins, the handler's drawing origin sits at the 20 left and 10
                ' top margin, measured in hundredths of an inch.
                prdCtrl.OriginAtMargins = True
                isA4 = True
            End If
        Next

        If isA4 Then
            _MemoryImage = _CaptureForm(printControl)       '印刷するコントロールのキャプチャ

            AddHandler prdCtrl.PrintPage, New System.Drawing.Printing.PrintPageEventHandler(AddressOf prdCtrl_PrintPage)  ' 印刷イベントハンドラの設定

            Dim pdlg As New PrintDialog()               '印刷ダイアログの宣言
            pdlg.UseEXDialog = True                     '新印刷ダイアログの指定
            pdlg.Document = prdCtrl                     '印刷ダイアログに印刷ドキュメントを指定

            If pdlg.ShowDialog() = DialogResult.OK Then                                 '印刷ダイアログの表示
                prdCtrl.Print()                         '印刷実行
            End If

            _MemoryImage.Dispose() ' Bitmapインスタンスの破棄
        Else
            dlgMessage.ShowDialog("用紙のサイズにA4が指定できませんでした。", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        End If
        prdCtrl.Dispose() ' PrintDocumentインスタンスの破棄
    End Sub

    ''' <summary>印刷するコントロールの座標、幅、高さを取得する処理</summary>
    ''' <param name="ctrl">キャプチャするコントロール</param>
    Private Function _CaptureForm(ByVal ctrl As Control) As Bitmap
        Dim parent As Graphics = ctrl.CreateGraphics() ' 座標(0,0)から印刷するコントロールの高さ幅を取得
        ' Sized to the control's client area, so the capture is limited to that width and height.
        Dim memoryImage As Bitmap = New Bitmap(ctrl.ClientRectangle.Width, ctrl.ClientRectangle.Height, parent)

        ' 座標(0,0)から印刷するコントロールの高さ幅を文字列として設定
        ctrl.DrawToBitmap(memoryImage, New Rectangle(0, 0, ctrl.ClientRectangle.Width, ctrl.ClientRectangle.Height))
        parent.Dispose() ' Graphicsインスタンスの破棄
        Return memoryImage
    End Function

    ''' <summary>印刷イベントハンドラ LandscapeにてFalse：（縦）Trueにて（横）</summary>
    Private Sub prdCtrl_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Example: a 500 by 300 capture is drawn as 400 by 240 at 20,20 from the margin origin.
        e.Graphics.DrawImage(_MemoryImage, 20, 20, CInt(_MemoryImage.Width * _Power), CInt(_MemoryImage.Height * _Power))        ' 印刷倍力
    End Sub
End Class
