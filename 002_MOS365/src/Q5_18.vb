' Declares grader Q5_18 with its own logger and no overrides.
Imports Microsoft.Office.Interop.Word

Public Class Q5_18
    Inherits Q5Base

    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ518")

End Class
