' Grading classes for a series of Word practice tasks, each deriving from Q2Base; most override
' Mark to inspect the active document, or a saved PDF, and return a pass/fail verdict. Each Mark
' follows the same pattern: it logs QE01, adds individual check outcomes to a clsResult, logs QE03
' and adds a failure if anything throws, then logs QE02 and returns IsRight. Some classes also
' override BeforeProject, AfterProject and AfterClose to stage supporting files: a schedule PDF
' moved between the desktop study folder and a backup folder under the history path, or a 3D model
' file copied from resources. The isTask flag decides which of two paired classes does the
' staging: Q2_06 and Q2_10 handle the same PDF for opposite flag values, and so do Q2_11 and Q2_15
' for the model file.
Imports MOS365.clsCommon
Imports MOS365.clsMos
Imports MOS365.clsOfficeQuest
Imports MOS365.clsStepPro
Imports System.Math
Imports VBE = Microsoft.Vbe.Interop
Imports S2P = System.String
Imports mso = Microsoft.Office.Core
Imports Word = Microsoft.Office.Interop.Word
Imports Microsoft.VisualBasic.FileIO
Imports MOS365.clsMosBase
Imports System.IO
Imports System.Security.Cryptography.X509Certificates

''' <summary>
''' Checks that the schedule table's heading row is set to repeat. For runs with isTask False, it
''' also restores the schedule PDF before the project and preserves it afterwards.
''' </summary>
Public Class Q2_06
    Inherits Q2Base

    ''' <summary>
    ''' Each class gets a logger named after its question (LQ206 here), so its log lines can be told
    ''' apart from the other graders that log the same QE codes.
    ''' </summary>
    Dim logger As log4net.ILog

    Public Sub New()
        logger = log4net.LogManager.GetLogger("LQ206")
    End Sub

    ''' <summary>
    ''' For non-task runs, this copies the PDF that a previous AfterProject saved into the backup
    ''' folder back to the desktop study folder. File.Copy without an overwrite flag throws if the
    ''' destination already exists, so this depends on the desktop copy having been removed by
    ''' AfterProject or AfterClose.
    ''' </summary>
    Public Overrides Sub BeforeProject(isTask As Boolean)
        MyBase.BeforeProject(isTask)
        If isTask = False Then
            Dim strDstFolder As String = System.IO.Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
            Dim strHistoryFolder As String = System.IO.Path.Combine(GetHistoyFolderPath, "backup")

            Dim strDstPath As String = System.IO.Path.Combine(strDstFolder, "利用予定表.pdf")
            Dim strSrcPath As String = System.IO.Path.Combine(strHistoryFolder, "利用予定表.pdf")

            If System.IO.File.Exists(strSrcPath) Then
                System.IO.File.Copy(strSrcPath, strDstPath)
            End If
        End If
    End Sub

    Public Overrides Sub AfterProject(isTask As Boolean)
        If isTask = False Then
            ' Terminates every process whose name matches one of the two PDF viewer executables,
            ' found through a WMI query, so the PDF is not held open while it is copied and
            ' deleted below. The inner query only confirms that at least one matching process
            ' still exists.
            For Each objPdf In GetObject("winmgmts:root\cimv2").ExecQuery("select * from Win32_Process where Name='AcroRD32.exe' Or Name= 'Acrobat.exe'")
                If GetObject("winmgmts:root\cimv2").ExecQuery("select * from Win32_Process where Name='AcroRD32.exe' Or Name='Acrobat.exe'").count <> 0 Then
                    objPdf.Terminate()
                End If
            Next

            Dim strFolderPath As String = System.IO.Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
            Dim strHistoryFolder As String = System.IO.Path.Combine(GetHistoyFolderPath, "backup")
            Dim strFilePath As String = System.IO.Path.Combine(strFolderPath, "利用予定表.pdf")
            Dim strFilePath2 As String = System.IO.Path.Combine(strHistoryFolder, "利用予定表.pdf")

            ' While the exam has not ended, this moves the learner's PDF into the backup folder.
            ' An older backup is deleted first because File.Copy will not overwrite. The desktop
            ' copy is then removed, so the next BeforeProject restores it from the backup.
            If velrovikExam.ExamEnd = False Then
                If System.IO.File.Exists(strFilePath) Then
                    If System.IO.File.Exists(strFilePath2) Then
                        System.IO.File.Delete(strFilePath2)
                    End If
                    System.IO.File.Copy(strFilePath, strFilePath2)
                    System.IO.File.Delete(strFilePath)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' In no-review or project-review mode, deletes both the desktop PDF and its backup once the
    ''' document is closed. This leaves neither copy behind for a later question.
    ''' </summary>
    Public Overrides Sub AfterClose()
        MyBase.AfterClose()
        If velrovikExam.ReviewMode = velrovikExam.ReviewModes.None OrElse velrovikExam.ReviewMode = velrovikExam.ReviewModes.Project Then
            Dim strFolderPath As String = System.IO.Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
            Dim strHistoryFolder As String = System.IO.Path.Combine(GetHistoyFolderPath, "backup")
            Dim strFilePath As String = System.IO.Path.Combine(strFolderPath, "利用予定表.pdf")
            Dim strFilePath2 As String = System.IO.Path.Combine(strHistoryFolder, "利用予定表.pdf")
            If IO.File.Exists(strFilePath) Then
                System.IO.File.Delete(strFilePath)
            End If
            If IO.File.Exists(strFilePath2) Then
                System.IO.File.Delete(strFilePath2)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works on the document's flat XML package (WordOpenXML) rather than the object model to find
    ''' w:tblHeader, the element that marks a table row as a repeating header.
    ''' </summary>
    Protected Overrides Function Mark() As Boolean
        Dim objResult As New clsResult

        logger.Info("QE01")
        Try
            If App.ActiveDocument.Tables.Count >= 1 Then
                Dim xd As New Xml.XmlDocument
                Dim nt As Xml.XmlNameTable = xd.NameTable
                Dim xnsm As New Xml.XmlNamespaceManager(nt)
                ' The XPath below uses the w: prefix, which only resolves if that prefix is
                ' registered on xnsm; AddNamespace is called for that.
                AddNamespace(xnsm)
                xd.LoadXml(App.ActiveDocument.WordOpenXML)
                With App.ActiveDocument
                    If xd.GetElementsByTagName("w:tblHeader").Count > 0 Then
                        Dim xnlHeader As Xml.XmlNodeList = xd.SelectNodes("//w:tblHeader", xnsm)
                        For Each xnHeader As Xml.XmlNode In xnlHeader
                            ' tblHeader sits in the row properties inside the row element, so
                            ' ParentNode.ParentNode is the row itself. Its InnerText is all cell
                            ' texts run together, compared here with the six column titles
                            ' concatenated. If no header row has this text, the loop adds no
                            ' result.
                            If xnHeader.ParentNode.ParentNode.InnerText = "月日曜日時間行事名備考" Then
                                ' Once the matching header row is found in the XML, the object
                                ' model confirms it by reading HeadingFormat on row 1 of the
                                ' document's second table.
                                With .Tables(2)
                                    objResult.AddResult(.Rows(1).HeadingFormat = True)
                                End With
                                Exit For
                            End If
                        Next
                    Else
                        ' A document with no w:tblHeader element at all counts as a failure.
                        objResult.AddResult(False)
                    End If
                End With
            Else
                objResult.AddResult(False)
            End If
        Catch ex As Exception
            logger.Warn("QE03")
            objResult.AddResult(False)
        End Try

        logger.Info("QE02")
        Return objResult.IsRight
    End Function

End Class


''' <summary>
''' Checks the full text of the schedule table cell by cell against the expected contents.
''' </summary>
Public Class Q2_07
    Inherits Q2Base

    Dim logger As log4net.ILog

    Public Sub New()
        logger = log4net.LogManager.GetLogger("LQ207")
    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim objResult As New clsResult

        logger.Info("QE01")
        Try
            With App.ActiveDocument
                If .Tables.Count >= 1 Then
                    Dim intTable As Integer = 0
                    ' Keeps the last table that is 6 columns by 14 rows. Its cell count must then
                    ' be exactly 84 (14 × 6) before any text is compared; otherwise this block
                    ' adds nothing.
                    For intLoop = 1 To .Tables.Count
                        If .Tables(intLoop).Columns.Count = 6 And .Tables(intLoop).Rows.Count = 14 Then
                            intTable = intLoop
                        End If
                    Next
                    If intTable > 0 Then
                        With .Tables(intTable)
                            If .Range.Cells.Count = 84 Then
                                ' Expected pieces in reading order. Each row gives its six cell
                                ' texts followed by one empty entry for the end-of-row marker,
                                ' which is 14 × 7 = 98 entries. One final empty entry covers the
                                ' text after the last carriage return, making 99 in all.
                                Dim varArr As String() = {"月", "日", "曜日", "時間", "行事名", "備考", "",
                                              "4", "8", "月", "14:00～", "入学式準備", "", "",
                                              "4", "9", "火", "～14:00", "入学式", "", "",
                                              "5", "12", "日", "全日", "市民体育祭バレーボールの部", "もみじ市体育課", "",
                                              "5", "19", "日", "全日", "もみじ町内会運動会", "もみじ市体育課", "",
                                              "5", "31", "金", "17:00～", "地域交流祭準備", "街づくり推進会", "",
                                              "6", "1", "土", "～18:00", "地域交流祭", "街づくり推進会", "",
                                              "6", "22", "土", "全日", "PTAバレーボール大会", "", "",
                                              "10", "25", "金", "13:00～", "もみじ中学校体育祭準備", "", "",
                                              "10", "26", "土", "全日", "もみじ中学校体育祭", "", "",
                                              "10", "27", "日", "全日", "もみじ中学校体育祭予備日", "", "",
                                              "10", "28", "月", "全日", "もみじ中学校体育祭予備日", "", "",
                                              "11", "14", "木", "16:00～", "もみじ中学校音楽祭準備", "", "",
                                              "11", "15", "金", "～18:00", "もみじ中学校音楽祭", "", "", ""}

                                ' In table text, each cell and each row end is terminated by a
                                ' carriage return followed by Chr(7). Splitting on vbCr therefore
                                ' leaves that Chr(7) at the start of every piece after the first.
                                Dim varArr2 As String() = Split(.Range.Text, vbCr)
                                For intLoop As Integer = 0 To varArr2.Length - 1
                                    ' Stripping Chr(7) turns the row-end pieces into empty strings
                                    ' that match the empty entries in varArr. If the split yields
                                    ' more than 99 pieces, indexing varArr throws, and the catch
                                    ' records a failure.
                                    varArr2(intLoop) = varArr2(intLoop).Replace(Chr(7), "")
                                    objResult.AddResult(varArr2(intLoop) = varArr(intLoop))
                                Next
                            End If
                        End With
                    Else
                        objResult.AddResult(False)
                    End If
                Else
                    objResult.AddResult(False)
                End If
            End With
        Catch ex As Exception
            logger.Warn("QE03")
            objResult.AddResult(False)
        End Try

        logger.Info("QE02")
        Return objResult.IsRight
    End Function

End Class


''' <summary>
''' Only creates its named logger; everything else is inherited from Q2Base unchanged.
''' </summary>
Public Class Q2_08
    Inherits Q2Base

    Dim logger As log4net.ILog

    Public Sub New()
        logger = log4net.LogManager.GetLogger("LQ208")
    End Sub

End Class


Public Class Q2_09
    Inherits Q2Base

    Dim logger As log4net.ILog

    Public Sub New()
        logger = log4net.LogManager.GetLogger("LQ209")
    End Sub

    ''' <summary>
    ''' Searches the shapes in the first section's primary header for a watermark shape, identified
    ''' by the name fragment, whose text-effect text equals the expected word. It then checks that
    ''' shape's rotation of 315 degrees, its fore and back fill RGB values and its font name.
    ''' </summary>
    Protected Overrides Function Mark() As Boolean
        Dim objResult As New clsResult

        logger.Info("QE01")
        Try
            Dim objSec As Word.Section = App.ActiveDocument.Sections(1)
            Dim blnChk As Boolean = False

            Dim ws As Word.Shape
            For Each ws In objSec.Headers(Word.WdHeaderFooterIndex.wdHeaderFooterPrimary).Shapes
                If InStr(ws.Name, "PowerPlusWaterMarkObject") > 0 Then
                    With ws
                        If .TextEffect.Text = "サンプル" Then
                            objResult.AddResult(.Rotation = 315)
                            objResult.AddResult(.Fill.ForeColor.RGB = 12632256)
                            objResult.AddResult(.Fill.BackColor.RGB = 16777215)
                            objResult.AddResult(.TextEffect.FontName = "ＭＳ 明朝")
                            blnChk = True
                        End If
                    End With
                End If
            Next

            ' The page background is checked only if the watermark was found. Otherwise this block
            ' adds no results.
            If blnChk = True Then
                With App.ActiveDocument.Background
                    ' The background fill must use theme colour Accent 5 with TintAndShade 0.8, be
                    ' visible, and give the exact RGB value compared below.
                    objResult.AddResult(.Fill.ForeColor.ObjectThemeColor = Word.WdThemeColorIndex.wdThemeColorAccent5)
                    objResult.AddResult(.Fill.ForeColor.TintAndShade = 0.8F)
                    objResult.AddResult(.Fill.Visible = True)
                    objResult.AddResult(.Fill.ForeColor.RGB = 15069682)
                End With
            End If
        Catch ex As Exception
            logger.Warn("QE03")
            objResult.AddResult(False)
        End Try

        logger.Info("QE02")
        Return objResult.IsRight
    End Function

End Class

''' <summary>
''' Grades a PDF export of the schedule. For runs with isTask True, it stages the same PDF files
''' that Q2_06 stages for non-task runs.
''' </summary>
Public Class Q2_10
    Inherits Q2Base

    Dim logger As log4net.ILog

    Public Sub New()
        logger = log4net.LogManager.GetLogger("LQ210")
    End Sub

    ''' <summary>
    ''' The mirror image of Q2_06.BeforeProject, but gated on isTask True. It restores the backed-up
    ''' PDF into the study folder when a backup exists.
    ''' </summary>
    Public Overrides Sub BeforeProject(isTask As Boolean)
        MyBase.BeforeProject(isTask)
        If isTask = True Then
            Dim strDstFolder As String = System.IO.Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
            Dim strHistoryFolder As String = System.IO.Path.Combine(GetHistoyFolderPath, "backup")
            Dim strDstPath As String = System.IO.Path.Combine(strDstFolder, "利用予定表.pdf")
            Dim strSrcPath As String = System.IO.Path.Combine(strHistoryFolder, "利用予定表.pdf")

            If System.IO.File.Exists(strSrcPath) Then
                System.IO.File.Copy(strSrcPath, strDstPath)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Closes PDF viewer processes, then, while the exam is still running, moves the desktop PDF
    ''' into the backup folder. An old backup is deleted first because File.Copy does not overwrite.
    ''' </summary>
    Public Overrides Sub AfterProject(isTask As Boolean)
        If isTask = True Then
            For Each objPdf In GetObject("winmgmts:root\cimv2").ExecQuery("select * from Win32_Process where Name='AcroRD32.exe' Or Name= 'Acrobat.exe'")
                If GetObject("winmgmts:root\cimv2").ExecQuery("select * from Win32_Process where Name='AcroRD32.exe' Or Name='Acrobat.exe'").count <> 0 Then
                    objPdf.Terminate()
                End If
            Next

            Dim strFolderPath As String = System.IO.Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
            Dim strHistoryFolder As String = System.IO.Path.Combine(GetHistoyFolderPath, "backup")
            Dim strFilePath As String = System.IO.Path.Combine(strFolderPath, "利用予定表.pdf")
            Dim strFilePath2 As String = System.IO.Path.Combine(strHistoryFolder, "利用予定表.pdf")

            If velrovikExam.ExamEnd = False Then
                If System.IO.File.Exists(strFilePath) Then
                    If System.IO.File.Exists(strFilePath2) Then
                        System.IO.File.Delete(strFilePath2)
                    End If
                    System.IO.File.Copy(strFilePath, strFilePath2)
                    System.IO.File.Delete(strFilePath)
                End If

            End If

        End If
    End Sub

    ''' <summary>
    ''' Unlike Q2_06, this cleanup does not depend on the review mode or isTask. It deletes the
    ''' desktop PDF and its backup whenever they exist.
    ''' </summary>
    Public Overrides Sub AfterClose()
        MyBase.AfterClose()
        Dim strFolderPath As String = System.IO.Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
        Dim strHistoryFolder As String = System.IO.Path.Combine(GetHistoyFolderPath, "backup")
        Dim strFilePath As String = System.IO.Path.Combine(strFolderPath, "利用予定表.pdf")
        Dim strFilePath2 As String = System.IO.Path.Combine(strHistoryFolder, "利用予定表.pdf")
        If IO.File.Exists(strFilePath) Then
            System.IO.File.Delete(strFilePath)
        End If
        If IO.File.Exists(strFilePath2) Then
            System.IO.File.Delete(strFilePath2)
        End If
    End Sub

    ''' <summary>
    ''' Viewer processes are ended first so the PDF is not open in a viewer while it is read. The
    ''' file in StudyCurrentFolderPath must exist, clsPdfData must report it as existing with
    ''' exactly 2 pages, and its first binary string must end with the fixed digit sequence.
    ''' </summary>
    Protected Overrides Function Mark() As Boolean
        Dim objResult As New clsResult

        logger.Info("QE01")
        Try
            For Each objPdf In GetObject("winmgmts:root\cimv2").ExecQuery("select * from Win32_Process where Name='AcroRD32.exe' Or Name='Acrobat.exe'")
                If GetObject("winmgmts:root\cimv2").ExecQuery("select * from Win32_Process where Name='AcroRD32.exe' Or Name='Acrobat.exe'").count <> 0 Then
                    objPdf.Terminate()
                End If
            Next

            ' A missing PDF is recorded as a single failure without creating clsPdfData.
            If My.Computer.FileSystem.GetFileInfo(System.IO.Path.Combine(StudyCurrentFolderPath, "利用予定表.pdf")).Exists = True Then
                Dim objPdfData As New clsPdfData

                objPdfData.GetPdfData(System.IO.Path.Combine(StudyCurrentFolderPath, "利用予定表.pdf"))

                objResult.AddResult(objPdfData.IsExists)
                objResult.AddResult(objPdfData.Page = 2)
                objResult.AddResult(objPdfData.BinaryString(0).EndsWith("032012065015023502012904805104505305204804904508808808808802016401201880100164020129049049020165032"))
            Else
                objResult.AddResult(False)
            End If
        Catch ex As Exception
            logger.Warn("QE03")
            objResult.AddResult(False)
        End Try

        logger.Info("QE02")
        Return objResult.IsRight
    End Function

End Class


''' <summary>
''' Checks that a symbol was inserted at the start of the paragraph holding the placeholder phone
''' number.
''' </summary>
Public Class Q2_11
    Inherits Q2Base

    Dim logger As log4net.ILog

    Public Sub New()
        logger = log4net.LogManager.GetLogger("LQ211")
    End Sub

    ''' <summary>
    ''' Deletes the SymbolMRU value under OfficeSymbolKey on every run, whatever isTask is. For
    ''' non-task runs it then copies the model file from resources into the study folder, but only
    ''' if the source exists, and waits one second.
    ''' </summary>
    Public Overrides Sub BeforeProject(isTask As Boolean)
        MyBase.BeforeProject(isTask)
        DeleteRegValue(OfficeSymbolKey, "SymbolMRU")
        If isTask = False Then
            Dim strFolderPath As String = System.IO.Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
            Dim strFilePath As String = System.IO.Path.Combine(GetResourcesFolderPath(2), "tooth.glb")
            Dim strFilePath2 As String = System.IO.Path.Combine(strFolderPath, "tooth.glb")

            If System.IO.File.Exists(strFilePath) Then
                CopyFile(strFilePath, strFilePath2)
            End If
            System.Threading.Thread.Sleep(1000)
        End If
    End Sub

    ''' <summary>
    ''' Deletes SymbolMRU again, and for non-task runs removes the copied model file from the study
    ''' folder.
    ''' </summary>
    Public Overrides Sub AfterProject(isTask As Boolean)
        DeleteRegValue(OfficeSymbolKey, "SymbolMRU")
        If isTask = False Then
            Dim strFolderPath As String = System.IO.Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
            Dim strFilePath As String = System.IO.Path.Combine(strFolderPath, "tooth.glb")
            If System.IO.File.Exists(strFilePath) Then
                DeleteFile(strFilePath, clsCommon.FileKind.File)
            End If
        End If
    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim objResult As New clsResult
        logger.Info("QE01")
        Try
            With App.ActiveDocument 'ActiveDocumentオブジェクトを設定
                Dim strTelNumber As String = "045-XXX-XXXX"
                Dim intIndex As Integer = 0

                With .Paragraphs
                    ' Keeps the last paragraph whose text contains the placeholder number. A
                    ' paragraph only counts if that text starts with "(". If no paragraph contains
                    ' the number, a failure is added.
                    For intLoop = 1 To .Count
                        If .Item(intLoop).Range.Text.IndexOf(strTelNumber) <> -1 Then
                            intIndex = intLoop
                        End If
                    Next

                    If intIndex > 0 Then
                        If .Item(intIndex).Range.Text.IndexOf("(") = 0 Then
                            objResult.AddResult(True)
                        End If
                    Else
                        objResult.AddResult(False)
                    End If

                End With

                ' The XML is inspected only when the paragraph check has produced a passing state.
                If objResult.IsRight = True Then
                    Dim xd As New Xml.XmlDocument
                    Dim nt As Xml.XmlNameTable = xd.NameTable
                    Dim xnsm As New Xml.XmlNamespaceManager(nt)
                    AddNamespace(xnsm)
                    xd.LoadXml(.WordOpenXML)

                    ' w:sym is how the package stores a character inserted from a symbol font.
                    ' Exactly one must exist in the document, so an extra symbol anywhere fails.
                    Dim xnl As Xml.XmlNodeList = xd.SelectNodes("//w:sym", xnsm)
                    objResult.AddResult(xnl.Count = 1)
                    ' The symbol is identified by its font attribute together with its hexadecimal
                    ' character code, so both must match. If the count check above failed with
                    ' zero elements, Item(0) is Nothing, and the resulting exception is recorded
                    ' as a failure by the catch.
                    If xnl.Item(0).Attributes("w:font").Value = "Wingdings" AndAlso
                        xnl.Item(0).Attributes("w:char").Value = "F029" Then
                        objResult.AddResult(True)
                    Else
                        objResult.AddResult(False)
                    End If
                End If
            End With
        Catch ex As Exception
            logger.Warn("QE03")
            objResult.AddResult(False)
        End Try

        logger.Info("QE02")
        Return objResult.IsRight
    End Function

End Class


''' <summary>
''' Only creates its named logger and inherits all behaviour from Q2Base.
''' </summary>
Public Class Q2_12
    Inherits Q2Base

    Dim logger As log4net.ILog

    Public Sub New()
        logger = log4net.LogManager.GetLogger("LQ212")
    End Sub

End Class


Public Class Q2_13
    Inherits Q2Base

    Dim logger As log4net.ILog

    Public Sub New()
        logger = log4net.LogManager.GetLogger("LQ213")
    End Sub

    ''' <summary>
    ''' Classifies paragraphs by their opening text. The three body paragraphs must have 0.5 line of
    ''' space after and 0 before. The two heading paragraphs must have 0 after.
    ''' </summary>
    Protected Overrides Function Mark() As Boolean
        Dim objResult As New clsResult

        logger.Info("QE01")
        Try
            With App.ActiveDocument.Paragraphs
                Dim intCount = .Count
                Dim strText As String
                Dim intLoopGrp1 As Integer = 0
                Dim intLoopGrp2 As Integer = 0

                For intLoop As Integer = 1 To intCount
                    strText = .Item(intLoop).Range.Text
                    If strText.StartsWith("歯に痛みはないのに") OrElse strText.StartsWith("もし、そんな経験があるなら") OrElse strText.StartsWith("今月は、歯周病の原因と") Then
                        objResult.AddResult(.Item(intLoop).LineUnitAfter = 0.5)
                        objResult.AddResult(.Item(intLoop).LineUnitBefore = 0)
                        intLoopGrp1 += 1
                    ElseIf strText.StartsWith("お口の中は健康") OrElse strText.StartsWith("歯周病の原因") Then
                        objResult.AddResult(.Item(intLoop).LineUnitAfter = 0)
                        intLoopGrp2 += 1
                    End If

                Next
                ' The counters require exactly three body matches and two heading matches, so a
                ' paragraph that is missing or duplicated, with the same opening, fails even if
                ' all spacing checks passed.
                objResult.AddResult(intLoopGrp1 = 3)
                objResult.AddResult(intLoopGrp2 = 2)
            End With
        Catch ex As Exception
            logger.Warn("QE03")
            objResult.AddResult(False)
        End Try
        logger.Info("QE02")

        Return objResult.IsRight
    End Function

End Class


Public Class Q2_14
    Inherits Q2Base

    Dim logger As log4net.ILog

    Public Sub New()
        logger = log4net.LogManager.GetLogger("LQ214")
    End Sub

    ''' <summary>
    ''' Walks the paragraphs in order, checking the section column layout each one sits in through a
    ''' three-flag state machine.
    ''' </summary>
    Protected Overrides Function Mark() As Boolean
        Dim objResult As New clsResult

        logger.Info("QE01")
        Try
            With App.ActiveDocument
                ' blnSingle stays True until the paragraph ending with the first heading is seen.
                ' blnAfter turns True on the paragraph ending with the closing marker text.
                ' blnBetween turns True on the paragraph after that.
                Dim blnSingle As Boolean = True
                Dim blnBetween As Boolean = False
                Dim blnAfter As Boolean = False
                Dim strText As String
                Dim objColumns As Word.TextColumns
                Dim intPos As Integer = 0
                With .Paragraphs
                    For intLoop As Integer = 1 To .Count
                        strText = .Item(intLoop).Range.Text
                        objColumns = .Item(intLoop).Range.PageSetup.TextColumns
                        ' intPos records the last paragraph ending with the marker text; it is
                        ' used for the final check after the loop.
                        If strText.IndexOf("生活習慣を改善する" & vbCr) >= 0 Then
                            intPos = intLoop
                        End If

                        If blnSingle And 0 <= strText.IndexOf("歯周病の原因" & vbCr) Then
                            blnSingle = False
                        End If

                        ' The column check runs before blnBetween is updated. Example: with the
                        ' heading at paragraph 4 and the marker at 9, paragraphs 1–3 must be
                        ' single-column. Paragraphs 4–10 must be two columns with a line between,
                        ' because 10 is checked before blnBetween turns True. From paragraph 11
                        ' onward, a single column is required.
                        If blnSingle = False And blnBetween = False Then
                            objResult.AddResult(objColumns.Count = 2)
                            objResult.AddResult(objColumns.LineBetween = True)
                        Else
                            objResult.AddResult(objColumns.Count = 1)
                        End If

                        If blnAfter And blnBetween = False Then
                            blnBetween = True
                        End If

                        If blnAfter = False And blnBetween = False And 0 <= strText.IndexOf("生活習慣を改善する" & vbCr) Then
                            blnAfter = True
                        End If
                    Next
                End With
                ' The one-character range just past the end of the marker paragraph must lie in a
                ' single-column section. If the marker was never found, intPos is 0, Paragraphs(0)
                ' throws, and the catch records a failure.
                objResult.AddResult(.Range(.Range.Paragraphs(intPos).Range.End + 1, .Range.Paragraphs(intPos).Range.End + 2).Sections.PageSetup.TextColumns.Count = 1)
            End With
        Catch ex As Exception
            logger.Warn("QE03")
            objResult.AddResult(False)
        End Try

        logger.Info("QE02")
        Return objResult.IsRight
    End Function

End Class


''' <summary>
''' Checks the placement and size of an inserted 3D model. For runs with isTask True, it stages the
''' model file in the study folder.
''' </summary>
Public Class Q2_15
    Inherits Q2Base

    Dim logger As log4net.ILog

    Public Sub New()
        logger = log4net.LogManager.GetLogger("LQ215")
    End Sub


    ''' <summary>
    ''' For task runs, copies the model file from resources into the study folder and then waits one
    ''' second.
    ''' </summary>
    Public Overrides Sub BeforeProject(isTask As Boolean)
        MyBase.BeforeProject(isTask)
        If isTask = True Then
            Dim strDstFolder As String = System.IO.Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
            Dim strSrcPath As String = System.IO.Path.Combine(GetResourcesFolderPath(2), "tooth.glb")
            Dim strDstPath As String = System.IO.Path.Combine(strDstFolder, "tooth.glb")
            CopyFile(strSrcPath, strDstPath)
            System.Threading.Thread.Sleep(1000)
        End If
    End Sub

    ''' <summary>
    ''' For task runs, removes the copied model file from the study folder if it is still there.
    ''' </summary>
    Public Overrides Sub AfterProject(isTask As Boolean)
        If isTask = True Then
            Dim strFolderPath As String = System.IO.Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), clsMos._StudyDocumentsFolderName, clsMos._StudyFolderName)
            Dim strFilePath As String = System.IO.Path.Combine(strFolderPath, "tooth.glb")
            If System.IO.File.Exists(strFilePath) Then
                DeleteFile(strFilePath, clsCommon.FileKind.File)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps the index of the last inline shape whose type is a 3D model. A document with no inline
    ''' shapes, or with none of that type, gets a single failure.
    ''' </summary>
    Protected Overrides Function Mark() As Boolean
        Dim objResult As New clsResult

        logger.Info("QE01")
        Try
            With App.ActiveDocument
                Dim objPar As Word.Paragraphs = .Paragraphs
                If .InlineShapes.Count <> 0 Then
                    Dim intPos As Integer = 0
                    With .InlineShapes
                        For intLoop As Integer = 1 To .Count
                            If .Item(intLoop).Type = Word.WdInlineShapeType.wdInlineShape3DModel Then
                                intPos = intLoop
                            End If
                        Next
                    End With
                    If intPos > 0 Then
                        '貼付位置確認
                        With objPar
                            Dim intStart As Integer = 0
                            For intLoop As Integer = 1 To .Count
                                ' CompStr compares the whole paragraph text, including its
                                ' paragraph mark, with the course title heading. The loop stops at
                                ' the first match.
                                If CompStr(.Item(intLoop).Range.Text, "かえで市ブラッシング教室のご案内" & vbCr) Then
                                    intStart = .Item(intLoop).Range.End
                                    Exit For
                                End If
                            Next

                            ' A paragraph's Range.End is the position just after its paragraph
                            ' mark. Equality therefore means the model begins at the start of the
                            ' paragraph following the heading. If the heading is missing, intStart
                            ' stays 0 and the check can only pass for a model at the very start of
                            ' the document.
                            objResult.AddResult(intStart = App.ActiveDocument.InlineShapes.Item(intPos).Range.Start)
                        End With

                        '幅オプション確認
                        objResult.AddResult(.InlineShapes(intPos).Height = 119.05F)
                        ' Height must equal 119.05 points exactly. Width may be any of three
                        ' values 0.05 points apart, with all comparisons done as exact Single
                        ' equality.
                        objResult.AddResult(.InlineShapes(intPos).Width = 88.5F OrElse .InlineShapes(intPos).Width = 88.45F OrElse .InlineShapes(intPos).Width = 88.4F)
                    Else
                        objResult.AddResult(False)
                    End If
                Else
                    objResult.AddResult(False)
                End If
            End With
        Catch ex As Exception
            logger.Warn("QE03")
            objResult.AddResult(False)
        End Try

        logger.Info("QE02")
        Return objResult.IsRight
    End Function

End Class
