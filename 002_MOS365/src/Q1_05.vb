' Declares a Q1Base subclass that adds only a named logger and overrides nothing.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Word

Imports log4net

Public Class Q1_05
    Inherits Q1Base
    Private logger As ILog = LogManager.GetLogger("LQ105")

    Public Sub New()

    End Sub

End Class
