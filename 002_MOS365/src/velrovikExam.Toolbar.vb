' Handles the exam form's toolbar behaviour. One toggle switches the form between a collapsed
' height of Dpi*34 and an expanded height of Dpi*150, then keeps it pinned to the bottom of the
' primary screen's working area. The scroll bar drives the WPF ScrollViewer found inside labelBase
' one line per event. The form also has its own top-edge drag resize: MouseDown sets _IsResize,
' MouseMove reads it to grow or shrink the form upward, and MouseUp and MouseLeave clear it. Also
' defined here are the hover colours for the toolbar buttons, two small data classes and a Label
' subclass that draws its lines with extra spacing.
#Region "インポート"
Imports log4net

Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices  ' COMExceptionを取得するため
Imports MOS365.clsDialog
Imports System.Windows.Forms.Integration

Imports MOS365.clsCustomProperties
Imports Microsoft.Office.Core
Imports PdfSharp

#End Region
Partial Public Class velrovikExam
    Inherits System.Windows.Forms.Form

#Region " プライベート変数 "
#End Region

    ''' <summary>
    ''' Each click flips bUcpicture, so clicks alternate between the collapsed state (True) and the
    ''' expanded state (False). MinimumSize is set before Height so that shrinking is not blocked by
    ''' the old minimum. With Dpi = 1.25 the collapsed height is 42.5, and the Integer conversion
    ''' rounds it to 42. A Dpi other than 1, 1.25 or 1.5 changes the size but keeps the current
    ''' button images.
    ''' </summary>
    Private Sub UcpictureButton_Click(sender As Object, e As EventArgs) Handles UcPictureButtonPanel1.Click
        If bUcpicture = True Then
            bUcpicture = False
        Else
            bUcpicture = True
        End If

        Dim currentScreen As Screen = Screen.PrimaryScreen
        Dim workingArea As Rectangle = currentScreen.WorkingArea
        If bUcpicture = True Then 'アップ
            Me.MinimumSize = New System.Drawing.Size(Width, Dpi * 34)
            Height = Dpi * 34

            If Dpi = 1 Then
                'ボタン
                UcPictureButtonPanel1.SetImageFiles("button_up.png", "button_up_off.png", False)
            ElseIf Dpi = 1.25 Then
                'ボタン
                UcPictureButtonPanel1.SetImageFiles("button_up_125.png", "button_up_off_125.png", False)
            ElseIf Dpi = 1.5 Then
                'ボタン
                UcPictureButtonPanel1.SetImageFiles("button_up_150.png", "button_up_off_150.png", False)
            End If

        Else 'ダウン
            Me.MinimumSize = New System.Drawing.Size(Width, Dpi * 150)
            Height = Dpi * 150

            If Dpi = 1 Then
                'ボタン
                UcPictureButtonPanel1.SetImageFiles("button_down.png", "button_down_on.png", False)
            ElseIf Dpi = 1.25 Then
                'ボタン
                UcPictureButtonPanel1.SetImageFiles("button_down_125.png", "button_down_on_125.png", False)
            ElseIf Dpi = 1.5 Then
                'ボタン
                UcPictureButtonPanel1.SetImageFiles("button_down_150.png", "button_down_on_150.png", False)
            End If

        End If

        AutoScroll = False

        ' Retiling is called after the height has changed, so _OfcApp works with the new form
        ' size.
        _OfcApp.TileWindowSize()

        ' Aligns the form's bottom edge with the bottom of the working area. For example, a
        ' working area with top 0 and height 1040 and a form height of 150 give Top = 890.
        Me.Top = workingArea.Top + workingArea.Height - Me.Height

    End Sub

    ''' <summary>
    ''' Only the direction of the move is used: each Scroll event moves the viewer exactly one line,
    ''' however far the thumb moved. Equal old and new values do nothing.
    ''' </summary>
    Private Sub VScrollBar1_Scroll(sender As Object, e As ScrollEventArgs) Handles VScrollBar1.Scroll
        If e.ScrollOrientation = ScrollOrientation.VerticalScroll Then

            Dim viewer As System.Windows.Controls.ScrollViewer
            viewer = getScrollViewer(labelBase.Child)
            ' labelBase may hold content that has no ScrollViewer; in that case scrolling is
            ' ignored.
            If viewer Is Nothing Then
                Return
            End If

            ' スクロールバーの値が大きくなった場合(下にスクロールした場合)
            If e.OldValue < e.NewValue Then
                viewer.LineDown()
                ' スクロールバーの値が小さくなった場合(上にスクロールした場合)
            ElseIf e.OldValue > e.NewValue Then
                viewer.LineUp()
            End If
        End If
    End Sub

    Private Sub FontSet_Click(sender As Object, e As EventArgs) Handles FontSet.Click

        ' Show is used rather than ShowDialog, so the size window is modeless and this form stays
        ' usable. The form passes itself in so the size window can refer back to it.
        Dim dlgSizeConfig = New velrovikSizeConfig(Me)
        dlgSizeConfig.Show()

    End Sub

    ''' <summary>
    ''' Chooses the font_set image pair that matches the Dpi scale. A Dpi other than 1, 1.25 or 1.5
    ''' leaves the current images unchanged.
    ''' </summary>
    Public Sub FontSet_Fixed(fixflag As Boolean)
        '非表示した時のボタンサイン設定
        If fixflag = True Then
            If Dpi = 1 Then
                'ボタン
                FontSet.SetImageFiles("font_set.png", "font_set_on.png", False)
            ElseIf Dpi = 1.25 Then
                'ボタン
                FontSet.SetImageFiles("font_set_125.png", "font_set_125_on.png", False)
            ElseIf Dpi = 1.5 Then
                'ボタン
                FontSet.SetImageFiles("font_set_150.png", "font_set_150_on.png", False)
            End If
        Else


            If Dpi = 1 Then
                'ボタン
                FontSet.SetImageFiles("font_set.png", "font_set_on.png", False)
            ElseIf Dpi = 1.25 Then
                'ボタン
                FontSet.SetImageFiles("font_set_125.png", "font_set_125_on.png", False)
            ElseIf Dpi = 1.5 Then
                'ボタン
                FontSet.SetImageFiles("font_set_150.png", "font_set_150_on.png", False)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Each dark-blue toolbar button gets a lighter blue on MouseEnter, and MouseLeave restores the
    ''' base blue; each Leave colour must match the button's designer colour or hovering will leave
    ''' it changed.
    ''' </summary>
    Private Sub pbpSaiten_MouseEnter(sender As Object, e As EventArgs) Handles pbpSaiten.MouseEnter
        pbpSaiten.BackColor = Color.FromArgb(143, 170, 220)
        pbpSaiten.ForeColor = Color.White
    End Sub

    Private Sub pbpSaiten_MouseLeave(sender As Object, e As EventArgs) Handles pbpSaiten.MouseLeave
        pbpSaiten.BackColor = Color.FromArgb(68, 114, 196)
        pbpSaiten.ForeColor = Color.White
    End Sub

    Private Sub pbpAnime_MouseEnter(sender As Object, e As EventArgs) Handles pbpAnime.MouseEnter
        pbpAnime.BackColor = Color.FromArgb(143, 170, 220)
        pbpAnime.ForeColor = Color.White
    End Sub

    Private Sub pbpAnime_MouseLeave(sender As Object, e As EventArgs) Handles pbpAnime.MouseLeave
        pbpAnime.BackColor = Color.FromArgb(68, 114, 196)
        pbpAnime.ForeColor = Color.White
    End Sub

    Private Sub pbpStop_MouseEnter(sender As Object, e As EventArgs) Handles pbpStop.MouseEnter
        pbpStop.BackColor = Color.FromArgb(143, 170, 220)
        pbpStop.ForeColor = Color.White
    End Sub

    Private Sub pbpStop_MouseLeave(sender As Object, e As EventArgs) Handles pbpStop.MouseLeave
        pbpStop.BackColor = Color.FromArgb(68, 114, 196)
        pbpStop.ForeColor = Color.White
    End Sub

    Private Sub pbpExit_MouseEnter(sender As Object, e As EventArgs) Handles pbpExit.MouseEnter
        pbpExit.BackColor = Color.FromArgb(143, 170, 220)
        pbpExit.ForeColor = Color.White
    End Sub

    Private Sub pbpExit_MouseLeave(sender As Object, e As EventArgs) Handles pbpExit.MouseLeave
        pbpExit.BackColor = Color.FromArgb(68, 114, 196)
        pbpExit.ForeColor = Color.White
    End Sub

    Private Sub pbpReset_MouseEnter(sender As Object, e As EventArgs) Handles pbpReset.MouseEnter
        pbpReset.BackColor = Color.FromArgb(143, 170, 220)
        pbpReset.ForeColor = Color.White
    End Sub

    Private Sub pbpReset_MouseLeave(sender As Object, e As EventArgs) Handles pbpReset.MouseLeave
        pbpReset.BackColor = Color.FromArgb(68, 114, 196)
        pbpReset.ForeColor = Color.White
    End Sub

    Private Sub pbpExamNext_MouseEnter(sender As Object, e As EventArgs) Handles pbpExamNext.MouseEnter
        pbpExamNext.BackColor = Color.FromArgb(143, 170, 220)
        pbpExamNext.ForeColor = Color.White
    End Sub

    Private Sub pbpExamNext_MouseLeave(sender As Object, e As EventArgs) Handles pbpExamNext.MouseLeave
        pbpExamNext.BackColor = Color.FromArgb(68, 114, 196)
        pbpExamNext.ForeColor = Color.White
    End Sub

    Private Sub pbpExamList_MouseEnter(sender As Object, e As EventArgs) Handles pbpExamList.MouseEnter
        pbpExamList.BackColor = Color.FromArgb(143, 170, 220)
        pbpExamList.ForeColor = Color.White

    End Sub

    Private Sub pbpExamList_MouseLeave(sender As Object, e As EventArgs) Handles pbpExamList.MouseLeave
        pbpExamList.BackColor = Color.FromArgb(68, 114, 196)
        pbpExamList.ForeColor = Color.White
    End Sub

    ''' <summary>
    ''' The CheckBlue icon is recoloured together with its button so that it blends into the hover
    ''' background.
    ''' </summary>
    Private Sub pbpKanryo_MouseEnter(sender As Object, e As EventArgs) Handles pbpKanryo.MouseEnter
        pbpKanryo.BackColor = Color.FromArgb(245, 245, 245)
        CheckBlue.BackColor = Color.FromArgb(245, 245, 245)
    End Sub

    Private Sub pbpKanryo_MouseLeave(sender As Object, e As EventArgs) Handles pbpKanryo.MouseLeave
        pbpKanryo.BackColor = Color.FromArgb(235, 235, 235)
        CheckBlue.BackColor = Color.FromArgb(235, 235, 235)
    End Sub

    ''' <summary>
    ''' The PinBlue icon follows the same pattern, changing colour together with pbpHusen.
    ''' </summary>
    Private Sub pbpHusen_MouseEnter(sender As Object, e As EventArgs) Handles pbpHusen.MouseEnter
        pbpHusen.BackColor = Color.FromArgb(245, 245, 245)
        PinBlue.BackColor = Color.FromArgb(245, 245, 245)
    End Sub

    Private Sub pbpHusen_MouseLeave(sender As Object, e As EventArgs) Handles pbpHusen.MouseLeave
        pbpHusen.BackColor = Color.FromArgb(235, 235, 235)
        PinBlue.BackColor = Color.FromArgb(235, 235, 235)
    End Sub

    ''' <summary>
    ''' The four overview and task navigation buttons turn white on hover and return to a pale blue
    ''' afterwards.
    ''' </summary>
    Private Sub pbpPreOverview_MouseEnter(sender As Object, e As EventArgs) Handles pbpPreOverview.MouseEnter
        pbpPreOverview.BackColor = Color.White
    End Sub

    Private Sub pbpPreOverview_MouseLeave(sender As Object, e As EventArgs) Handles pbpPreOverview.MouseLeave
        pbpPreOverview.BackColor = Color.FromArgb(213, 226, 244)
    End Sub

    Private Sub pbpNextOverview_MouseEnter(sender As Object, e As EventArgs) Handles pbpNextOverview.MouseEnter
        pbpNextOverview.BackColor = Color.White
    End Sub

    Private Sub pbpNextOverview_MouseLeave(sender As Object, e As EventArgs) Handles pbpNextOverview.MouseLeave
        pbpNextOverview.BackColor = Color.FromArgb(213, 226, 244)
    End Sub

    Private Sub pbpPreTask_MouseEnter(sender As Object, e As EventArgs) Handles pbpPreTask.MouseEnter
        pbpPreTask.BackColor = Color.White
    End Sub

    Private Sub pbpPreTask_MouseLeave(sender As Object, e As EventArgs) Handles pbpPreTask.MouseLeave
        pbpPreTask.BackColor = Color.FromArgb(213, 226, 244)
    End Sub

    Private Sub pbpNextTask_MouseEnter(sender As Object, e As EventArgs) Handles pbpNextTask.MouseEnter
        pbpNextTask.BackColor = Color.White
    End Sub

    Private Sub pbpNextTask_MouseLeave(sender As Object, e As EventArgs) Handles pbpNextTask.MouseLeave
        pbpNextTask.BackColor = Color.FromArgb(213, 226, 244)
    End Sub

    ''' <summary>
    ''' Resetting the layout only delegates to _TileForms.
    ''' </summary>
    Private Sub ResetForm_Click(sender As Object, e As EventArgs) Handles ResetForm.Click
        _TileForms()
    End Sub

    Private Sub velrovikExam_ResizeBegin(sender As Object, e As EventArgs) Handles Me.ResizeBegin
        Dim Dpi2 As Double = Math.Truncate(Dpi * 100) / 100

        ' Only the expanded state locks the minimum height at Dpi*150, which stops a drag from
        ' shrinking it below that height; a collapsed form keeps its minimum. With Dpi = 1.25,
        ' 187.5 rounds to 188.
        If Height >= CInt(Dpi * 150) Then
            Me.MinimumSize = New System.Drawing.Size(Width, Dpi * 150)
        End If

    End Sub

    Private Sub velrovikExam_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown

        ' A press in the top 5 pixels of the client area, with X inside the form width, starts the
        ' custom top-edge resize. The mouse button pressed is not checked.
        If e.Location.Y <= 5 Then
            If e.Location.X >= 0 AndAlso e.Location.X <= Width Then
                _IsResize = True
                Cursor = Cursors.SizeNS
                Return
            End If
        End If
        _IsResize = False
        Cursor = Cursors.Default

    End Sub

    Private Sub velrovikExam_MouseUp(sender As Object, e As MouseEventArgs) Handles Me.MouseUp

        ' Releasing the mouse always ends a drag, wherever the pointer is.
        _IsResize = False
        Cursor = Cursors.Default

    End Sub

    Private Sub velrovikExam_MouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave

        ' Leaving the form also ends a drag, so _IsResize cannot stay set once the pointer is
        ' outside the form.
        _IsResize = False
        Cursor = Cursors.Default

    End Sub

    Private Sub velrovikExam_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove

        ' While dragging, e.Location.Y is relative to the client top and is negative above the
        ' form. For example, Height 200 and Y = -20 give hWork = 220, and Top moves up by 20, so
        ' the bottom edge stays where it was.
        If _IsResize = True Then
            Cursor = Cursors.SizeNS

            Dim hWork As Integer = Height + (e.Location.Y * -1)

            ' A move that would fall outside the MinimumSize and MaximumSize heights is ignored,
            ' and the form keeps its current size and position.
            If hWork < MinimumSize.Height OrElse MaximumSize.Height < hWork Then
                Return
            End If

            Me.Top += e.Location.Y
            Me.Height = hWork
            Return
        End If

        ' When no drag is in progress, the resize cursor only marks the 5-pixel grab zone under
        ' the pointer.
        If e.Location.Y <= 5 Then
            If e.Location.X >= 0 AndAlso e.Location.X <= Width Then
                Cursor = Cursors.SizeNS
                Return
            End If
        End If

        Cursor = Cursors.Default

    End Sub

    Public Enum ReviewModes
        None = 0
        Miss = 1
        CheckOn = 2
        CheckOff = 3
        Number = 4
        Mark = 5
        Pertask = 6
        Project = 7
    End Enum
#Region "注意用紙"
    ''' <summary>
    ''' Each labelConfig starts with SizeLv 1 and its own empty ULPosList, so instances never share
    ''' list entries.
    ''' </summary>
    Public Class labelConfig
        Property SizeLv As Integer = 1
        Property ULPosList As New List(Of ULPos)
    End Class
    Public Class ULPos
        Property StPos As Integer
        Property Len As Integer
        Property CopyWord As String
    End Class
#End Region

End Class
#Region "WDの強制折り返し工程の修正機能"
''' <summary>
''' ToolboxItem(True) lets the designer offer this label in the toolbox.
''' </summary>
<System.ComponentModel.ToolboxItem(True)>
Public Class LineSpacingLabel
    Inherits Label
    ''' <summary>
    ''' The extra gap in pixels added below each line, on top of the font's own line height.
    ''' </summary>
    Private lineSpacing As Integer = 5 ' デフォルトの行間

    ''' <summary>
    ''' Invalidate is not called here, so the new spacing appears only at the next repaint.
    ''' </summary>
    Public Sub SetLineSpacing(lineSpacing As Integer)
        Me.lineSpacing = lineSpacing
    End Sub

    ''' <summary>
    ''' The base OnPaint is not called, so the Label's own text drawing and Paint event subscribers
    ''' are skipped. Text is always drawn in black from x = 0, and ForeColor and TextAlign are
    ''' ignored.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' Splitting is done only on CR+LF, so a lone LF stays inside one drawn line.
        Dim lines As String() = Split(Me.Text, ControlChars.NewLine)
        Dim yOffset As Integer = 0

        For i As Integer = 0 To lines.Length - 1
            e.Graphics.DrawString(lines(i), Me.Font, Brushes.Black, New Point(0, yOffset))
            ' CInt rounds the running offset after each line. For example, a font height of 16.3
            ' with spacing 5 gives offsets of 0, 21 and then 42.
            yOffset = CInt(yOffset + (Me.Font.GetHeight() + lineSpacing))
        Next
    End Sub

End Class
#End Region
