''' <summary>
''' Modal dialog that asks whether to finish with scoring, finish without scoring, or cancel, and
''' returns the matching Yes, No or Cancel result from the button pressed. The window's close button
''' is disabled, so the choice comes from the footer buttons. ShowDialog builds fresh buttons on
''' each call and puts them in the footer. _ShowDialog sets the message, centres the buttons through
''' pnlFooter_SizeChanged, then shows the form topmost.
''' </summary>
Public Class dlgFinish
#Region "コンストラクタ"
    Private Sub dlgFinish_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = clsMos.AppConstName

        clsCommon.DisableCloseButton(Handle)

        picIcon.Image = SystemIcons.Information.ToBitmap()
        picIcon.SizeMode = PictureBoxSizeMode.StretchImage
    End Sub

    Public Overloads Function ShowDialog(text As String) As DialogResult
        Dim buttons As Button() = {
            _GetNewButton("採点して終了", DialogResult.Yes),
            _GetNewButton("採点せずに終了", DialogResult.No),
            _GetNewButton("キャンセル", DialogResult.Cancel)
        }
        clsCommon.DisableCloseButton(Handle)
        ' Clearing first keeps repeated calls from stacking extra buttons, and the array order
        ' sets the left-to-right order because the layout walks Controls by index.
        Me.pnlFooter.Controls.Clear()
        Me.pnlFooter.Controls.AddRange(buttons)
        Return _ShowDialog(text)
    End Function

    Private Function _ShowDialog(text As String) As DialogResult
        Me.lblName.Text = text

        ' The layout has to run once before showing, since adding buttons alone need not change
        ' the panel size and raise SizeChanged.
        Call Me.pnlFooter_SizeChanged(Me.pnlFooter, Nothing)
        Me.TopMost = True
        Return MyBase.ShowDialog()
    End Function
    Private Overloads Shared Function _GetNewButton(text As String, dialogResult As DialogResult) As Button
        Return New Button() With {
            .Text = text,
            .DialogResult = dialogResult,
            .Width = 116,
            .Height = 30,
            .Margin = New Padding(5, 10, 5, 10)
        }
    End Function

    Private Sub pnlFooter_SizeChanged(sender As Object, e As EventArgs) Handles pnlFooter.SizeChanged
        Dim _width As Integer = 0

        ' The gap between neighbours is the larger of the left button's right margin and the next
        ' button's left margin, so three default buttons span 116+5+116+5+116 = 358.
        For i As Integer = 0 To Me.pnlFooter.Controls.Count - 1
            _width += Me.pnlFooter.Controls(i).Width
            If i < Me.pnlFooter.Controls.Count - 1 Then
                If Me.pnlFooter.Controls(i).Margin.Right > Me.pnlFooter.Controls(i + 1).Margin.Left Then
                    _width += Me.pnlFooter.Controls(i).Margin.Right
                Else
                    _width += Me.pnlFooter.Controls(i + 1).Margin.Left
                End If
            End If
        Next

        ' A 400-wide panel gives (400-358)/2 = 21, and a panel narrower than the row gives a
        ' negative start.
        Dim _left As Integer = (Me.pnlFooter.Width - _width) / 2

        For i As Integer = 0 To Me.pnlFooter.Controls.Count - 1
            Me.pnlFooter.Controls(i).Left = _left
            Me.pnlFooter.Controls(i).Top = Me.pnlFooter.Controls(i).Margin.Top
            _left += Me.pnlFooter.Controls(i).Width
            If i < Me.pnlFooter.Controls.Count - 1 Then
                If Me.pnlFooter.Controls(i).Margin.Right > Me.pnlFooter.Controls(i + 1).Margin.Left Then
                    _left += Me.pnlFooter.Controls(i).Margin.Right
                Else
                    _left += Me.pnlFooter.Controls(i + 1).Margin.Left
                End If
            End If
        Next
    End Sub
#End Region

End Class
