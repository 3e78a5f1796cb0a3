' Reads the Keywords built-in property of the active document and records whether it equals the
' expected word. Any failure to read it records False.
Imports Microsoft.Office.Interop

Public Class Q3_20
    Inherits Q3Base

    Private logger As log4net.ILog

    Public Sub New()
        logger = log4net.LogManager.GetLogger("LQ323")
    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim objResult As New clsResult
        logger.Info("QE01")
        Try
            Dim objBuiltInDocProps
            objBuiltInDocProps = _Word.App.ActiveDocument.BuiltInDocumentProperties

            Dim bx As Integer = Word.WdBuiltInProperty.wdPropertyKeywords
            Dim sName As String = [Enum].GetName(GetType(Word.WdBuiltInProperty), bx)
            ' The property collection is held as Object, so Item and Value are resolved by late
            ' binding. Item takes the numeric wdPropertyKeywords value, and Value is converted to
            ' String on assignment.
            Dim strKeywordsValue As String = objBuiltInDocProps.Item(CInt(Word.WdBuiltInProperty.wdPropertyKeywords)).Value

            objResult.AddResult(strKeywordsValue = "岡山")

        Catch ex As Exception
            logger.Warn("QE03")
            objResult.AddResult(False)
        End Try
        logger.Info("QE02")
        Return objResult.IsRight

    End Function

End Class
