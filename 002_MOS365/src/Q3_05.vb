''' <summary>
''' Declares only its own logger. Every other member is inherited from Q3Base.
''' </summary>
Public Class Q3_05
    Inherits Q3Base
    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ305")

End Class
