''' <summary>
''' Holds a rectangle as double-precision position and size fields. Left and Top are property
''' aliases that read and write the same X and Y fields, so setting either name changes both.
''' </summary>
Friend Class RectangleD
    Public X As Double
    Public Y As Double
    Public Width As Double
    Public Height As Double

    Public Property Left As Double
        Get
            Return X
        End Get
        Set(value As Double)
            X = value
        End Set
    End Property

    Public Property Top As Double
        Get
            Return Y
        End Get
        Set(value As Double)
            Y = value
        End Set
    End Property

    Public Sub New(ByVal newX As Double, ByVal newY As Double, ByVal newWidth As Double, ByVal newHeight As Double)
        X = newX
        Y = newY
        Width = newWidth
        Height = newHeight
    End Sub
End Class
