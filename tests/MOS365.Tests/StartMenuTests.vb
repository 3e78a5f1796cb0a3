Imports System.Reflection
Imports System.Windows.Forms
Imports Microsoft.Win32

''' <summary>
''' スタートメニューの仕事: 試験の選択と開始、中断した試験の復元、バージョン、ライセンスの質問、学習フォルダー、ログ
''' </summary>
Public Class StartMenuTests

    <Fact>
    Public Sub ChosenExamStartsWithItsTasks()
        Using menu As New velrovikStartMenu
            ' The six exam buttons pcpExam01 to pcpExam06; the sixth picks the random exam.
            Dim buttons = Enumerable.Range(1, 6).Select(Function(n) CType(menu.Controls.Find("pcpExam0" & n, True)(0), ucPictureCheckboxPanel)).ToList()
            For n = 1 To 6
                buttons(n - 1).Checked = True       ' クリックは MouseUp の前に Checked を切り替える
                ' Runs the private MouseUp handler as a left click would, with the button as
                ' sender.
                Inv(menu, "pcpExam_MouseUp", buttons(n - 1), New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                ' The handler stores the chosen exam in the private _ExamNo field.
                Dim examNo As Short = Fld(menu, "_ExamNo")
                Assert.Equal(If(n = 6, clsMosBase.ExamRandomNo, CShort(n)), examNo)
                ' Exactly one button stays checked, so choosing one clears the others.
                Assert.Equal(1, buttons.Where(Function(b) b.Checked).Count())

                Dim exam As New clsExam
                ' The chosen number must load through SetQuest.
                Assert.True(exam.SetQuest(examNo))
                Assert.Equal(examNo, exam.ExamNo)
                ' The random exam has no fixed head or task list to compare.
                If n = 6 Then Continue For
                Assert.Equal("模擬試験 " & n, exam.ReadHead)
                Assert.Equal(35, exam.QuestList.Count)
                ' Each task's scoring class is named from the exam and task numbers, e.g. exam 3
                ' task 7 gives Q3_07.
                Assert.All(exam.QuestList, Sub(q) Assert.Equal(String.Format("Q{0}_{1:00}", n, q.QuestNo), q.OfficeResult.GetType().Name))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub RandomExamFillsThePatternAndEveryStandard()
        ' Repeated 20 times because each random draw can differ.
        For i = 1 To 20
            Dim exam As New clsExam
            Assert.True(exam.SetQuest(clsMosBase.ExamRandomNo))
            Assert.True(exam.IsRandom)
            ' Every standard from 1 up to the length of StandardList appears at least once.
            Assert.Equal(Enumerable.Range(1, clsMos.StandardList.Length), exam.QuestList.Select(Function(q) CInt(q.Standard)).Distinct().OrderBy(Function(s) s))
            Assert.All(exam.QuestList, Sub(q) Assert.NotNull(q.OfficeResult))
            ' パターン {1:2, 4:3, 5:3, 6:1}: 問題数 1 のプロジェクト 2 つ、4 が 3 つ…、1 つのプロジェクトは 1 つの ProjectIndex にまとまる
            Dim projects = exam.QuestList.GroupBy(Function(q) q.ProjectIndex).ToList()
            ' Every task in a group shares one project key, ExamNo × 100 + ProjectNo.
            Assert.All(projects, Sub(p) Assert.Single(p.Select(Function(q) q.ExamNo * 100 + q.ProjectNo).Distinct()))
            ' The sizes 1+1+4+4+4+5+5+5+6 add up to the 35 tasks.
            Assert.Equal(New Integer() {1, 1, 4, 4, 4, 5, 5, 5, 6}, projects.Select(Function(p) p.Count()).OrderBy(Function(c) c))
        Next
    End Sub

    <Fact>
    Public Sub InterruptedExamIsRestored()
        Dim exam As New clsExam
        Assert.True(exam.SetQuest(2))
        ' Task 4 gets a result and a mark so the restored values can be checked against them.
        exam.QuestList(3).Result = clsResult.ResultTypes.Right
        exam.QuestList(3).Mark = True
        Try
            ' Writes the backup with no containers, no review mode and 0 as the last argument.
            Assert.True(New clsBackup().WriteBackupXml(exam, New List(Of clsExamQuestContainer), velrovikExam.ReviewModes.None, 0))
            Assert.True(clsBackup.IsExist())
            ' ReadBackupXml rebuilds the exam from the file, along with each task's scoring class.
            Dim restored = New clsBackup().ReadBackupXml()
            Assert.Equal(2, restored.ExamNo)
            Assert.Equal("模擬試験 2", restored.ReadHead)
            Assert.Equal(exam.QuestList.Select(Function(q) q.QuestNo), restored.QuestList.Select(Function(q) q.QuestNo))
            Assert.Equal(clsResult.ResultTypes.Right, restored.QuestList(3).Result)
            Assert.True(restored.QuestList(3).Mark)
            Assert.Equal("Q2_04", restored.QuestList(3).OfficeResult.GetType().Name)
        Finally
            ' The backup is removed even when an assert fails.
            clsBackup.DeleteBackupXml()
        End Try
    End Sub

    <Fact>
    Public Sub MissingOrBrokenBackupReadsAsNothing()
        ' clsBackup reads backup.xml in the history folder, so writing this file controls what it
        ' reads.
        Dim backupFile = Path.Combine(clsMosBase.GetHistoyFolderPath(), "backup.xml")
        Try
            ' With no backup file, the read gives Nothing.
            clsBackup.DeleteBackupXml()
            Assert.Null(New clsBackup().ReadBackupXml())
            ' Truncated XML also reads as Nothing.
            File.WriteAllText(backupFile, "<root><exam examNo=""1""")
            Assert.Null(New clsBackup().ReadBackupXml())
            ' 出題データにない問題を指す
            File.WriteAllText(backupFile, "<root><exam examNo=""1"" startDate=""2024/01/05 10:00:00""><examTime>0</examTime><noUseTimeCount>False</noUseTimeCount><useResult>False</useResult><useAnswer>False</useAnswer>" &
                              "<quest idx=""1"" examNo=""1"" questNo=""99"" projectNo=""1"" mark=""False"" finmark=""False"" ProjectIndex=""0""><isTimeOut>False</isTimeOut></quest></exam></root>")
            ' One task that can't be found makes the whole restore give Nothing, rather than
            ' dropping only that task.
            Assert.Null(New clsBackup().ReadBackupXml())
        Finally
            clsBackup.DeleteBackupXml()
        End Try
    End Sub

    <Fact>
    Public Sub VersionIsTheInstalledOneElseTheVersionCode()
        ' Mono のレジストリ (HKLM) はマシンの物でなく、一時フォルダーのものを使う
        If Environment.GetEnvironmentVariable("MONO_REGISTRY_PATH") Is Nothing Then
            ' Points Mono's file-based registry at a per-user folder when no path is set.
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "registry"))
        End If
        ' With no product key under HKLM, the version falls back to VersionCode.
        Assert.Equal(clsMos.VersionCode, clsCommon.GetProductVersion())
        Try
            ' CreateSubKey opens the key or makes it; the value written there must then be
            ' returned as the version.
            Using key = Registry.LocalMachine.CreateSubKey(clsMos.ProductRootKey)
                key.SetValue(clsMos.ProductVersionKey, "1.0.2-3")
            End Using
            Assert.Equal("1.0.2-3", clsCommon.GetProductVersion())
        Finally
            ' Removes the whole product key so later runs find no installed version.
            Registry.LocalMachine.DeleteSubKeyTree(clsMos.ProductRootKey)
        End Try
    End Sub

    <Fact>
    Public Sub WrongLicenceAnswerOrNoValidCodeKeepsTheQuestions()
        ' The top folder of the auth path under common application data, from the first part of
        ' AuthFolderName.
        Dim authTop = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), clsMos.AuthFolderName.Split("\"c)(0))
        ' The top folder is removed at the end only when this test made it.
        Dim madeDir = Not Directory.Exists(authTop)
        Dim codeFile = Path.Combine(clsMosBase.GetAuthFolderPath(), "code.txt")
        Try
            Using dlg As New dlgInputAuthAnswer
                Dim text = Function(name As String) dlg.Controls.Find(name, True)(0).Text
                Dim question = text("txtQuestion") & text("lblQuestion")
                dlg.Controls.Find("tbxAnswer", True)(0).Text = "12345678"
                ' btnNext_Click is private and is called with no sender.
                Inv(dlg, "btnNext_Click", Nothing, EventArgs.Empty)
                ' _AutQuestIndex stays -1 after a wrong answer, and the same question is still
                ' shown.
                Assert.Equal(-1, Fld(dlg, "_AutQuestIndex"))
                Assert.Equal(question, text("txtQuestion") & text("lblQuestion"))
                Assert.Equal("答えが異なります。正しい答えを入力してください。", text("lblText"))
                ' A wrong answer writes no code file.
                Assert.False(File.Exists(codeFile))

                ' code.txt が無い、壊れている、別の GUID: どれも本プログラムの GUID にならないので (IsAuthCodeTwice = False) 質問が出る
                Assert.Equal("", dlg.getAuthCode())
                File.WriteAllText(codeFile, "not a code")
                ' Text that does not decrypt gives "Error".
                Assert.Equal("Error", dlg.getAuthCode())
                Dim foreignGuid = Guid.NewGuid().ToString()
                ' The GUID is encrypted with the password from the dialog's private GetPassword,
                ' which getAuthCode also uses, so it reads back unchanged.
                File.WriteAllText(codeFile, dlgInputAuthAnswer.EncryptString(foreignGuid, Inv(dlg, "GetPassword")))
                Assert.Equal(foreignGuid, dlg.getAuthCode())
            End Using
        Finally
            ' code.txt is removed in every case.
            File.Delete(codeFile)
            If madeDir Then Directory.Delete(authTop, True)
        End Try
    End Sub

    <Fact>
    Public Sub StudyFolderSetsAsideTheUsersFolder()
        ' The documents folder on the desktop that holds the study folder; the file put in it
        ' stands for the user's own content.
        Dim documents = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), "VELROVIK Shuppan Documents")
        Directory.CreateDirectory(documents)
        File.WriteAllText(Path.Combine(documents, "mine.txt"), "")
        Try
            Dim folder As New clsMosBase.clsStudyFolder
            ' Open puts the folder's existing content into a sibling folder with _BACKUP appended
            ' and gives the study subfolder as Path.
            Assert.True(folder.Open())
            Assert.Equal(Path.Combine(documents, "MOS 365-Word(2)"), folder.Path)
            Assert.True(File.Exists(Path.Combine(documents & "_BACKUP", "mine.txt")))
            File.WriteAllText(Path.Combine(folder.Path, "mogi1-project1.docx"), "")
            Directory.CreateDirectory(Path.Combine(folder.Path, "sub"))
            ' Clear must remove both files and subfolders, leaving the study folder empty.
            Assert.True(folder.Clear())
            Assert.Empty(Directory.GetFileSystemEntries(folder.Path))
        Finally
            Directory.Delete(documents, True)
            ' The _BACKUP folder is removed only if it exists.
            If Directory.Exists(documents & "_BACKUP") Then Directory.Delete(documents & "_BACKUP", True)
        End Try
    End Sub

    <Fact>
    Public Sub LogGoesToTheRotatedDailyFile()
        Dim repository = log4net.LogManager.GetRepository(GetType(clsCommon).Assembly)
        ' log4net is set up from the program's config file next to the test binaries, so the
        ' logger writes where the program would.
        log4net.Config.XmlConfigurator.Configure(repository, New FileInfo(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "WD365S.exe.config")))
        Dim logFile = ""
        Try
            log4net.LogManager.GetLogger(GetType(clsCommon).Assembly, "LF01").Info("F01E01")
            ' getLogFilePath gives today's log file, named yyyyMMdd.log.
            logFile = clsCommon.getLogFilePath()
            Assert.Equal(DateTime.Today.ToString("yyyyMMdd") & ".log", Path.GetFileName(logFile))
            Assert.Contains("F01E01", File.ReadAllText(logFile))
            For i = 1 To 11
                ' Old files 20000101.log to 20000111.log, dated 1 to 11 days back, so 20000111 is
                ' the oldest.
                Dim old = Path.Combine(Path.GetDirectoryName(logFile), (20000100 + i) & ".log")
                File.WriteAllText(old, "")
                File.SetLastWriteTime(old, DateTime.Now.AddDays(-i))
            Next
            ' With today's file that makes 12 logs; rotation keeps the 10 newest by write time and
            ' drops the two oldest, 20000110 and 20000111.
            clsCommon.LogRotate()
            Dim kept = Directory.GetFiles(Path.GetDirectoryName(logFile), "*.log").Select(Function(f) Path.GetFileName(f)).ToList()
            Assert.Equal(10, kept.Count)
            Assert.Contains(Path.GetFileName(logFile), kept)
            Assert.DoesNotContain("20000110.log", kept)
            Assert.DoesNotContain("20000111.log", kept)
        Finally
            ' Resets log4net's setup before the log folder is deleted.
            repository.ResetConfiguration()
            If logFile <> "" Then Directory.Delete(Path.GetDirectoryName(logFile), True)
        End Try
    End Sub

    Private Shared Function Inv(target As Object, name As String, ParamArray args As Object()) As Object
        ' Finds the method by name among public and non-public instance methods and calls it; args
        ' must match its parameters.
        Return target.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic).Invoke(target, args)
    End Function

    Private Shared Function Fld(target As Object, name As String) As Object
        ' Reads a non-public instance field by name; public fields are not found.
        Return target.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(target)
    End Function
End Class
