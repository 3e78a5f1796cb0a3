' Stand-in for the Office core object model (Microsoft.Office.Core): no registry serves the Office interop
' assemblies, so this holds plain classes with only the members the program names. Members keep what is set on them.

Namespace Global.Microsoft.Office.Core

    ''' <summary>
    ''' 1-based collection behind every collection of the stand-in (Word, Office core, VBE).
    ''' Item(index) takes a position, an enum value or a name; Add puts an item at the end.
    ''' </summary>
    Public Class StandInCollection(Of T As {Class, New})
        Implements IEnumerable(Of T)

        Protected ReadOnly _Items As New List(Of T)
        ''' <summary>Trueなら末尾より先の番号を読むとその番号まで項目を作る(Headers(wdHeaderFooterPrimary)など固定の項目)</summary>
        Protected _AutoCreate As Boolean

        Default Public ReadOnly Property Item(Index As Object) As T
            Get
                If TypeOf Index Is String Then
                    For Each x As T In _Items
                        If KeyOf(x) = CStr(Index) Then Return x
                    Next
                    ' An unknown name raises an ArgumentException here, whereas Office reports a
                    ' missing collection member as a COMException.
                    Throw New ArgumentException("The requested member of the collection does not exist.")
                End If
                Dim i As Integer = CInt(Index)
                Do While _AutoCreate AndAlso _Items.Count < i
                    Add()
                Loop
                ' A number past the end or below 1 raises the list's ArgumentOutOfRangeException
                ' rather than the COMException Office raises. For example, Item(3) on a collection
                ' with two items and no auto-create fails here.
                Return _Items(i - 1)
            End Get
        End Property
        Public ReadOnly Property Count As Integer
            Get
                Return _Items.Count
            End Get
        End Property
        ''' <summary>項目を末尾に加える(省略時は新しい項目を作る)</summary>
        Public Overridable Function Add(Optional item As T = Nothing) As T
            If item Is Nothing Then item = New T
            _Items.Add(item)
            Return item
        End Function
        Friend Sub RemoveItem(item As T)
            _Items.Remove(item)
        End Sub
        ''' <summary>名前で探すときの名前(既定はName)</summary>
        Protected Overridable Function KeyOf(item As T) As String
            Return CObj(item).Name
        End Function
        Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
            Return _Items.GetEnumerator()
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _Items.GetEnumerator()
        End Function
    End Class

#Region "CommandBars"
    Public Class CommandBars
        Inherits StandInCollection(Of CommandBar)
        ''' <summary>リボンのコマンドを実行する(スタンドインには実行する画面がない)</summary>
        Public Sub ExecuteMso(idMso As String)
        End Sub
    End Class
    Public Class CommandBar
        Public Property Name As String
        Public Property Controls As New CommandBarControls
    End Class
    Public Class CommandBarControls
        Inherits StandInCollection(Of CommandBarControl)
        Protected Overrides Function KeyOf(item As CommandBarControl) As String
            Return item.Caption
        End Function
    End Class
    Public Class CommandBarControl
        Public Property Caption As String
        Public Property Visible As Boolean
    End Class
    Public Class CommandBarPopup
        Inherits CommandBarControl
        Public Property CommandBar As New CommandBar
    End Class
#End Region

#Region "SmartArt"
    Public Class SmartArt
        Public Property Color As New SmartArtColor
        Public Property Layout As New SmartArtLayout
        Public Property Nodes As New SmartArtNodes
        Public Property QuickStyle As New SmartArtQuickStyle
        Public Property Reverse As MsoTriState
    End Class
    Public Class SmartArtColor
        Public Property Name As String
    End Class
    Public Class SmartArtLayout
        Public Property Category As String
        Public Property Name As String
    End Class
    Public Class SmartArtQuickStyle
        Public Property Name As String
    End Class
    Public Class SmartArtNodes
        Inherits StandInCollection(Of SmartArtNode)
    End Class
    Public Class SmartArtNode
        Public Property Nodes As New SmartArtNodes
        Public Property TextFrame2 As New TextFrame2
    End Class
    Public Class TextFrame2
        Public Property TextRange As New TextRange2
    End Class
    Public Class TextRange2
        Public Property Text As String = ""
    End Class
#End Region

#Region "文書プロパティ・XMLパーツ・図の効果"
    Public Class DocumentProperties
        Inherits StandInCollection(Of DocumentProperty)
    End Class
    Public Class DocumentProperty
        Public Property Name As String
        Public Property Value As Object
    End Class
    Public Class CustomXMLParts
        Inherits StandInCollection(Of CustomXMLPart)
        Protected Overrides Function KeyOf(item As CustomXMLPart) As String
            Return item.Id
        End Function
    End Class
    Public Class CustomXMLPart
        Public Property Id As String
        Public Property XML As String
    End Class
    Public Class PictureEffects
        Inherits StandInCollection(Of PictureEffect)
    End Class
    Public Class PictureEffect
        Public Property Type As MsoPictureEffectType
        Public Property EffectParameters As New EffectParameters
    End Class
    Public Class EffectParameters
        Inherits StandInCollection(Of EffectParameter)
    End Class
    Public Class EffectParameter
        Public Property Name As String
        Public Property Value As Object
    End Class
#End Region

#Region "Enums"
    Public Enum MsoTriState
        msoTrue = -1
        msoFalse = 0
    End Enum
    Public Enum MsoShapeType
        msoInkComment = 23
    End Enum
    Public Enum MsoShadowStyle
        msoShadowStyleOuterShadow = 2
    End Enum
    Public Enum MsoPictureEffectType
        msoEffectBrightnessContrast = 21
    End Enum
#End Region

End Namespace
