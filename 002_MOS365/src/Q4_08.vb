' Defines a Q4Base subclass that declares only its own log4net logger. It overrides nothing, so
' its grading and setup behave as inherited from Q4Base.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Word
Imports Microsoft.Office.Interop.Word.WdSaveOptions
Imports Microsoft.Office.Interop.Word.WdParagraphAlignment
Imports Microsoft.Office.Interop.Word.WdOrientation
Imports Microsoft.Office.Interop.Word.WdSeekView
Imports Microsoft.Office.Interop.Word.WdInformation
Imports Microsoft.Office.Interop.Word.WdCollapseDirection
Imports Microsoft.Office.Interop.Word.WdUnits
Imports Microsoft.Office.Interop.Word.WdStatistic
Imports Microsoft.Office.Interop.Word.WdBreakType
Imports Microsoft.Office.Interop.Word.WdFieldType
Imports Microsoft.VisualBasic.FileIO

Public Class Q4_08
    Inherits MOS365.Q4Base

    ''' <summary>
    ''' This instance field is created with each Q4_08 object. Its name, LQ408, follows the same
    ''' pattern as the loggers of the other Q4 classes.
    ''' </summary>
    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ408")

End Class
