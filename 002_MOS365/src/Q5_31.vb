''' <summary>
''' Extends Q5Base, adding only a private instance log4net logger named LQ531.
''' </summary>
Public Class Q5_31
    Inherits Q5Base

    Dim logger As log4net.ILog = log4net.LogManager.GetLogger("LQ531")

End Class
