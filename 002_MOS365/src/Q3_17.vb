' Checks the document's first table. It must have 3 columns and 23 rows, cells 5 and 57 must both
' lie in column 1, and a repeating header row must exist. With no table, or on any exception, a
' single False is recorded.
Imports System.Xml

Public Class Q3_17
    Inherits Q3Base

    Private logger As log4net.ILog

    Public Sub New()
        logger = log4net.LogManager.GetLogger("LQ316")
    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim objResult As New clsResult
        logger.Info("QE01")
        Try
            Dim doc As Microsoft.Office.Interop.Word.Document = _Word.App.ActiveDocument
            Dim bHeader As Boolean = False

            If doc.Tables.Count >= 1 Then
                With doc.Tables(1)
                    objResult.AddResult(.Columns.Count = 3)
                    objResult.AddResult(.Rows.Count = 23)
                    ' Cells are counted row by row. With three cells in every row, cell 5 would
                    ' sit in column 2, so finding column 1 there means earlier rows hold fewer
                    ' cells, as after merging.
                    If .Range.Cells(5).ColumnIndex = 1 And .Range.Cells(57).ColumnIndex = 1 Then
                        objResult.AddResult(True)
                    Else
                        objResult.AddResult(False)
                    End If
                    ' WordOpenXML returns the whole document as one XML string, so the tblHeader
                    ' search below covers every table, not only table 1.
                    Dim doc2 As New XmlDocument()
                    doc2.LoadXml(_Word.App.ActiveDocument.WordOpenXML)
                    'Search <w:tblHeader/> element of WordprocessingML
                    If doc2.GetElementsByTagName("w:tblHeader").Count > 0 Then
                        bHeader = True
                    End If
                    objResult.AddResult(bHeader)
                End With
            Else
                objResult.AddResult(False)
            End If
        Catch ex As Exception
            logger.Warn("QE03")
            objResult.AddResult(False)
        End Try
        logger.Info("QE02")
        Return objResult.IsRight

    End Function

End Class
