Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Word

Imports log4net

''' <summary>
''' Extends Q1Base, adding only a log4net logger named "LQ106" and an empty constructor.
''' </summary>
Public Class Q1_06
    Inherits Q1Base
    Private logger As ILog = LogManager.GetLogger("LQ106")

    Public Sub New()

    End Sub

End Class
