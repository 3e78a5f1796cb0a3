''' <summary>
''' Adds only a named logger to Q2Base, overriding nothing.
''' </summary>
Public Class Q2_26
  Inherits Q2Base
  Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ226")

End Class
