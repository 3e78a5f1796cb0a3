' Reads a PDF file and records, for each page, the text drawn by its Tj and TJ operators as a
' string of decimal byte values. GetPdfData first resets every property through Clear. It then
' parses each page's content stream and passes it to the recursive ExtractText iterator, whose
' strings are encoded and joined per page. Results live in the instance properties, so each call
' replaces what an earlier call stored.
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.Content
Imports PdfSharp.Pdf.Content.Objects
Imports PdfSharp.Pdf.IO
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices
Imports System.Text

Public Class clsPdfData
#Region "プロパティ"

    Public Property FileName As String = String.Empty
    Public Property Page As Integer = 0
    ''' <summary>
    ''' Holds one entry per page in page order, so index i matches page i; a page with no matching
    ''' text gives an empty string.
    ''' </summary>
    Public Property BinaryString As New List(Of String)
    Public Property IsExists As Boolean = False
#End Region
    ' PDF文字列一覧取得
    Public Sub GetPdfData(ByVal file As String)
        Me.Clear()
        Me.FileName = file
        Me.IsExists = System.IO.File.Exists(file)

        ' A missing file leaves Page at 0 and the list empty, but FileName still holds the path
        ' that was asked for.
        If Not Me.IsExists Then Exit Sub

        Using doc = PdfReader.Open(file, PdfDocumentOpenMode.[ReadOnly])
            Me.Page = doc.PageCount
            For i As Integer = 0 To doc.PageCount - 1
                ' PDF文字列
                Dim stringData As New StringBuilder()

                Dim cObject = ContentReader.ReadContent(doc.Pages(i))
                Dim texts = Me.ExtractText(cObject)
                For Each s As String In texts
                    ' いったんバイナリに変換
                    Dim b = Encoding.BigEndianUnicode.GetBytes(s)
                    For Each c In b
                        ' バイナリ文字列に変換し連結格納
                        stringData.Append(Convert.ToString(c))
                    Next
                Next

                Me.BinaryString.Add(stringData.ToString())
            Next
        End Using
    End Sub
    ' 情報クリア
    Public Sub Clear()
        Me.FileName = String.Empty
        Me.Page = 0
        Me.BinaryString.Clear()
        Me.IsExists = False
    End Sub
    ''' <summary>
    ''' Walks the content tree depth first and yields strings in the order they appear. Only
    ''' operands of Tj and TJ are searched. Anything that is not a string, a sequence or one of
    ''' those operators, such as the spacing numbers inside a TJ array, yields nothing.
    ''' </summary>
    Private Iterator Function ExtractText(_cObject As CObject) As IEnumerable(Of String)
        If TypeOf _cObject Is COperator Then
            Dim op = DirectCast(_cObject, COperator)
            If op.OpCode.Name = "Tj" OrElse op.OpCode.Name = "TJ" Then
                For Each cOperand In op.Operands
                    For Each txt In ExtractText(cOperand)
                        Yield txt
                    Next
                Next
            End If
        ElseIf TypeOf _cObject Is CSequence Then
            Dim seq = DirectCast(_cObject, CSequence)
            For Each element In seq
                For Each txt In ExtractText(element)
                    Yield txt
                Next
            Next
        ElseIf TypeOf _cObject Is CString Then
            Dim str = DirectCast(_cObject, CString)
            Yield str.Value
        End If
    End Function
End Class
