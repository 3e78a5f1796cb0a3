' Grades an inserted table. The document's third table must have 3 columns and 12 rows, and its
' first row must hold three given headings with every other cell empty. The table must also begin
' after a known piece of body text.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Word

Imports log4net

Public Class Q1_10
    Inherits Q1Base
    Private logger As ILog = LogManager.GetLogger("LQ110")

    Public Sub New()

    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        logger.Info("QE01")

        Try
            Dim doc As Document = _Word.App.ActiveDocument

            If doc.Tables.Count >= 3 Then

                Dim tb3 As Table = doc.Tables(3)
                result.AddResult(tb3.Columns.Count = 3)
                result.AddResult(tb3.Rows.Count = 12)

                If result.IsRight Then
                    ' In Range.Text every cell and row end is vbCr followed by ChrW(7), so
                    ' splitting on vbCr and removing ChrW(7) gives one string per cell plus
                    ' row-end entries. Entries 0 to 2 are the header cells, and every later entry,
                    ' including row ends, must be empty.
                    Dim ary() As String = Split(tb3.Range.Text, vbCr)
                    Dim idx As Integer

                    For idx = 0 To ary.Length - 1
                        ary(idx) = ary(idx).Replace(ChrW(7), "")
                        Select Case idx
                            Case 0
                                result.AddResult(ary(idx) = "場所")
                            Case 1
                                result.AddResult(ary(idx) = "内容")
                            Case 2
                                result.AddResult(ary(idx) = "確認日")
                            Case Else
                                result.AddResult(ary(idx) = "")
                        End Select
                    Next

                    ' idx now holds the character offset of the marker text in the whole document;
                    ' -1 fails, otherwise the table's Start must lie after it.
                    idx = doc.Range.Text.IndexOf("防犯の落とし穴は")
                    result.AddResult(idx >= 0 AndAlso tb3.Range.Start > idx)

                Else
                    result.AddResult(False)
                End If

            Else
                result.AddResult(False)

            End If

        Catch ex As Exception
            logger.Warn("QE03")
            result.AddResult(False)
        End Try

        logger.Info("QE02")
        Return result.IsRight
    End Function


End Class
