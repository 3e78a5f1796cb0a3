''' <summary>
''' Extends Q5Base, adding only a private instance log4net logger named LQ530.
''' </summary>
Public Class Q5_30
    Inherits Q5Base

    Dim logger As log4net.ILog = log4net.LogManager.GetLogger("LQ530")

End Class
