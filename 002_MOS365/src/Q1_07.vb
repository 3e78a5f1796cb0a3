' Grades table dimensions. In every table with four rows and two columns, each row must be exactly
' 34 points high. Every other table must have no row of that height, and no column in any table
' may be 34 wide.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Word

Imports log4net

Public Class Q1_07
    Inherits Q1Base
    Private logger As ILog = LogManager.GetLogger("LQ107")

    Public Sub New()

    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        logger.Info("QE01")

        Try
            Dim doc As Document = _Word.App.ActiveDocument

            For Each tb As Table In doc.Tables
                ' Tables are told apart only by size, so every 4x2 table is held to the 34-point
                ' rule. A document with no tables adds no results.
                If tb.Rows.Count = 4 AndAlso tb.Columns.Count = 2 Then

                    For i As Integer = 1 To tb.Rows.Count
                        result.AddResult(tb.Rows(i).Height = 34)
                    Next

                    For i As Integer = 1 To tb.Columns.Count
                        result.AddResult((tb.Columns(i).Width) <> 34)
                    Next
                Else

                    For i As Integer = 1 To tb.Rows.Count
                        result.AddResult((tb.Rows(i).Height) <> 34)
                    Next

                    For i As Integer = 1 To tb.Columns.Count
                        result.AddResult((tb.Columns(i).Width) <> 34)
                    Next
                End If
            Next
        Catch ex As Exception
            logger.Warn("QE03")
            result.AddResult(False)
        End Try

        logger.Info("QE02")
        Return result.IsRight
    End Function
End Class
