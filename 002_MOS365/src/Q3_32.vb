''' <summary>
''' Declares a Q3Base question holding only a named logger; all behaviour is inherited.
''' </summary>
Public Class Q3_32
    Inherits Q3Base

    Dim logger As log4net.ILog = log4net.LogManager.GetLogger("LQ332")

End Class
