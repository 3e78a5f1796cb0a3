''' <summary>
''' Subclass of Q4Base whose constructor sets a private log4net logger named "LQ429".
''' </summary>
Public Class Q4_29
    Inherits Q4Base
    Private logger As log4net.ILog
    Sub New()
        logger = log4net.LogManager.GetLogger("LQ429")
    End Sub
End Class
