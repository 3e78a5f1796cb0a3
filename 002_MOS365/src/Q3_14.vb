''' <summary>
''' Declares only its own logger and inherits all grading behaviour from Q5Base.
''' </summary>
Public Class Q3_14
  Inherits Q5Base
  Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ520")

End Class
