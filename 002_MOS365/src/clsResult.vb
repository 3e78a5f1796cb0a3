''' <summary>
''' Tracks whether a question is right or wrong across several checks. A single miss makes the whole
''' result Miss until Clear resets it to None.
''' </summary>
Public Class clsResult
    Public Enum ResultTypes As Short
        None
        Right
        Miss
    End Enum

    Private _Result As ResultTypes

    Public Shared Function CResult(result As Boolean) As clsResult.ResultTypes
        If result = True Then
            Return ResultTypes.Right
        Else
            Return ResultTypes.Miss
        End If
    End Function

    Public ReadOnly Property IsRight() As Boolean
        Get
            If _Result = ResultTypes.Right Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property


    Public Function Clear() As ResultTypes
        _Result = ResultTypes.None
        Return _Result
    End Function

    Public Function AddResult(result As Boolean) As ResultTypes
        ' Right is set only from None, so a Miss is never turned back. The inputs true, false,
        ' true give Right, Miss, Miss.
        If result = True And _Result = ResultTypes.None Then
            _Result = ResultTypes.Right
        Else
            If result = False Then
                _Result = ResultTypes.Miss
            End If
        End If
        Return _Result
    End Function
End Class
