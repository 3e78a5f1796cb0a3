''' <summary>
''' Subclass of Q1Base that only adds a private log4net logger named "LQ125".
''' </summary>
Public Class Q1_25
    Inherits Q1Base
    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ125")

End Class
