''' <summary>
''' Declares a Q3Base question holding only a named logger; all behaviour is inherited.
''' </summary>
Public Class Q3_34
    Inherits Q3Base

    Dim logger As log4net.ILog = log4net.LogManager.GetLogger("LQ334")

End Class
