Imports System.Reflection
Imports Microsoft.Office.Interop

''' <summary>
''' The exam screen's jobs (velrovikExam). The form hosts the WPF task text and cannot be built under Mono, so
''' each test makes, in order, the calls velrovikExam makes on the program's classes, with Word played by the
''' stand-in. Word's window steps (user32) are skipped: Word is opened and closed through clsWordWindow's own
''' protected steps.
''' </summary>
Public Class ExamTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own study folder under the temp path, made unique by a GUID in
    ''' its 32-digit "N" form. Dispose deletes the folder with everything in it.
    ''' </summary>
    Private ReadOnly _Study As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "h6-" & Guid.NewGuid().ToString("N"))).FullName
    ''' <summary>
    ''' The history folder is the program's real one and is shared with it, so the constructor saves
    ''' its files and Dispose puts them back.
    ''' </summary>
    Private ReadOnly _History As String = clsMosBase.GetHistoyFolderPath()
    ''' <summary>
    ''' Maps the full path of each history file to its bytes before the test, or to Nothing where
    ''' the file did not exist. Dispose uses Nothing to decide to delete rather than restore.
    ''' </summary>
    Private ReadOnly _Kept As New Dictionary(Of String, Byte())
    Private ReadOnly _NewFolders As List(Of String)
    Private ReadOnly _Exam As New clsExam

    Public Sub New()
        For Each f In {"backup.xml", "examhistory.xml", "userSettings.xml", Path.Combine("reviewbackup", "examhistory.xml")}
            f = Path.Combine(_History, f)
            _Kept(f) = If(File.Exists(f), File.ReadAllBytes(f), Nothing)
        Next
        ' Records only the history subfolders that do not exist yet. Dispose then removes what the
        ' test created and leaves folders that were already there.
        _NewFolders = {"reviewbackup", "temp"}.Select(Function(d) Path.Combine(_History, d)).Where(Function(d) Not Directory.Exists(d)).ToList()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each k In _Kept
            If k.Value IsNot Nothing Then
                File.WriteAllBytes(k.Key, k.Value)
            ElseIf File.Exists(k.Key) Then
                File.Delete(k.Key)
            End If
        Next
        ' The path from ExamTempFolderPath(2, 1) is deleted whenever it exists at the end, whether
        ' or not it existed before the test.
        For Each d In _NewFolders.Append(clsMosBase.ExamTempFolderPath(2, 1)).Where(Function(x) Directory.Exists(x))
            Directory.Delete(d, True)
        Next
        Directory.Delete(_Study, True)
    End Sub

    Private Shared Sub Invoke(app As clsWordWindow, name As String)
        ' Type.EmptyTypes selects the overload with no parameters. If the name does not match,
        ' GetMethod returns Nothing and the Invoke call fails with a NullReferenceException.
        GetType(clsWordWindow).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, Type.EmptyTypes, Nothing).Invoke(app, Nothing)
    End Sub
    ''' <summary>OpenOffice without its window steps: CreateObject("Word.Application.16"), the closing handler</summary>
    Private Shared Sub OpenWord(app As clsWordWindow)
        Invoke(app, "_OpenOffice")
        Invoke(app, "_AddClosingHandler")
    End Sub
    ''' <summary>CloseOffice without its window steps: the close permission, Quit, release</summary>
    Private Shared Sub CloseWord(app As clsWordWindow)
        ' _CanClose is looked up on clsOfficeWindow because GetField with NonPublic does not find
        ' a private field of a base class through the derived type.
        GetType(clsOfficeWindow).GetField("_CanClose", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(app, True)
        Invoke(app, "_Quit")
        Invoke(app, "_Release")
    End Sub
    ''' <summary>RefreshProject: BeforeOpen, OpenOffice, OpenFile, then AfterLoad and BeforeProject</summary>
    Private Shared Sub OpenProject(app As clsWordWindow, q As clsExamQuest, file As String, Optional isTask As Boolean = False)
        ' The order follows RefreshProject: BeforeOpen before Word starts, then AfterLoad and
        ' BeforeProject only once the file has opened.
        q.OfficeResult.BeforeOpen(True)
        OpenWord(app)
        Assert.True(app.OpenFile(file))
        q.OfficeResult.AfterLoad(True)
        q.OfficeResult.BeforeProject(isTask)
    End Sub
    ''' <summary>velrovikExam_Load and _QuestStart: the tasks, their Word classes, the first project's file, Word</summary>
    Private Function Start(examNo As Short, app As clsWordWindow) As List(Of clsExamQuestContainer)
        _Exam.SetQuest(examNo)
        ' A fixed start date gives the history a known key: "2001/02/03 04:05:06", which the
        ' Finish test looks up.
        _Exam.StartDate = New DateTime(2001, 2, 3, 4, 5, 6)
        ' QuestIndex is each task's position in QuestList, so container i wraps QuestList(i).
        Dim list = _Exam.QuestList.Select(Function(q, i) New clsExamQuestContainer With {.QuestIndex = i, .ExamQuest = q}).ToList()
        For Each c In list
            ' Every task's OfficeResult is bound to the same Word window and study folder before
            ' any file opens. The review test passes True, True, False here instead.
            c.ExamQuest.OfficeResult.Initialize(Nothing, app, _Study, c.ExamQuest, False, False, False)
        Next
        Dim first = list(0).ExamQuest
        ' Only the first project's file is made. For exam 2, project 1 this name is
        ' "mogi2-project1.docx", as the first test asserts.
        Dim name = clsMosBase.ExamFileNameNew(first.FileName, first.ExamNo, first.ProjectNo)
        first.MakeTempFile(True, name)
        first.MakeExamFile(_Study, name)
        OpenProject(app, first, Path.Combine(_Study, name))
        Return list
    End Function
    ''' <summary>The answer Q2_01 (exam 2, project 1, task 1) checks: two comments, the second one done</summary>
    Private Shared Sub AnswerQ2_01(doc As Word.Document)
        ' Both comments are anchored on the whole-document range. Only the second is marked Done,
        ' which makes up the answer Q2_01 scores as Right.
        doc.Comments.Add(doc.Range(), "換気扇と網戸の掃除方法については後程記載します。")
        doc.Comments.Add(doc.Range(), "天気の良い日に掃除することをお勧めしてはどうでしょう。").Done = True
    End Sub

    <Fact>
    Public Sub Start_OpensTheFirstProjectInWord()
        Dim app As New clsWordWindow
        Start(2, app)
        Dim doc = app.App.ActiveDocument
        Assert.Equal(Path.Combine(_Study, "mogi2-project1.docx"), doc.FullName)
        Assert.Equal(Word.WdViewType.wdPrintView, app.App.ActiveWindow.View.Type)
        doc.Close()
        ' Closing the active document leaves a count of 1, and only CloseFile brings it to 0.
        Assert.Equal(1, app.App.Documents.Count)
        Assert.True(app.CloseFile())
        Assert.Equal(0, app.App.Documents.Count)
    End Sub

    <Fact>
    Public Sub NextProject_SavesClosesWordAndOpensTheNextProject()
        Dim app As New clsWordWindow
        Dim list = Start(2, app)
        Dim wd = app.App
        AnswerQ2_01(wd.ActiveDocument)
        ' PbpExamNext_Click: _saveUserFile, AfterProject, BeforeClose, CloseOffice
        Assert.True(app.SaveFile())
        list(0).ExamQuest.OfficeResult.AfterProject(False)
        ' AfterProject switches inserted-text marking to underline. BeforeClose then restores the
        ' value AfterLoad recorded.
        Assert.Equal(Word.WdInsertedTextMark.wdInsertedTextMarkUnderline, wd.Options.InsertedTextMark)
        list(0).ExamQuest.OfficeResult.BeforeClose()
        Assert.Equal(CType(0, Word.WdInsertedTextMark), wd.Options.InsertedTextMark)   ' Word's own, as AfterLoad found it
        CloseWord(app)
        Assert.Equal(0, wd.Documents.Count)
        ' RefreshProject: the next project's template into the study folder, opened in a new Word
        Dim template = Path.Combine(_Study, "mogi2-project2.docx")
        ' GetExamImageFilePath(2, name) is where the next project's template is copied from,
        ' playing the part of RefreshProject's copy.
        File.Copy(clsMosBase.GetExamImageFilePath(2, "mogi2-project2.docx"), template)
        ' Index 8 is taken as the first task of project 2, following the project-1 tasks at
        ' indexes 0 to 7 (the Tabs test asserts QuestList(7).Task = 8).
        OpenProject(app, list(8).ExamQuest, template)
        Assert.Equal("mogi2-project2.docx", app.App.ActiveDocument.Name)
        ' Reopening project 1's file finds both comments, which shows SaveFile wrote the answer
        ' before Word was closed.
        Assert.Equal(2, app.App.Documents.Open(Path.Combine(_Study, "mogi2-project1.docx")).Comments.Count)
    End Sub

    <Fact>
    Public Sub Tabs_TabNOfEveryProjectIsItsTaskN()
        ' RefreshProject starts the project at its category's StartQuestNo - 1; upt1..upt8_Click add 0..7.
        _Exam.SetQuest(2)
        Dim categories As New clsExamQuestCategoryList
        categories.SetCategoryList(2)
        For i As Integer = 0 To _Exam.QuestList.Count - 1
            Dim q = _Exam.QuestList(i)
            ' Worked example for i = 7 with Task 8 and StartQuestNo 1: 1 - 1 + 8 - 1 = 7, so tab 8
            ' of that project lands on the same task object.
            Assert.Same(q, _Exam.QuestList(categories.GetCategory(i + 1).StartQuestNo - 1 + q.Task - 1))
        Next
        Assert.Equal(8, _Exam.QuestList(7).Task)
    End Sub

    <Fact>
    Public Sub Timer_CountsDownToTheTimeOut_AfterWhichAnswersDoNotCount()
        Dim timer As New clsExamTimer(False)
        timer.Start()
        ' DateTime ticks are 100 ns, so 2999 × 10,000,000 ticks is 2999 seconds. The display "
        ' 00:00:01 " therefore puts the limit at 3000 seconds (50 minutes).
        timer.UseTime = New DateTime(2999 * 10000000L)
        Assert.False(timer.IsTimeOver)
        Assert.Equal(" 00:00:01 ", timer.GetTimeString())
        timer.Pause()
        ' Pause stops the underlying _Timer. UseTime can still be set by hand afterwards, which is
        ' how the test moves time.
        Assert.False(timer._Timer.IsRunning)
        timer.UseTime = New DateTime(3000 * 10000000L)
        Assert.True(timer.IsTimeOver)
        Dim review As New clsExamTimer(True)
        review.Start()
        review.UseTime = timer.UseTime
        ' The review timer shows the used time itself (3000 s as " 00:50:00 ") and does not report
        ' a time-out at the point where the exam timer does.
        Assert.False(review.IsTimeOver)
        Assert.Equal(" 00:50:00 ", review.GetTimeString())
        ' 時間切れのあと続けると残り時間はマイナスで出る
        timer.UseTime = New DateTime(3005 * 10000000L)
        ' 3005 s against the 3000 s limit leaves -5 s, shown with a leading minus in place of the
        ' sign space.
        Assert.Equal("-00:00:05 ", timer.GetTimeString())
        ' _ExamEnd after the time-out: SetMark(IsNotAnswered), True for a project left after it
        Dim app As New clsWordWindow
        Dim q = Start(2, app)(0).ExamQuest
        AnswerQ2_01(app.App.ActiveDocument)
        ' Passing IsTimeOver = True still checks the answer, so Result becomes Right. The answer
        ' rate stays 0.0 until SetMark(False) counts it.
        q.OfficeResult.SetMark(timer.IsTimeOver)
        Assert.Equal(clsResult.ResultTypes.Right, q.Result)
        Assert.Equal(0.0, _Exam.GetAnswerRate())
        q.OfficeResult.SetMark(False)
        ' One right task counted gives a rate of 3.0. The history test reads the same 3 back as
        ' the exam's Rate.
        Assert.Equal(3.0, _Exam.GetAnswerRate())
    End Sub

    <Fact>
    Public Sub Backup_IsReadBackIntoAnEqualExam()
        ' Exam 3 gets a non-default result, miss, mark and finish mark on separate tasks, so the
        ' round trip compares real values.
        _Exam.SetQuest(3)
        _Exam.StartDate = New DateTime(2001, 2, 3, 4, 5, 6)
        _Exam.ExamTime = New DateTime(1234 * 10000000L)
        _Exam.QuestList(1).Result = clsResult.ResultTypes.Right
        _Exam.QuestList(2).Result = clsResult.ResultTypes.Miss
        _Exam.QuestList(3).Mark = True
        _Exam.QuestList(4).FinMark = True
        Dim list = _Exam.QuestList.Select(Function(q, i) New clsExamQuestContainer With {.QuestIndex = i, .ExamQuest = q}).ToList()
        ' Writes 6 as the current container index and ReviewModes.None; lines after this read both
        ' back.
        Assert.True(New clsBackup().WriteBackupXml(_Exam, list, velrovikExam.ReviewModes.None, 6))
        ' velrovikStartMenu_Shown and velrovikExam_Load read it back
        Dim backup As New clsBackup
        Dim exam = backup.ReadBackupXml()
        Dim backList = backup.ReadBackupContainerListXml(exam)
        Assert.Equal(6, backup.ReadBackupQuestContainerIndexXml())
        Assert.Equal(velrovikExam.ReviewModes.None, backup.ReadBackupReviewModeXml())
        Assert.False(backup.ReadBackupRandomModeXml())
        Dim doc As New Xml.XmlDocument
        ' Both result elements are built in the same XmlDocument so their OuterXml strings can be
        ' compared directly.
        Assert.Equal(_Exam.GetResultXml(doc, True).OuterXml, exam.GetResultXml(doc, True).OuterXml)
        Assert.Equal(_Exam.QuestList.Select(Function(q) q.Text), exam.QuestList.Select(Function(q) q.Text))
        Assert.Equal(exam.QuestList, backList.Select(Function(c) c.ExamQuest))
        ' The container order read back keeps each QuestIndex as written, here 0, 1, 2, … in
        ' QuestList order.
        Assert.Equal(list.Select(Function(c) c.QuestIndex), backList.Select(Function(c) c.QuestIndex))
    End Sub

    <Fact>
    Public Sub Finish_ScoresEveryTask_AndWritesTheHistoryReadBackByClsHistory()
        Dim app As New clsWordWindow
        Dim list = Start(2, app)
        AnswerQ2_01(app.App.ActiveDocument)
        list(0).ExamQuest.Mark = True
        app.SaveFile()
        ' _ExamEnd: each project's saved file in a new Word, every task scored, then the history
        Dim opened As clsExamQuest = Nothing, projectNo As Short = 0
        For Each c In list
            Dim q = c.ExamQuest
            ' Runs once per change of ProjectNo, so Word is restarted only at project boundaries.
            ' The first pass closes the file Start opened.
            If q.ProjectNo <> projectNo Then
                ' On a single-line If both statements after Then belong to it, so a project is
                ' finished only if it actually opened.
                If opened IsNot Nothing Then opened.OfficeResult.AfterProject(False) : opened.OfficeResult.BeforeClose()
                app.CloseFile()
                CloseWord(app)
                OpenWord(app)
                ' Only project 1's file was made in the study folder. For later projects, opened
                ' can stay Nothing, and their tasks are still scored below without an open
                ' document.
                opened = If(app.OpenFile(Path.Combine(_Study, clsMosBase.ExamFileNameNew(q.FileName, q.ExamNo, q.ProjectNo))), q, Nothing)
                If opened IsNot Nothing Then q.OfficeResult.AfterLoad(True) : q.OfficeResult.BeforeProject(False)
                projectNo = q.ProjectNo
            End If
            q.OfficeResult.SetMark(False)
        Next
        ' The history is written only after every task has been through SetMark.
        Assert.True(clsHistory.WriteDataXml(_Exam))
        Dim history As New clsHistory
        Assert.True(history.ReadListXml())
        ' ExamList is keyed by the two-digit exam number and then by the start date in "yyyy/MM/dd
        ' HH:mm:ss" form. A rate of 3 matches the single right task.
        Assert.Equal(3, history.ExamList.Items("02")("2001/02/03 04:05:06").Rate)
        Dim back = history.ReadExamXml("2001/02/03 04:05:06")
        Assert.Equal(_Exam.QuestList.Select(Function(q) q.Result), back.QuestList.Select(Function(q) q.Result))
        Assert.Equal(clsResult.ResultTypes.Right, back.QuestList(0).Result)
        ' The Mark set on the first task before saving is carried into the history and read back.
        Assert.True(back.QuestList(0).Mark)
    End Sub

    <Fact>
    Public Sub ReviewOfMissedTasks_ScoresTheRetryAsTheReviewResult()
        Dim app As New clsWordWindow
        Dim q = Start(2, app)(0).ExamQuest
        q.OfficeResult.SetMark(False)
        ' The task's file was just made and holds no answer yet, so the first check is a miss.
        Assert.False(q.IsAllRight)
        app.CloseFile()
        CloseWord(app)
        ' velrovikResult: review of missed tasks; velrovikExam_Load keeps the task, _QuestStart makes its own file
        q.ReviewResult = q.Result
        q.OfficeResult.Initialize(Nothing, app, _Study, q, True, True, False)
        ' A review task gets a file of its own, named by QuestNo through ExamFileName rather than
        ' by ProjectNo, and made with MakeTempFile(False, …).
        Dim name = clsMosBase.ExamFileName(q.FileName, q.ExamNo, q.QuestNo)
        q.MakeTempFile(False, name)
        q.MakeExamFile(_Study, name)
        OpenProject(app, q, Path.Combine(_Study, name), True)
        AnswerQ2_01(app.App.ActiveDocument)
        q.OfficeResult.SetMark(False)
        Assert.Equal(clsResult.ResultTypes.Miss, q.Result)
        Assert.Equal(clsResult.ResultTypes.Right, q.ReviewResult)
        ' IsAllRight is True even though Result stays Miss, so it follows the review result here.
        Assert.True(q.IsAllRight)
        ' _ExamEnd in review writes the review history
        Directory.CreateDirectory(Path.Combine(_History, "reviewbackup"))
        Assert.True(clsHistory.WriteDataReviewXml(_Exam))
        Dim doc = clsXml.LoadXml(Path.Combine(_History, "reviewbackup", "examhistory.xml"), False)
        ' The Right review result of task 1 appears in the review history as "1".
        Assert.Equal("1", doc.SelectSingleNode("//quest[@questNo='1']/reviewResult").InnerText)
    End Sub

    <Fact>
    Public Sub ResetProject_OpensTheProjectAsGivenAgain()
        Dim app As New clsWordWindow
        Dim q = Start(2, app)(0).ExamQuest
        Dim projectFile = Path.Combine(_Study, "mogi2-project1.docx")
        AnswerQ2_01(app.App.ActiveDocument)
        app.SaveFile()
        ' pbpReset_Click: _QuestEnd, the project's file deleted, _QuestStart(True) and RefreshProject copy the template
        q.OfficeResult.BeforeClose()
        app.CloseFile()
        CloseWord(app)
        File.Delete(projectFile)
        File.Copy(clsMosBase.GetExamImageFilePath(2, "mogi2-project1.docx"), projectFile)
        OpenProject(app, q, projectFile)
        q.OfficeResult.SetMark(False)
        ' The template holds none of the saved answer, so the reopened project scores Miss.
        Assert.Equal(clsResult.ResultTypes.Miss, q.Result)
    End Sub

End Class
