' Declares grader Q5_24 with its own logger and no overrides.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.Word

Public Class Q5_24
    Inherits Q5Base

    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ524")

End Class
