''' <summary>
''' Declares a Q4Base question holding only a named logger; everything else is inherited.
''' </summary>
Public Class Q4_01
    Inherits Q4Base

    Dim logger As log4net.ILog = log4net.LogManager.GetLogger("LQ324")

End Class
