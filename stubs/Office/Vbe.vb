' Stand-in for the VBA editor object model (Microsoft.Vbe.Interop): no registry serves the VBE interop assembly,
' so this holds plain classes with only the members the program names. A module keeps the lines given to it.

Namespace Global.Microsoft.Vbe.Interop

    Public Class VBComponents
        Inherits Microsoft.Office.Core.StandInCollection(Of VBComponent)
    End Class

    Public Class VBComponent
        Public Property Name As String
        Public Property CodeModule As New CodeModule
    End Class

    Public Class CodeModule
        Private ReadOnly _Lines As New List(Of String)

        Public ReadOnly Property CountOfLines As Integer
            Get
                Return _Lines.Count
            End Get
        End Property
        ''' <summary>StartLineからCount行(改行でつなぐ)</summary>
        Public ReadOnly Property Lines(StartLine As Integer, Count As Integer) As String
            Get
                Return String.Join(vbCrLf, _Lines.Skip(StartLine - 1).Take(Count))
            End Get
        End Property
        ''' <summary>コードを末尾に加える(改行で行に分ける)</summary>
        Public Sub AddFromString(Code As String)
            _Lines.AddRange(Code.Replace(vbCrLf, vbLf).Split(ChrW(10)))
        End Sub
    End Class

End Namespace
