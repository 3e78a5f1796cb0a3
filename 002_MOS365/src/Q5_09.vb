Option Explicit On

Imports log4net
Imports Microsoft.Office.Interop

''' <summary>
''' Declares only a logger. Mark is not overridden here, so Q5Base's behaviour applies.
''' </summary>
Public Class Q5_09
    Inherits Q5Base

    Dim logger As log4net.ILog = log4net.LogManager.GetLogger("LQ509")

End Class
