''' <summary>
''' Declares only a named logger and adds no behaviour to Q1Base.
''' </summary>
Public Class Q1_34
    Inherits Q1Base

    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ134")

End Class
