''' <summary>
''' All behavior is inherited from Q5Base; this class adds only its own logger.
''' </summary>
Public Class Q5_27
    Inherits Q5Base

    Dim logger As log4net.ILog = log4net.LogManager.GetLogger("LQ527")

End Class
