Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf

''' <summary>
''' Result and history screens: rate and standards, charts, CSV, PDF, history list / delete / open.
''' The forms' Load and the print handler call GetDpi (user32) or show dialogs, so the tests take the classes
''' those handlers join. Each test starts without examhistory.xml and puts back what was there.
''' </summary>
Public Class ResultTests
    Implements IDisposable

    ''' <summary>
    ''' The history file in the app's history folder; moving it aside lets each test start with no
    ''' saved exams.
    ''' </summary>
    Private ReadOnly _HistFile As String = Path.Combine(clsMosBase.GetHistoyFolderPath(), "examhistory.xml")
    ''' <summary>
    ''' Bytes of the history file from before the test, or Nothing when there was none; Dispose uses
    ''' this to choose between restoring and deleting.
    ''' </summary>
    Private ReadOnly _Saved As Byte()
    ''' <summary>
    ''' Fixed start time: Key turns it into "2024/05/06 07:08:09" and the exam gives it back as
    ''' StartDateStr "20240506070809".
    ''' </summary>
    Private ReadOnly _Start As New Date(2024, 5, 6, 7, 8, 9)

    Public Sub New()
        ' xUnit makes a new instance for each test, so this runs before every test: any existing
        ' history is kept in memory and the file removed.
        If File.Exists(_HistFile) Then _Saved = File.ReadAllBytes(_HistFile) : File.Delete(_HistFile)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Runs after each test: writes the saved bytes back, or removes whatever file the test
        ' wrote when there was none before.
        If _Saved Is Nothing Then File.Delete(_HistFile) Else File.WriteAllBytes(_HistFile, _Saved)
    End Sub

    ' 出題データから作った終了済みの試験: 全問正解、ただし問題1は時間切れ、問題2は不正解。問題3に再挑戦チェック、問題4に付箋
    Private Shared Function Finished(examNo As Short, start As Date) As clsExam
        Dim exam As New clsExam
        ' SetQuest must succeed before QuestList holds the tasks that the indexes below rely on.
        Assert.True(exam.SetQuest(examNo))
        exam.StartDate = start
        ' 3723 seconds in ticks of 100 ns (3723 × 10,000,000), i.e. 1:02:03, which comes back as
        ' the time column of the CSV.
        exam.ExamTime = New Date(3723L * 10000000)
        For Each q In exam.QuestList
            q.Result = clsResult.ResultTypes.Right
        Next
        ' Index 0 stays Right but is timed out, and the standard counts leave it out.
        exam.QuestList(0).IsTimeOut = True
        exam.QuestList(1).Result = clsResult.ResultTypes.Miss
        exam.QuestList(2).Check = True
        exam.QuestList(3).Mark = True
        Return exam
    End Function

    Private Shared Function Key(d As Date) As String
        ' Same text form as the history keys, e.g. _Start gives "2024/05/06 07:08:09".
        Return d.ToString("yyyy/MM/dd HH:mm:ss")
    End Function

    <Fact>
    Public Sub RateAndStandardCountsLeaveOutTimedOutRight()
        Dim exam = Finished(2, _Start)
        Dim list = exam.GetStandardCountList()
        ' 第2回は35問で標準1-6を順に繰り返す: 標準1と2から1問ずつ(時間切れ、不正解)が落ちる
        Assert.Equal({6, 6, 6, 6, 6, 5}, list.Select(Function(s) s.CaseCount))
        ' Standard 1 loses the timed-out task and standard 2 the missed one, so each has 5 right
        ' of 6.
        Assert.Equal({5, 5, 6, 6, 6, 5}, list.Select(Function(s) s.RightCount))
        ' 5 of 6 comes out as 83, and a standard with every task right as 100.
        Assert.Equal({83, 83, 100, 100, 100, 100}, list.Select(Function(s) s.GetRightRate()))
        ' 33 right of 35 is 94.29 %, returned as 94.
        Assert.Equal(94.0, exam.GetAnswerRate())
    End Sub

    <Fact>
    Public Sub RadarAndBarGraphDrawTheirImages()
        Dim exam = Finished(2, _Start)
        Using radar As New PictureBox With {.Size = New Size(330, 166)}, rate As New PictureBox With {.Size = New Size(312, 30)}
            ' velrovikResult_Load / _MakeExam と同じつなぎ方
            Dim rc As New clsRadarChart(radar)
            ' The radar takes one rate per standard, in the order GetStandardCountList returns
            ' them.
            rc.WriteChart(exam.GetStandardCountList().Select(Function(s) s.GetRightRate()).ToArray())
            Dim bg As New clsBarGraph(rate)
            bg.BackgroundColor = Color.FromArgb(255, 222, 171)
            bg.BarTexture = clsCommon.GetImageFromFile("bg_graph_large.png")
            bg.SetNumberImageList(Enumerable.Range(0, 10).Select(Function(i) clsCommon.GetImageFromFile($"img_num{i}_large.png")).ToArray(),
                                  clsCommon.GetImageFromFile("img_nump_large.png"))
            ' The bar graph takes the whole rate as an Integer, here 94.
            bg.WriteGraph(CInt(exam.GetAnswerRate()))

            ' At 94 % the bar covers about 0.94 × 312 ≈ 293 pixels, so x 10 falls on the bar
            ' texture and x 305 on the bare background.
            Dim r = CType(radar.Image, Bitmap), b = CType(rate.Image, Bitmap)
            ' The top-left pixel of the first standard's image; more than 240 pixels of that
            ' colour show that all six standard images were drawn.
            Dim thumbBack = CType(clsCommon.GetImageFromFile("img_standard1.png"), Bitmap).GetPixel(0, 0)
            ' 6つの標準の画像、オレンジの線
            Assert.True(Count(r, Function(c) c = thumbBack) > 6 * 40)
            ' Reddish-orange pixels come from the chart's outline; more than 50 are required.
            Assert.True(Count(r, Function(c) c.R > 200 AndAlso c.G < 140 AndAlso c.B < 60) > 50)
            ' 94%: 左は棒の模様、右端は背景、中央に数字
            Assert.Equal(CType(bg.BarTexture, Bitmap).GetPixel(0, 0), b.GetPixel(10, 3))
            Assert.Equal(bg.BackgroundColor.ToArgb(), b.GetPixel(305, 3).ToArgb())
            ' Dark pixels come from the number images drawn over the bar.
            Assert.True(Count(b, Function(c) c.R < 100 AndAlso c.G < 100) > 20)
        End Using
    End Sub

    ''' <summary>
    ''' Counts the pixels for which hit returns True, reading every pixel with GetPixel.
    ''' </summary>
    Private Shared Function Count(bmp As Bitmap, hit As Func(Of Color, Boolean)) As Integer
        Dim n = 0
        For x = 0 To bmp.Width - 1
            For y = 0 To bmp.Height - 1
                If hit(bmp.GetPixel(x, y)) Then n += 1
            Next
        Next
        Return n
    End Function

    <Fact>
    Public Sub CsvLineOfFinishedExam()
        ' One file for a plain name and one for a name that contains a comma.
        Dim csv = Path.GetTempFileName()
        Dim commaCsv = Path.GetTempFileName()
        Using menu As New velrovikStartMenu, result As New velrovikResult
            menu.Exam = Finished(2, _Start)
            ' The result form reads the exam through its private _StartMenu field, so the menu is
            ' put there directly.
            GetType(velrovikResult).GetField("_StartMenu", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(result, menu)
            ' Calls the private CSV writer directly; each call leaves a header line and one data
            ' line in its file.
            GetType(velrovikResult).GetMethod("setExamResultCsv", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(result, {"山田", csv, "Select"})
            GetType(velrovikResult).GetMethod("setExamResultCsv", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(result, {"山田,太郎", commaCsv, "Select"})
        End Using
        Dim lines = File.ReadAllLines(csv)
        File.Delete(csv)
        ' 1 行目は列名で、2 行目のデータと列が並ぶ
        Assert.Equal(2, lines.Length)
        Assert.StartsWith("名前,正答率（総合）,試験科目,", lines(0))
        ' The plain name has no comma, so splitting on commas shows whether the header and the
        ' data have the same number of columns.
        Assert.Equal(lines(0).Split(","c).Length, lines(1).Split(","c).Length)
        ' コンマを含む名前は引用符で囲まれ、後ろの列がずれない
        Assert.StartsWith("""山田,太郎"",94%,Word 365,", File.ReadAllLines(commaCsv)(1))
        File.Delete(commaCsv)
        Dim f = lines(1).Split(","c)
        ' The first 17 fields are the name, the overall rate, subject, level, exam, date, the
        ' 1:02:03 exam time, a further time, three "オフ" settings and the six standard rates.
        Assert.Equal("山田,94%,Word 365,一般(アソシエイト),第2回模擬試験,2024/05/06,01:02:03,00:00:00,オフ,オフ,オフ," &
                     "83%,83%,100%,100%,100%,100%", String.Join(",", f.Take(17)))
        ' Then 3 fields for each of the 35 tasks: 17 + 105 = 122.
        Assert.Equal(17 + 35 * 3, f.Length)
        ' 問題ごとに 内容,採点,出題範囲: 時間切れの正解は○のまま、不正解は×
        Assert.Equal({"キーワード 2-01", "○", "タイトル 2-01", "キーワード 2-02", "×", "タイトル 2-02"}, f.Skip(17).Take(6))
    End Sub

    <Fact>
    Public Sub PdfOfPrintPanelIsOneA4Page()
        Dim pdf = Path.GetTempFileName()
        Using print As New velrovikPrintResult
            ' pbpPrint_Click の PDF 保存と同じ手順 (ダイアログとプリンタ確認は Mono では通れない)
            Dim pnl = print.Controls.Find("pnlPrint", True)(0)
            ' The panel is rendered at its client size into a bitmap, which becomes the page
            ' image.
            Dim sampleImage As New Bitmap(pnl.ClientRectangle.Width, pnl.ClientRectangle.Height)
            pnl.DrawToBitmap(sampleImage, New Rectangle(0, 0, sampleImage.Width, sampleImage.Height))
            Dim document As New PdfDocument()
            Dim page = document.AddPage()
            Dim pngStream As New MemoryStream()
            ' The PNG bytes go through a memory stream so PdfSharp can read them back as an
            ' XImage.
            sampleImage.Save(pngStream, Imaging.ImageFormat.Png)
            ' A4 in PDF points is 595 × 842, the size the reader check below expects.
            page.Size = PdfSharp.PageSize.A4
            ' Drawn 7 points down at full page width, with the height a fixed multiple of that
            ' width.
            XGraphics.FromPdfPage(page).DrawImage(XImage.FromStream(pngStream), 0, 7, page.Width, CInt(page.Width) * 1.587)
            document.Save(pdf)
            document.Dispose()
        End Using
        Dim data As New clsPdfData
        ' clsPdfData reads the saved file; its Page count must come out as 1.
        data.GetPdfData(pdf)
        ' PdfSharp's reader opens the file again so the size of page 0 can be checked.
        Using doc = PdfSharp.Pdf.IO.PdfReader.Open(pdf, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import)
            Assert.Equal({595, 842}, {CInt(doc.Pages(0).Width.Point), CInt(doc.Pages(0).Height.Point)})
            ' An image object must have been written into the file.
            Assert.Contains("/Image", File.ReadAllText(pdf))
        End Using
        File.Delete(pdf)
        Assert.Equal(1, data.Page)
    End Sub

    <Fact>
    Public Sub PrintLayoutTakesEveryExam()
        ' velrovikResult の印刷と同じく既定のインスタンス (My.Forms) を使い、Load の _MakeQuest と _MakeExam を呼ぶ (_MakeStandard と AdjustFont は GetDpi)
        Dim forms = GetType(clsExam).Assembly.GetType("MOS365.My.MyProject").GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        ' My.MyProject is not public, so its Forms property is reached by reflection, and each
        ' form property gives that form's default instance.
        Dim formProp = Function(name As String) forms.GetType().GetProperty(name)
        ' Exams 1 to 5 and the random one, each of which must yield 35 tasks.
        For Each n In {1S, 2S, 3S, 4S, 5S, clsMosBase.ExamRandomNo}
            Dim exam = Finished(n, _Start)
            Assert.Equal(35, exam.QuestList.Count)
            Dim menu = CType(formProp("velrovikStartMenu").GetValue(forms), velrovikStartMenu)
            menu.Exam = exam
            Dim print = CType(formProp("velrovikPrintResult").GetValue(forms), velrovikPrintResult)
            ' The print form reads the exam through its private _StartMenu field.
            GetType(velrovikPrintResult).GetField("_StartMenu", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(print, menu)
            For Each make In {"_MakeQuest", "_MakeExam"}
                GetType(velrovikPrintResult).GetMethod(make, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(print, Nothing)
            Next
            ' 35 問と各プロジェクトの見出しが 2 列に収まる
            Dim rows = {print.Controls.Find("pnlQuestList", True)(0), print.Controls.Find("pnlQuestList2", True)(0)}.SelectMany(Function(p) p.Controls.OfType(Of ucPrintResultQuest)()).ToList()
            ' One row per task plus one header per project; a project is keyed as ExamNo × 100 +
            ' ProjectNo, e.g. exam 2 project 3 gives 203, so a random exam that mixes projects
            ' from several exams counts each one separately.
            Assert.Equal(35 + exam.QuestList.Select(Function(q) q.ExamNo * 100 + q.ProjectNo).Distinct().Count(), rows.Count)
            ' Every row must end within the height of the column panel that holds it.
            Assert.All(rows, Sub(r) Assert.True(r.Bottom <= r.Parent.Height))
            ' Setting a My.Forms property to Nothing disposes the default instance, so the next
            ' exam gets a new form.
            formProp("velrovikPrintResult").SetValue(forms, Nothing)
        Next
    End Sub

    <Fact>
    Public Sub HistoryListsNewestFirstAndKeepsTen()
        Dim exam = Finished(2, _Start)
        ' Eleven saves of exam 2, one minute apart (minutes 0 to 10).
        For i = 0 To 10
            exam.StartDate = _Start.AddMinutes(i)
            clsHistory.WriteDataXml(exam)
        Next
        ' A random exam, a day earlier, which goes under its own list entry.
        clsHistory.WriteDataXml(Finished(clsMosBase.ExamRandomNo, _Start.AddDays(-1)))
        Dim h As New clsHistory
        Assert.True(h.ReadListXml())
        ' The random exam's entry "99" comes before exam "02".
        Assert.Equal({"99", "02"}, h.ExamList.Items.Keys)
        ' 11回目の保存で最も古い回が消え、新しい順に10回
        Assert.Equal(Enumerable.Range(1, 10).Reverse().Select(Function(i) Key(_Start.AddMinutes(i))), h.ExamList.Items("02").Keys)
        ' Each entry keeps the exam's answer rate, 94 here.
        Assert.Equal(94, h.ExamList.Items("02").Values.First().Rate)
    End Sub

    <Fact>
    Public Sub DeleteRemovesNodeAndItsFiles()
        Dim exam = Finished(2, _Start)
        Dim files As New List(Of String)
        For Each d In {_Start, _Start.AddHours(1)}
            exam.StartDate = d
            clsHistory.WriteDataXml(exam)
            ' _saveUserReviewFile が保存する受験ファイル
            Dim dir = Path.Combine(clsMosBase.GetHistoyFolderPath(), d.ToString("yyyyMMddHHmmss"))
            ' The review files sit in a folder named by the start time to the second, e.g.
            ' 20240506070809.
            Directory.CreateDirectory(dir)
            files.Add(Path.Combine(dir, clsMosBase.ExamReviewFileName(2, 1, d.ToString("yyyyMMddHHmmss"))))
            File.WriteAllText(files.Last(), "bk")
        Next
        Try
            ' Deletes the entry with this key; its review file must go, while the run an hour
            ' later keeps its own.
            Assert.True(clsHistory.DeleteExamXml(Key(_Start)))
            Dim h As New clsHistory
            h.ReadListXml()
            ' Only the run an hour later is left under exam 2.
            Assert.Equal({Key(_Start.AddHours(1))}, h.ExamList.Items("02").Keys)
            Assert.False(File.Exists(files(0)))
            Assert.True(File.Exists(files(1)))
        Finally
            For Each f In files
                Directory.Delete(Path.GetDirectoryName(f), True)
            Next
        End Try
    End Sub

    <Fact>
    Public Sub OpenRebuildsTheExam()
        Dim exam = Finished(2, _Start)
        clsHistory.WriteDataXml(exam)
        ' Looks up the saved exam by the same key text that the history list uses.
        Dim opened = New clsHistory().ReadExamXml(Key(_Start))
        Assert.Equal(2, opened.ExamNo)
        Assert.Equal(_Start, opened.StartDate)
        ' StartDateStr is the start time in the form yyyyMMddHHmmss.
        Assert.Equal("20240506070809", opened.StartDateStr)
        Assert.Equal(exam.ExamTime, opened.ExamTime)
        Assert.Equal(exam.ReadHead, opened.ReadHead)
        ' The tasks are compared in order as tuples, so the timed-out, result, check and mark
        ' values set by Finished must all survive the round trip.
        Assert.Equal(exam.QuestList.Select(Function(q) (q.QuestNo, q.Task, q.Title, q.Result, q.IsTimeOut, q.Check, q.Mark)),
                     opened.QuestList.Select(Function(q) (q.QuestNo, q.Task, q.Title, q.Result, q.IsTimeOut, q.Check, q.Mark)))
        Assert.Equal(exam.GetStandardCountList().Select(Function(s) s.RightCount), opened.GetStandardCountList().Select(Function(s) s.RightCount))
        ' A key with no saved exam gives Nothing.
        Assert.Null(New clsHistory().ReadExamXml(Key(_Start.AddDays(1))))
    End Sub
    <Fact>
    Public Sub RetrySelectionByHeaderAndRowCheckboxes()
        ' _MakeQuest のつなぎ方: プロジェクト1の見出しと、その下の問題の行(問題3には再挑戦チェック済み)
        Dim exam = Finished(2, _Start)
        Dim categories As New clsExamQuestCategoryList
        categories.SetCategoryList(2)
        Dim header As New ucResultQuestCategoryHeader
        ' The header shows project 1's category for exam 2.
        header.SetData(0, categories.GetCategory(1, True), 1)
        ' Project 1's tasks are the same objects as in exam.QuestList, so checkbox clicks show up
        ' on them.
        Dim project = exam.QuestList.Where(Function(q) q.ProjectNo = 1).ToList()
        Dim rows As New List(Of ucResultQuest)
        For i As Integer = 0 To project.Count - 1
            rows.Add(New ucResultQuest With {.ParentHeader = header})
            rows(i).SetData(i, i, project(i), True)
            ' The header reaches its rows only through ChildReviewList, so each row's checkbox is
            ' added to that list.
            header.ChildReviewList.Add(Box(rows(i)))
        Next
        ' RefreshCheck sets the header from its rows: only task 3 is checked, not every row, so
        ' the header stays unchecked.
        header.RefreshCheck()
        Assert.False(Box(header).Checked)
        ' 見出しのチェック: プロジェクトの全問題が再挑戦の対象になる
        ClickBox(Box(header))
        Assert.True(project.All(Function(q) q.Check))
        ' 行のチェックを外す: その問題が外れ、見出しのチェックも外れる
        ClickBox(Box(rows(0)))
        Assert.False(project(0).Check)
        Assert.True(project(1).Check)
        Assert.False(Box(header).Checked)
    End Sub

    Private Shared Function Box(uc As UserControl) As ucPictureCheckboxPanel
        ' pcpReview is not public, so it is read by reflection; GetProperty works because a VB
        ' WithEvents member is a property.
        Return CType(uc.GetType().GetProperty("pcpReview", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(uc), ucPictureCheckboxPanel)
    End Function

    Private Shared Sub ClickBox(box As ucPictureCheckboxPanel)
        ' OnMouseUp is protected, so it is invoked directly with a left click at (1, 1) to run the
        ' control's click handling.
        GetType(ucPictureCheckboxPanel).GetMethod("OnMouseUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, {New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0)})
    End Sub

End Class
