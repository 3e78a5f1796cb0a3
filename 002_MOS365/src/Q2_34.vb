''' <summary>
''' Q2Base subclass that adds only its own logger named LQ234.
''' </summary>
Public Class Q2_34
    Inherits Q2Base
    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ234")

End Class
