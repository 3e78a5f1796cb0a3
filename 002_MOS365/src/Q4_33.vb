' Adds only a named logger to Q4Base and overrides nothing.
Imports log4net
Imports Word = Microsoft.Office.Interop.Word
''' <summary>
''' 新規でドキュメントに表を作成
''' </summary>
Public Class Q4_33
    Inherits Q4Base
    Dim logger As ILog = log4net.LogManager.GetLogger("LQ433")

End Class
