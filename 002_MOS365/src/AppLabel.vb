' Extends Label so that its protected DoubleBuffered setting can be read and changed from outside
' through a public property.
Option Explicit On
Imports System.Windows.Forms

''' <summary>
''' Labelコントロールを継承して独自拡張したコントロール
''' </summary>
<System.ComponentModel.ToolboxItem(True)>
Public Class AppLabel
    Inherits Label

    ''' <summary>
    ''' DoubleBuffered書き換え(リフレクション用)
    ''' </summary>
    Public Property AppDoubleBuffered() As Boolean
        Get
            Return Me.DoubleBuffered
        End Get
        Set(ByVal value As Boolean)
            Me.DoubleBuffered = value
        End Set
    End Property

End Class
