''' <summary>
''' Declares only a logger and no Mark override.
''' </summary>
Public Class Q1_20
    Inherits Q1Base
    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ120")


End Class
