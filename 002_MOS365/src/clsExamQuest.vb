' Holds one exam question's text and the candidate's answer state. SetQuestXml fills it from a
' question node and, when one is given, a saved answer node, then builds OfficeResult by
' reflection from ExamNo and QuestNo. GetResultXml writes the answer state back using the
' attribute and element names that SetQuestXml reads, so the two must change together.
' MakeTempFile copies the question's exam file into a per-question temp folder. MakeExamFile later
' copies that working copy into a study folder, so it finds nothing to copy unless MakeTempFile
' ran first.
Option Explicit On
Imports System.Xml
Public Class clsExamQuest
    Public ExamNo As Short
    Public QuestNo As Short
    Public ProjectNo As Short
    Public IsRandom As Boolean = False

    Public FileName As String

    Public Title As String = ""
    Public Text As String = ""

    Public Standard As Short = 0

    Public Keyword As String = ""

    Public Result As clsResult.ResultTypes = clsResult.ResultTypes.None
    Public ReviewResult As clsResult.ResultTypes = clsResult.ResultTypes.None
    Public Check As Boolean = False
    Public IsTimeOut As Boolean = False
    Public IsNotAnswered As Boolean = True

    Public Mark As Boolean = False
    Public FinMark As Boolean = False
    Public Task As Short

    ''' <summary>練習問題での表示順序を保持</summary>
    ''' <remarks>受験者が自由に変更可能</remarks>
    Public ProjectIndex As Integer = 0

    ''' <summary>
    ''' Set at the end of SetQuestXml; it stays Nothing if that call fails before reaching that
    ''' point.
    ''' </summary>
    Public OfficeResult As clsOfficeQuest

    ''' <summary>正解か</summary>
    Public ReadOnly Property IsAllRight As Boolean
        Get
            ' A review verdict, when present, overrides the original result; the chosen verdict
            ' goes to a fresh clsResult as one true/false entry, and that object's IsRight is
            ' returned.
            Dim res As New clsResult
            If Me.ReviewResult <> clsResult.ResultTypes.None Then
                res.AddResult(Me.ReviewResult = clsResult.ResultTypes.Right)
            Else
                res.AddResult(Me.Result = clsResult.ResultTypes.Right)
            End If
            Return res.IsRight
        End Get
    End Property

    ''' <summary>問題データをセットする処理</summary>
    ''' <param name="questXml">問題データ</param>
    ''' <param name="resultXml">解答データ</param>
    Public Function SetQuestXml(ByVal questXml As XmlNode, ByVal resultXml As XmlNode) As Boolean
        ' ExamNo is never read from the XML, and QuestNo is read only when resultXml is Nothing,
        ' so callers must set them beforehand, since the type lookup at the end uses both.
        Dim logger As log4net.ILog = log4net.LogManager.GetLogger("LC09")
        ' Any missing required node or unconvertible value throws, is logged and yields False;
        ' fields assigned before the failure keep their new values.
        Try
            If IsNothing(resultXml) = False Then
                ' 解答データが存在する場合
                Me.IsTimeOut = CBool(resultXml.Item("isTimeOut").InnerText)
                ' The check attribute is optional on the answer node, while mark, finmark and
                ' ProjectIndex must be present or the call fails.
                If IsNothing(resultXml.Attributes("check")) = False Then
                    Me.Check = CBool(resultXml.Attributes("check").Value)
                End If
                Me.Mark = CBool(resultXml.Attributes("mark").Value)
                Me.FinMark = CBool(resultXml.Attributes("finmark").Value)
                Me.ProjectIndex = CInt(resultXml.Attributes("ProjectIndex").Value)
            Else
                ' 解答データが存在しない場合
                Me.QuestNo = CShort(questXml.Attributes("idx").Value)
            End If
            If IsNothing(questXml.Item("fname")) = False Then
                Me.FileName = questXml.Item("fname").InnerText
            End If
            Me.Title = questXml.Item("title").InnerText
            ' (G) and (R) are swapped for symbols first, then the brace placeholders are replaced
            ' with the registered mark and circled numbers.
            Me.Text = _ReplaceString(questXml.Item("text").InnerText).Replace("{REGMARK}", "®").Replace("{MARU1}", "①").Replace("{MARU2}", "②").Replace("{MARU3}", "③").Replace("{MARU5}", "⑤").Replace("{MARU6}", "⑥").Replace("{MARU10}", "⑩")
            Me.Standard = CShort(questXml.Attributes("standard").Value)
            Me.Task = CShort(questXml.Attributes("task").Value)
            Me.Keyword = questXml.Attributes("keyword").Value
            Me.ProjectNo = CShort(questXml.Attributes("project").Value)

            If IsNothing(resultXml) = False Then
                ' 解答データが存在する場合
                If IsNothing(resultXml.Item("result")) = False Then
                    ' The stored numeric code becomes the enum value; a missing element resets
                    ' Result to None rather than keeping an earlier value.
                    Me.Result = CShort(resultXml.Item("result").InnerText)
                Else
                    Me.Result = clsResult.ResultTypes.None
                End If
                If IsNothing(resultXml.Item("reviewResult")) = False Then
                    Me.ReviewResult = CShort(resultXml.Item("reviewResult").InnerText)
                Else
                    Me.ReviewResult = clsResult.ResultTypes.None
                End If
            End If

            Dim questType As Type = Me.GetType
            ' Example: with namespace N, ExamNo 3 and QuestNo 7 the name is N.Q3_07, with the
            ' question number padded to two digits; an unknown name gives Nothing, CreateInstance
            ' then throws, and the method returns False.
            Dim officeResultType As Type = Type.GetType(String.Format("{0}.Q{1}_{2:00}", questType.Namespace, Me.ExamNo, Me.QuestNo))
            Me.OfficeResult = Activator.CreateInstance(officeResultType)

        Catch ex As Exception
            logger.Error(ex.ToString)
            Return False
        End Try
        Return True
    End Function
    Private Function _ReplaceString(value As String) As String
        Dim replacedStr As String = value.Replace("(G)", "Ⓖ").Replace("(R)", "®")
        Return replacedStr
    End Function

    ''' <summary>解答データをxmlに出力する</summary>
    Public Function GetResultXml(ByVal document As XmlDocument, ByVal isGetReview As Boolean) As XmlElement
        Dim questElem As XmlElement = document.CreateElement("quest")
        ' Booleans are written as True/False text, which CBool in SetQuestXml reads back.
        questElem.SetAttribute("examNo", Me.ExamNo)
        questElem.SetAttribute("questNo", Me.QuestNo)
        questElem.SetAttribute("projectNo", Me.ProjectNo)
        questElem.SetAttribute("check", Me.Check)
        questElem.SetAttribute("mark", Me.Mark)
        questElem.SetAttribute("finmark", Me.FinMark)
        questElem.SetAttribute("ProjectIndex", Me.ProjectIndex)
        Dim timeElem As XmlElement = document.CreateElement("isTimeOut")
        timeElem.InnerText = Me.IsTimeOut
        questElem.AppendChild(timeElem)
        ' None is stored by leaving the element out, which SetQuestXml maps back to None, so the
        ' round trip keeps it.
        If Me.Result <> clsResult.ResultTypes.None Then
            Dim resultElem As XmlElement = document.CreateElement("result")
            resultElem.InnerText = CShort(Me.Result)
            questElem.AppendChild(resultElem)
        End If

        ' The review verdict is written only when the caller asks for it and one exists.
        If Me.ReviewResult <> clsResult.ResultTypes.None And isGetReview Then
            Dim reviewElem As XmlElement = document.CreateElement("reviewResult")
            reviewElem.InnerText = CShort(Me.ReviewResult)
            questElem.AppendChild(reviewElem)
        End If

        Return questElem
    End Function

    ''' <summary>練習時のファイルを作成する処理</summary>
    Public Function MakeTempFile(Optional ByVal isForce As Boolean = False, Optional makeFileName As String = Nothing) As Boolean

        ' Copies the exam file into the question's temp folder under makeFileName, or under
        ' FileName when makeFileName is omitted. An existing
        ' copy is kept unless isForce is set.
        Dim fName As String = Me.FileName
        ' With no FileName, or when the exam file below is missing, nothing is copied, yet True is
        ' still returned.
        If IsNothing(fName) = False Then
            If IsNothing(makeFileName) Then
                makeFileName = fName
            End If
            Dim examFilePath As String = clsMosBase.GetExamFilePath(Me.ExamNo, fName)
            Dim fPath As String = IO.Path.Combine(clsMosBase.ExamTempFolderPath(Me.ExamNo, Me.QuestNo), makeFileName)
            If IO.File.Exists(examFilePath) Then
                '解答ファイルが存在する場合
                IO.Directory.CreateDirectory(clsMosBase.ExamTempFolderPath(Me.ExamNo, Me.QuestNo))
                ' A forced call overwrites the working copy, discarding any changes made to it.
                If IO.File.Exists(fPath) = False Or isForce Then
                    IO.File.Copy(examFilePath, fPath, True)
                End If
            End If
        End If

        Return True
    End Function

    ''' <summary>採点時のファイルを作成する処理</summary>
    Public Function MakeExamFile(ByVal studyFolderPath As String, ByVal makeFileName As String) As Boolean
        ' Copies the working copy only when it exists and the target does not, so a file already
        ' in the study folder is never replaced; the copy gets the current time as its write time,
        ' and True is returned in every case.
        If IsNothing(Me.FileName) = False Then
            Dim fromPath As String = IO.Path.Combine(clsMosBase.ExamTempFolderPath(Me.ExamNo, Me.QuestNo), makeFileName)
            Dim toPath As String = IO.Path.Combine(studyFolderPath, makeFileName)
            If IO.File.Exists(fromPath) AndAlso IO.File.Exists(toPath) = False Then
                IO.File.Copy(fromPath, toPath, True)
                IO.File.SetLastWriteTime(toPath, Date.Now)
            End If
        End If
        Return True
    End Function

End Class
