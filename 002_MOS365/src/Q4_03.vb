' Declares a Q4Base question holding only a named logger; everything else is inherited.
Imports Microsoft.Office.Interop.Word

Public Class Q4_03
    Inherits Q4Base

    Dim logger As log4net.ILog = log4net.LogManager.GetLogger("LQ327")

End Class
