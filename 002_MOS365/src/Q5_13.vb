Option Explicit On

Imports log4net
Imports Microsoft.Office.Interop

''' <summary>
''' Requires at least one table and checks that, in every table, the first row's HeadingFormat
''' equals 0. A value of 0 means the row is not set to repeat as a header row. The document's
''' WordOpenXML is loaded into an XmlDocument with Word namespaces before the table loop runs.
''' </summary>
Public Class Q5_13
    Inherits Q5Base

    Dim logger As log4net.ILog = log4net.LogManager.GetLogger("LQ513")

    Protected Overrides Function Mark() As Boolean

        Dim lst As New clsResult()

        logger.Info("QE01")
        Try
            If App.ActiveDocument.Tables.Count >= 1 Then
                Dim wordOpenXML As New Xml.XmlDocument()
                Dim nameTable As Xml.XmlNameTable = wordOpenXML.NameTable
                Dim nsmgr As Xml.XmlNamespaceManager = New Xml.XmlNamespaceManager(nameTable)
                clsXml.AddNamespace(nsmgr) ' 名前空間マネージャにWordの名前空間を追加
                wordOpenXML.LoadXml(App.ActiveDocument.WordOpenXML)

                With App.ActiveDocument
                    For Each tbl As Word.Table In .Tables
                        ' HeadingFormat reports True as -1. Comparing with 0 passes only when the
                        ' row is plainly not a repeating heading; True or a mixed value fails.
                        lst.AddResult(tbl.Rows.Item(1).HeadingFormat = 0)

                    Next
                End With

            Else
                lst.AddResult(False)
            End If

        Catch ex As Exception
            logger.Warn("QE03")
            lst.AddResult(False)
        End Try
        logger.Info("QE02")

        Return lst.IsRight

    End Function

End Class
