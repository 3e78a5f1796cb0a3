Imports System.Reflection
Imports Microsoft.Office.Interop

''' <summary>
''' Scoring: the task's class (Q{exam}_{task}) scores the document open in Word through SetMark, as "score now"
''' (PbpSaiten_Click) and the finish (_ExamEnd) call it. Each class scores Right on its answer and Miss without.
''' </summary>
Public Class ScoringTests

    ''' <summary>
    ''' Scores one task from start to end: loads the exam, takes the task by number, opens its file
    ''' in Word, applies the answer and returns the Result that SetMark left on the task.
    ''' </summary>
    Private Shared Function Score(examNo As Short, questNo As Short, answer As Action(Of Word.Document)) As clsResult.ResultTypes
        Dim exam As New clsExam
        exam.SetQuest(examNo)
        ' Single throws unless exactly one task has that number.
        Dim q = exam.QuestList.Single(Function(x) x.QuestNo = questNo)
        Dim app As New clsWordWindow
        ' The task's scoring object is tied to this Word window before any file is opened.
        q.OfficeResult.Initialize(Nothing, app, Path.GetTempPath(), q, False, False, False)
        ' OpenOffice without its window steps (user32), then the task's file
        GetType(clsWordWindow).GetMethod("_OpenOffice", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(app, Nothing)
        ' The file path comes from the exam number and the task's FileName.
        Assert.True(app.OpenFile(clsMosBase.GetExamFilePath(examNo, q.FileName)))
        answer(app.App.ActiveDocument)
        ' Scores the active document; the task's Result is read right after.
        q.OfficeResult.SetMark(False)
        Return q.Result
    End Function

    <Fact>
    Public Sub Q1_19_WordReplaced()
        ' Only the exact replacement word scores Right; any other word scores Miss.
        Assert.Equal(clsResult.ResultTypes.Right, Score(1, 19, Sub(d) d.Paragraphs.Add().Range.Text = "秋の新刊フェア" & vbCr))
        Assert.Equal(clsResult.ResultTypes.Miss, Score(1, 19, Sub(d) d.Paragraphs.Add().Range.Text = "秋の新発売フェア" & vbCr))
    End Sub

    <Fact>
    Public Sub Q2_23_TwoFootnotes()
        Dim notes = Sub(d As Word.Document, endnote As Boolean)
                        d.Footnotes.Add().Range.Text = "オーストラリアの北東にある都市"
                        d.Footnotes.Add().Range.Text = "ミクロネシア地域にある島国"
                        ' Adding an endnote turns the same two footnotes into a Miss.
                        If endnote Then d.Endnotes.Add()
                    End Sub
        Assert.Equal(clsResult.ResultTypes.Right, Score(2, 23, Sub(d) notes(d, False)))
        Assert.Equal(clsResult.ResultTypes.Miss, Score(2, 23, Sub(d) notes(d, True)))
    End Sub

    <Fact>
    Public Sub Q3_20_KeywordProperty()
        ' Item 4 of Word's built-in properties is Keywords; one keyword scores Right, a list of
        ' two scores Miss.
        Assert.Equal(clsResult.ResultTypes.Right, Score(3, 20, Sub(d) d.BuiltInDocumentProperties.Item(4).Value = "岡山"))
        Assert.Equal(clsResult.ResultTypes.Miss, Score(3, 20, Sub(d) d.BuiltInDocumentProperties.Item(4).Value = "岡山;倉敷"))
    End Sub

    <Fact>
    Public Sub Q3_30_EmptyTableTwoLinesBelowTheTitle()
        ' Word ends each cell of a table's text with vbCr & Chr(7), and each row with one more
        Dim form = Sub(d As Word.Document, cell As String)
                       d.Paragraphs.Add().Range.Text = "参加申込書（仮）" & vbCr
                       d.Paragraphs.Add().Range.Text = vbCr
                       d.Paragraphs.Add().Range.Text = "参加者氏名" & vbCr
                       ' A 1 × 1 table at the start of the document and a 5 × 2 table at position
                       ' 10.
                       d.Tables.Add(d.Range(0, 0), 1, 1)
                       ' Each of the 5 rows gets two cells and then the row's end mark, so with
                       ' the first argument every cell is empty and with the second every cell
                       ' holds text.
                       d.Tables.Add(d.Range(10, 10), 5, 2).Range.Text = String.Concat(Enumerable.Repeat(cell & cell & vbCr & Chr(7), 5))
                   End Sub
        ' CompStr's Wide conversion needs the learner's Japanese culture
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        ' CurrentCulture belongs to the thread and would carry over into later tests, so Finally
        ' puts it back.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("ja-JP")
        Try
            Assert.Equal(clsResult.ResultTypes.Right, Score(3, 30, Sub(d) form(d, vbCr & Chr(7))))
            Assert.Equal(clsResult.ResultTypes.Miss, Score(3, 30, Sub(d) form(d, "氏名" & vbCr & Chr(7))))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub Q4_02_RunColors_WithATabRun()
        Dim body = Sub(d As Word.Document, rPr As String)
                       ' Replaces the body with one paragraph: a run with the given properties and
                       ' a second run that holds only a tab and has no properties.
                       d.WordOpenXML = "<w:document xmlns:w=""http://schemas.openxmlformats.org/wordprocessingml/2006/main""><w:body><w:p>" &
                           "<w:r><w:rPr>" & rPr & "</w:rPr><w:t>本文</w:t></w:r><w:r><w:tab/></w:r></w:p></w:body></w:document>"
                   End Sub
        ' Bold on the text run scores Right; a red colour instead scores Miss.
        Assert.Equal(clsResult.ResultTypes.Right, Score(4, 2, Sub(d) body(d, "<w:b/>")))
        Assert.Equal(clsResult.ResultTypes.Miss, Score(4, 2, Sub(d) body(d, "<w:color w:val=""FF0000""/>")))
    End Sub

    <Fact>
    Public Sub Q4_21_TableCellSpacing()
        ' Cell spacing of 2.8 points scores Right; a new table with its default spacing scores
        ' Miss.
        Assert.Equal(clsResult.ResultTypes.Right, Score(4, 21, Sub(d) d.Tables.Add(d.Range(), 4, 2).Spacing = 2.8F))
        Assert.Equal(clsResult.ResultTypes.Miss, Score(4, 21, Sub(d) d.Tables.Add(d.Range(), 4, 2)))
    End Sub

    <Fact>
    Public Sub Q5_02_PageSetup()
        Dim page = Sub(d As Word.Document, lines As Single)
                       d.PageSetup.TopMargin = 56.7F
                       d.PageSetup.BottomMargin = 42.55F
                       d.PageSetup.LinesPage = lines
                   End Sub
        ' With the same margins, 40 lines per page scores Right and 36 scores Miss.
        Assert.Equal(clsResult.ResultTypes.Right, Score(5, 2, Sub(d) page(d, 40)))
        Assert.Equal(clsResult.ResultTypes.Miss, Score(5, 2, Sub(d) page(d, 36)))
    End Sub

End Class
