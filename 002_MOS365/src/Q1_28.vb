' Declares a Q1Base subclass that adds only its own logger.
Imports log4net

Public Class Q1_28
    Inherits Q1Base
    Dim logger As ILog = LogManager.GetLogger("LQ128")

    Public Sub New()
    End Sub

End Class
