' Extends Panel so that a child control taking focus leaves the scroll position alone, and so that
' wheel turns on the owning form scroll this panel vertically. SyncMouseWheel must be called once
' the panel is on a form. It looks the form up and caches it, then attaches or detaches
' form_MouseWheel, and the flag stops a handler from being added twice.
Option Explicit On
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' Panelコントロールを継承して独自拡張したコントロール
''' </summary>
<System.ComponentModel.ToolboxItem(True)>
Public Class AppPanel
    Inherits Panel

    ''' <summary>
    ''' スクロールポイント（フッター表示時などに固定Positionセットする用）
    ''' </summary>
    Protected Overrides Function ScrollToControl(ByVal activeControl As System.Windows.Forms.Control) As System.Drawing.Point
        ' Returning the current position keeps the view where it is, instead of scrolling the
        ' newly active control into view.
        Return Me.AutoScrollPosition
    End Function

    ''' <summary>
    ''' Delta量
    ''' </summary>
    Public StaticVScrollDelta As Integer = 0

    ''' <summary>
    ''' Mousewheel同期フラグ
    ''' </summary>
    Private _IsSyncMouseWheel As Boolean = False

    ''' <summary>
    ''' Mousewheel中かどうか取得
    ''' </summary>
    Public ReadOnly Property GetSyncMouseWheel() As Boolean
        Get
            Return _IsSyncMouseWheel
        End Get
    End Property

    ''' <summary>
    ''' 親フォーム
    ''' </summary>
    Private _parentForm As Form = Nothing

    ''' <summary>
    ''' MouseWheel同期操作
    ''' </summary>
    Public Sub SyncMouseWheel(Optional ByVal syncOn As Boolean = True)
        ' The form is looked up only once; if FindForm still returns Nothing, no handler is added
        ' or removed.
        If IsNothing(_parentForm) Then
            _parentForm = Me.FindForm()
        End If
        If Not IsNothing(_parentForm) Then
            If syncOn AndAlso Not _IsSyncMouseWheel Then
                AddHandler _parentForm.MouseWheel, AddressOf Me.form_MouseWheel
                _IsSyncMouseWheel = True
            ElseIf Not syncOn AndAlso _IsSyncMouseWheel Then
                RemoveHandler _parentForm.MouseWheel, AddressOf Me.form_MouseWheel
                _IsSyncMouseWheel = False
            End If
        End If
    End Sub
    Private Sub form_MouseWheel(sender As Object, e As MouseEventArgs)
        Dim panelH As Integer = StaticVScrollDelta
        If panelH = 0 Then
            ' When no fixed step is set, a quarter of the client height is used; for example, 400
            ' pixels gives a step of 100.
            panelH = CInt(Me.ClientSize.Height / 4)
        End If

        If e.Delta < 0 Then
            panelH = panelH * -1
        ElseIf e.Delta = 0 Then
            panelH = 0
        End If

        ' A positive Delta (wheel up) subtracts the step, moving toward the top, and the result is
        ' clamped to the scrollbar range.
        Dim scrollPos As Integer = Me.VerticalScroll.Value - panelH
        If Me.VerticalScroll.Minimum > scrollPos Then
            scrollPos = Me.VerticalScroll.Minimum
        ElseIf Me.VerticalScroll.Maximum < scrollPos Then
            scrollPos = Me.VerticalScroll.Maximum
        End If

        Me.AutoScrollPosition = New Point(Me.HorizontalScroll.Value, scrollPos)
    End Sub

End Class
