' Holds one exam session: its question list, mode flags, timing values and per-standard tallies.
' SetQuest loads the exam XML files, builds the question list either from a single exam's examItem
' nodes or by random project selection across all exams, and then fills each question from its
' XML. To restore a saved session, call SetResultQuestList first to rebuild the question skeleton
' from a saved exam element, then SetQuestXml with that element to restore modes, times and
' answers; GetResultXml writes the same shape back. QuestList and _StandardList are shared by all
' of these, and standard counting needs _StandardList to have been built first.
Option Strict Off
Imports System.Xml
Imports MOS365.clsEnum
Imports log4net

Public Class clsExam
    ''' <summary>
    ''' Every Try block in this class logs the full exception through this shared logger, then
    ''' reports failure as False or Nothing instead of rethrowing.
    ''' </summary>
    Private Shared logger As ILog = LogManager.GetLogger("LC08")

    ''' <summary>
    ''' Groups consecutive questions that share ExamNo and ProjectNo, so that ShuffleQuestData can
    ''' move a whole project as one block.
    ''' </summary>
    Private Class PrjData
        Public Property ExamNo As Integer
        Public Property ProjectNo As Integer
        Public Property QuestList As New List(Of clsExamQuest)
        Public Sub New()
            ExamNo = 0
            ProjectNo = 0
        End Sub
    End Class

    '------------------------------------------------------------
    'フィールド（変数）宣言
    '------------------------------------------------------------
    ''' <summary>試験を行うモードの場合:true 問題一覧モードの場合:false</summary>
    Public NoUseTimeCount As Boolean = False

    ''' <summary>試験結果を見るモードの場合:true 問題を解くモードの場合:false</summary>
    Public UseResult As Boolean = False

    ''' <summary>解答の確認を行うモードの場合:true 解答の確認を行わないモードの場合:false</summary>
    Public UseAnswer As Boolean = False

    ''' <summary>ランダムモードの場合:true 通常モードの場合:false</summary>
    Public IsRandom As Boolean = False

    ''' <summary>割り当て開始問題番号</summary>
    Public StartQuestIndex As Integer = 0

    ''' <summary>
    ''' 試験前説文
    ''' </summary>
    Public ReadHead As String = ""

    ''' <summary>
    ''' 問題前説文
    ''' </summary>
    Public Read As String = ""

    ''' <summary>試験の開始した日付時刻</summary>
    Public StartDate As DateTime = DateTime.MinValue

    ''' <summary>試験の経過した時間</summary>
    Public ExamTime As DateTime = DateTime.MinValue

    ''' <summary>
    ''' Written only when GetResultXml is called with isGetReview, and read back only when the
    ''' matching element exists, so older results without them leave MinValue.
    ''' </summary>
    Public ReviewTime As DateTime = DateTime.MinValue
    Public ReviewStartTime As DateTime = DateTime.MinValue

    ''' <summary>試験に含まれる問題一覧</summary>
    Public QuestList As List(Of clsExamQuest) = New List(Of clsExamQuest)()

    ''' <summary>日付時刻の文字列型（履歴表示用）</summary>
    Public StartDateStr As String

    Public FirstBoot As Boolean = True

    ''' <summary>
    ''' One entry per clsMos.StandardList item, numbered from 1, so a question whose Standard is n
    ''' is tallied at index n - 1.
    ''' </summary>
    Protected _StandardList As List(Of clsStandard) = New List(Of clsStandard)()

    ''' <summary>
    ''' 試験結果自動保存（オートセーブ）の有無
    ''' </summary>
    Public SaveEnabled As Boolean

    ''' <summary>
    ''' 自動保存間隔
    ''' </summary>
    Public SaveInterval As Integer

    ''' <summary>
    ''' エラーチェックを行う指示
    ''' </summary>
    Public ErrCheck As Boolean

    ''' <summary>
    ''' VBA実行時の警告レベル
    ''' </summary>
    Public VbaWarning As Integer

    ''' <summary>
    ''' 設問レビュー画面からターゲットであるPbP採点に遷移するフラグ
    ''' </summary>
    Public PbpSaiten_Click As Boolean

    Public ExamExit_Start As Boolean
    '------------------------------------------------------------
    'プロパティ定義 
    '------------------------------------------------------------
    ''' <summary>試験番号</summary>
    Public ReadOnly Property ExamNo As Short
        Get
            ' In random mode the questions come from several exams, so the shared random exam
            ' number is reported; otherwise the first question's exam is used, or 0 for an empty
            ' list.
            If IsRandom Then
                Return clsMosBase.ExamRandomNo
            Else
                If QuestList.Count >= 1 Then
                    Return QuestList(0).ExamNo
                Else
                    Return 0
                End If
            End If
        End Get
    End Property

    ''' <summary>自己採点済全問正解</summary>
    Public ReadOnly Property IsAllRight As Boolean
        Get
            ' An empty list counts as all right, because the loop finds no failing question.
            For Each quest As clsExamQuest In QuestList
                If Not quest.IsAllRight Then Return False
            Next quest
            Return True
        End Get
    End Property

    ''' <summary>設問チェックが未チェックの問題が存在します。</summary>
    Public ReadOnly Property IsCheckOffExist As Boolean
        Get
            ' An empty list returns False here, and also in the two properties below.
            For Each quest As clsExamQuest In QuestList
                If Not quest.Check Then Return True
            Next quest
            Return False
        End Get
    End Property

    ''' <summary>設問チェックがチェックされている問題が存在します。</summary>
    Public ReadOnly Property IsCheckOnExist As Boolean
        Get
            For Each quest As clsExamQuest In QuestList
                If quest.Check Then Return True
            Next quest
            Return False
        End Get
    End Property

    ''' <summary>マーク機能を使用している場合:True</summary>
    Public ReadOnly Property IsMarkExist As Boolean
        Get
            For Each quest As clsExamQuest In QuestList
                If quest.Mark Then Return True
            Next quest
            Return False
        End Get
    End Property

    '------------------------------------------------------------
    'オーバーロード定義（Method) 
    '------------------------------------------------------------
    ''' <summary>
    ''' 問題を設定
    ''' </summary>
    Public Function SetQuest(examNo As Short) As Boolean

        ' Gets one entry per exam 1..ExamQty so that exam n is always at index n - 1. Exams not
        ' needed get an empty XmlDocument to keep positions aligned, while random mode loads every
        ' exam file.
        Dim questXmlList As List(Of XmlNode) = New List(Of XmlNode)()
        For examNo1 As Integer = 1 To clsMosBase.ExamQty
            If examNo = clsMosBase.ExamRandomNo Or examNo = examNo1 Then
                Dim document As XmlDocument = clsXml.LoadXml(clsMosBase.GetExamTextFilePath(CShort(examNo1)), False)
                questXmlList.Add(clsXml.GetRootNode(document))
            Else
                questXmlList.Add(New XmlDocument())
            End If
        Next
        ' Random mode skips SetExamXml, so Read is cleared here to avoid keeping the previous
        ' exam's text.
        Read = ""
        If examNo <> clsMosBase.ExamRandomNo Then
            ' For a fixed exam, examNo must lie between 1 and ExamQty. For example, exam 3 reads
            ' questXmlList(2).
            If Not _SetExamQuestNoList(examNo, questXmlList(examNo - 1)) Then
                Return False
            End If

            If Not SetExamXml(questXmlList(examNo - 1)) Then
                Return False
            End If
        Else
            If Not _SetRandomQuestNoList(questXmlList) Then
                Return False
            End If
        End If

        ' The random builder already sets IsRandom, but a fixed exam must reset it before
        ' SetQuestXml copies the flag onto each question.
        IsRandom = IIf(examNo <> clsMosBase.ExamRandomNo, False, True)
        ' With no result node, modes and times are left as they are, and each question is filled
        ' from its exam XML alone.
        If Not SetQuestXml(questXmlList, Nothing) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Zeroes every tally and then recounts from QuestList. Questions with Standard 0 or less are
    ''' skipped, and a question counts as right only if it did not time out and its Result is Right.
    ''' The returned list is the internal _StandardList, so a later call overwrites what an earlier
    ''' caller holds. For example, standards 1, 1, 2 with only the first question right give
    ''' standard 1 two cases and one right answer, and standard 2 one case and none right.
    ''' </summary>
    Public Function GetStandardCountList() As List(Of clsStandard)
        Dim j As Integer
        For i As Integer = 0 To _StandardList.Count - 1
            _StandardList(i).CaseCount = 0
            _StandardList(i).RightCount = 0
        Next i

        For Each quest As clsExamQuest In QuestList
            If quest.Standard >= 1 Then
                j = quest.Standard - 1
                _StandardList(j).CaseCount += 1

                If (Not quest.IsTimeOut) = True And quest.Result = clsResult.ResultTypes.Right Then
                    _StandardList(j).RightCount += 1
                End If
            End If
        Next

        Return _StandardList

    End Function

    ''' <summary>
    ''' Sums the refreshed tallies over all standards, so the rate only covers questions with a
    ''' standard of 1 or more.
    ''' </summary>
    Public Function GetAnswerRate() As Double

        Dim standardList As List(Of clsStandard) = GetStandardCountList()
        Dim rightCount = 0
        Dim allCount = 0

        For Each standard As clsStandard In standardList
            rightCount += standard.RightCount

            allCount += standard.CaseCount
        Next
        If allCount > 0 Then
            ' For example, 7 right answers out of 9 gives 77.77…, which is passed to
            ' clsCommon.ToHalfAdjust with 0 digits. When no question is counted, the rate is 0,
            ' which also avoids dividing by zero.
            Return clsCommon.ToHalfAdjust(rightCount * 100 / allCount, 0)
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Copies the readHead and read child elements into ReadHead and Read. A missing element leaves
    ''' its field unchanged, and an exception such as a Nothing node is logged and returns False.
    ''' </summary>
    Public Function SetExamXml(examXml As XmlNode) As Boolean

        Try
            Dim textNode = examXml.SelectSingleNode("./readHead")
            If Not IsNothing(textNode) Then
                Me.ReadHead = textNode.InnerText
            End If

            textNode = examXml.SelectSingleNode("./read")
            If Not IsNothing(textNode) Then
                Me.Read = textNode.InnerText
            End If
        Catch ex As Exception
            logger.Error(ex.ToString())
            Return False
        End Try

        Return True
    End Function

    Public Function SetQuestXml(questXmlList As List(Of XmlNode), resultXml As XmlNode) As Boolean

        Try
            If Not IsNothing(resultXml) Then
                ' Under Option Strict Off, the strings below convert implicitly to Boolean and
                ' DateTime. The noUseTimeCount, useResult, useAnswer and examTime elements must
                ' exist, because a missing one yields Nothing and its InnerText throws into the
                ' Catch.
                If CShort(resultXml.Attributes("examNo").Value) = clsMosBase.ExamRandomNo Then
                    IsRandom = True
                Else
                    IsRandom = False
                End If

                NoUseTimeCount = resultXml("noUseTimeCount").InnerText
                UseResult = resultXml("useResult").InnerText
                UseAnswer = resultXml("useAnswer").InnerText

                StartDate = resultXml.Attributes("startDate").Value
                ExamTime = resultXml("examTime").InnerText
                If Not IsNothing(resultXml("reviewTime")) Then
                    ReviewTime = resultXml("reviewTime").InnerText
                End If
                If Not IsNothing(resultXml("reviewStartTime")) Then
                    ReviewStartTime = resultXml("reviewStartTime").InnerText
                End If

            End If

            For Each quest As clsExamQuest In QuestList
                Dim questXml As XmlNode = Nothing
                Dim questResultXml As XmlNode = Nothing
                ' Each question finds the examItem whose idx equals its QuestNo inside its own
                ' exam's XML. Its saved result is matched on both examNo and questNo, because
                ' random mode mixes exams and QuestNo alone can repeat.
                questXml = clsXml.GetTargetNode(questXmlList(quest.ExamNo - 1), "examItem", "idx", quest.QuestNo)
                If Not IsNothing(resultXml) Then
                    questResultXml = resultXml.SelectSingleNode($"./quest[@examNo='{quest.ExamNo}'][@questNo='{quest.QuestNo}']")
                End If
                ' The question's flag is only ever raised here, never cleared.
                If IsRandom Then
                    quest.IsRandom = True
                End If
                ' The first failing question stops the loop, and the questions before it stay
                ' filled.
                If Not quest.SetQuestXml(questXml, questResultXml) Then
                    Return False
                End If
            Next quest
        Catch ex As Exception
            logger.Error(ex.ToString())
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Rebuilds the question skeleton from quest elements numbered idx 1, 2, 3 and so on, stopping
    ''' at the first missing number, so anything after a gap is dropped. Only ExamNo, QuestNo and
    ''' ProjectNo are set, and SetQuestXml fills in the rest later. _StandardList is rebuilt so that
    ''' tallies work for the restored list.
    ''' </summary>
    Public Function SetResultQuestList(resultXml As XmlNode) As Boolean
        Try
            QuestList.Clear()
            _SetStandardList()
            QuestList.Clear()

            Dim i As Integer = 1
            Dim flg As Boolean = True

            While flg
                flg = False
                Dim xml = clsXml.GetTargetNode(resultXml, "quest", "idx", i)
                If Not IsNothing(xml) Then
                    Dim quest = New clsExamQuest()
                    quest.ExamNo = CShort(xml.Attributes("examNo").Value)
                    quest.QuestNo = CShort(xml.Attributes("questNo").Value)
                    quest.ProjectNo = CShort(xml.Attributes("projectNo").Value)

                    QuestList.Add(quest)
                    i += 1
                    flg = True
                End If
            End While

        Catch ex As Exception
            logger.Error(ex.ToString())
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Builds the exam element that SetQuestXml reads back. The Boolean, DateTime and numeric
    ''' values become text through implicit conversion, review-only elements are added when
    ''' isGetReview is set, and each question element gets its 1-based position as idx, which
    ''' SetResultQuestList walks. Any exception returns Nothing.
    ''' </summary>
    Public Function GetResultXml(document As XmlDocument, isGetReview As Boolean) As XmlElement
        Try
            Dim xmlExam As XmlElement = document.CreateElement("exam")
            xmlExam.SetAttribute("examNo", ExamNo)
            xmlExam.SetAttribute("startDate", StartDate.ToString("yyyy/MM/dd HH:mm:ss"))
            Dim xmlNode As XmlElement
            xmlNode = document.CreateElement("examTime")
            xmlNode.InnerText = ExamTime
            xmlExam.AppendChild(xmlNode)

            If isGetReview Then
                xmlNode = document.CreateElement("reviewTime")
                xmlNode.InnerText = ReviewTime
                xmlExam.AppendChild(xmlNode)

                xmlNode = document.CreateElement("reviewStartTime")
                xmlNode.InnerText = ReviewStartTime
                xmlExam.AppendChild(xmlNode)
            End If

            xmlNode = document.CreateElement("rate")
            ' GetAnswerRate also refreshes the _StandardList tallies as a side effect.
            xmlNode.InnerText = CInt(GetAnswerRate())
            xmlExam.AppendChild(xmlNode)

            xmlNode = document.CreateElement("noUseTimeCount")
            xmlNode.InnerText = NoUseTimeCount
            xmlExam.AppendChild(xmlNode)

            xmlNode = document.CreateElement("useResult")
            xmlNode.InnerText = UseResult
            xmlExam.AppendChild(xmlNode)

            xmlNode = document.CreateElement("useAnswer")
            xmlNode.InnerText = UseAnswer
            xmlExam.AppendChild(xmlNode)

            If isGetReview Then
                xmlNode = document.CreateElement("startQuestIndex")
                xmlNode.InnerText = StartQuestIndex
                xmlExam.AppendChild(xmlNode)
            End If

            For i As Integer = 0 To QuestList.Count - 1
                Dim examQuest As clsExamQuest = QuestList(i)
                Dim node As XmlElement = examQuest.GetResultXml(document, isGetReview)
                node.SetAttribute("idx", i + 1)
                xmlExam.AppendChild(node)
            Next i
            Return xmlExam
        Catch ex As Exception
            logger.Error(ex.ToString())
            Return Nothing
        End Try
    End Function

    '------------------------------------------------------------
    'メソッド定義（Method) 
    '------------------------------------------------------------
    Private Sub _SetStandardList()
        ' Rebuilds the entries from scratch, so earlier tallies are discarded;
        ' GetStandardCountList zeroes the counts before use.
        _StandardList.Clear()
        For i As Integer = 0 To clsMos.StandardList.Length - 1
            Dim standard As clsStandard = New clsStandard()
            standard.No = i + 1
            standard.Title = clsMos.StandardList(i)

            _StandardList.Add(standard)
        Next i
    End Sub
    ''' <summary>
    ''' Takes every examItem child in document order and sets only ExamNo and QuestNo; the other
    ''' fields come later from each question's SetQuestXml. It always returns True.
    ''' </summary>
    Private Function _SetExamQuestNoList(examNo As Short, questXml As XmlNode) As Boolean
        QuestList.Clear()
        _SetStandardList()
        For Each node As XmlNode In questXml.ChildNodes
            If node.Name = "examItem" Then
                Dim examQuest As clsExamQuest = New clsExamQuest()
                examQuest.ExamNo = examNo
                examQuest.QuestNo = CShort(node.Attributes("idx").Value)

                QuestList.Add(examQuest)
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' ランダムモード時に出題する順に問題番号とプロジェクト番号をセット
    ''' </summary>
    Private Function _SetRandomQuestNoList(questXmlList As List(Of XmlNode)) As Boolean

        ' Each pass rebuilds the whole selection from scratch and is repeated until every standard
        ' has at least _RamdomMustSelectStandardPatterns chosen questions. The loop has no limit
        ' on attempts.
        Dim flag As Boolean = True
        While flag
            QuestList.Clear()
            _SetStandardList()

            Dim rnd As Random = New Random()
            IsRandom = True

            Dim prjQtyStandardDic As New Dictionary(Of Integer, List(Of List(Of clsExamQuest)))  ' 出題条件となる問題のリスト（プロジェクトごと）

            Dim patternNo As Integer = 0        ' 出題パターンを割り当て用変数
            ' The remainder of rnd.Next(1, n * 10) divided by n gives the pattern index. For
            ' example, with n = 3 the draw is 1..29 and the index is 0..2. The chosen dictionary
            ' maps a project size (its question count) to how many projects of that size to
            ' include.
            Math.DivRem(rnd.Next(1, clsMos._RamdomQuestPatterns.Count * 10), clsMos._RamdomQuestPatterns.Count, patternNo)    ' 出題パターンをランダムで決定
            Dim prjQtyDic As Dictionary(Of Integer, Integer) = clsMos._RamdomQuestPatterns(patternNo)

            Dim selectPrjList As New List(Of Tuple(Of Integer, Integer))
            Dim returnSelectPrjDic As New Dictionary(Of Integer, Integer)

            ' Each entry holds a count c and a list of (examNo, projectNo) pairs, and c distinct
            ' pairs are drawn without replacement. This needs c to be no larger than the list.
            For Each must In clsMos._RamdomMustSelectQuestPatterns
                Dim count As Integer = 0
                Dim c As Integer = must.Item1
                Dim typeList As New List(Of Tuple(Of Integer, Integer))
                For Each m In must.Item2
                    typeList.Add(m)
                Next

                While (count < c)
                    Dim index As Integer = rnd.Next(0, typeList.Count)
                    selectPrjList.Add(typeList(index))
                    typeList.RemoveAt(index)
                    count += 1
                End While

            Next

            ' examNo advances in step with questXmlList, so position k holds exam k + 1.
            Dim examNo As Short = 1
            For Each questXml As XmlNode In questXmlList
                Dim projectQuestDic As List(Of List(Of clsExamQuest)) = New List(Of List(Of clsExamQuest))

                ' Ten buckets per exam, indexed by ProjectNo - 1, so ProjectNo must be 1..10.
                ' Items with ProjectNo 0 are never selected.
                For i As Integer = 1 To 10
                    projectQuestDic.Add(New List(Of clsExamQuest))
                Next

                For Each node As XmlNode In questXml.ChildNodes
                    If node.Name = "examItem" Then

                        Dim examQuest As clsExamQuest = New clsExamQuest()
                        examQuest.ExamNo = examNo
                        examQuest.QuestNo = CShort(node.Attributes("idx").Value)
                        examQuest.ProjectNo = CShort(node.Attributes("project").Value)
                        examQuest.Task = CShort(node.Attributes("task").Value)
                        examQuest.Standard = CShort(node.Attributes("standard").Value)

                        If examQuest.ProjectNo <> 0 Then
                            projectQuestDic(examQuest.ProjectNo - 1).Add(examQuest)
                        End If
                    End If
                Next
                ' A non-empty project that appears in the required pairs is added whole and
                ' counted by its size in returnSelectPrjDic. Any other project goes into the pool
                ' for its size. For example, a required project with 4 questions makes
                ' returnSelectPrjDic(4) equal 1.
                For Each prjQuestList In projectQuestDic
                    If prjQuestList.Count = 0 Then Continue For
                    Dim sel As Boolean = False
                    For Each selectedQuest In selectPrjList
                        If selectedQuest.Item1 = examNo AndAlso selectedQuest.Item2 = prjQuestList(0).ProjectNo Then
                            sel = True
                            Exit For
                        End If
                    Next
                    If sel Then
                        QuestList.AddRange(prjQuestList)
                        If Not (returnSelectPrjDic.ContainsKey(prjQuestList.Count)) Then
                            returnSelectPrjDic.Add(prjQuestList.Count, 0)
                        End If
                        returnSelectPrjDic(prjQuestList.Count) += 1
                    Else
                        If Not (prjQtyStandardDic.ContainsKey(prjQuestList.Count)) Then
                            prjQtyStandardDic.Add(prjQuestList.Count, New List(Of List(Of clsExamQuest)))
                        End If
                        prjQtyStandardDic(prjQuestList.Count).Add(prjQuestList)
                    End If
                Next
                examNo += 1
            Next

            ' 出題パターン上限数に満たない場合に挿入
            For Each pattern In prjQtyDic
                Dim prjQty As Integer = pattern.Key
                Dim selectQty As Integer = pattern.Value
                Dim selectedCount As Integer = 0
                If returnSelectPrjDic.ContainsKey(prjQty) Then
                    selectedCount = returnSelectPrjDic(prjQty)
                End If
                While selectedCount < selectQty
                    Dim index As Integer = rnd.Next(0, prjQtyStandardDic(prjQty).Count)
                    QuestList.AddRange(prjQtyStandardDic(prjQty)(index))
                    prjQtyStandardDic(prjQty).RemoveAt(index)
                    selectedCount += 1
                End While
            Next

            ' 必ず出題する標準機能数に満たない場合は出題を行う
            Dim selectStandardNoList(_StandardList.Count - 1, 1) As Integer
            For s As Integer = 0 To _StandardList.Count - 1
                selectStandardNoList(s, 0) = s + 1
            Next

            For Each quest As clsExamQuest In QuestList
                selectStandardNoList(quest.Standard - 1, 1) += 1      ' クエストに含まれている標準機能番号を取得し行カウント+１
            Next

            Dim roopFlg As Boolean = True
            ' A single standard below the minimum leaves flag set, so the whole selection is
            ' redrawn.
            For t As Integer = 0 To selectStandardNoList.GetLength(0) - 1
                If selectStandardNoList(t, 1) < clsMos._RamdomMustSelectStandardPatterns Then
                    roopFlg = False
                    Exit For
                End If
            Next
            If roopFlg Then
                flag = False
            End If


        End While

        ' Shuffling runs once, after a selection has been accepted.
        QuestList = ShuffleQuestData(QuestList)

        Return True

    End Function

    ''' <summary>
    ''' Splits the list into runs of consecutive questions with the same ExamNo and ProjectNo, then
    ''' moves whole runs in random order, keeping the question order inside each run. ProjectIndex
    ''' numbers the runs 1, 2, 3 in their new order. Each run is removed once copied, so the loop
    ''' ends when every question has been moved. A project that appears in two separate runs is
    ''' shuffled as two blocks.
    ''' </summary>
    Private Function ShuffleQuestData(data As List(Of clsExamQuest)) As List(Of clsExamQuest)
        Dim sdata As New List(Of clsExamQuest)
        Dim pdata As New List(Of PrjData)
        Dim pd As New PrjData
        For Each elm In data
            If elm.ExamNo = pd.ExamNo AndAlso
               elm.ProjectNo = pd.ProjectNo Then
                pd.QuestList.Add(elm)
            Else
                If pd.QuestList.Count > 0 Then
                    pdata.Add(pd)
                End If
                pd = New PrjData() With {.ExamNo = elm.ExamNo,
                                         .ProjectNo = elm.ProjectNo}
                pd.QuestList.Add(elm)
            End If
        Next
        If pd.QuestList.Count > 0 Then
            pdata.Add(pd)
        End If
        Dim rnd As New Random
        Dim pjIdx As Integer = 1
        While sdata.Count < data.Count
            ' rnd.Next(0, n) returns a valid index from 0 to n-1, each index equally likely.
            Dim idx As Integer = rnd.Next(0, pdata.Count)
            For Each q As clsExamQuest In pdata(idx).QuestList
                q.ProjectIndex = pjIdx
                sdata.Add(q)
            Next
            pjIdx += 1
            pdata.RemoveAt(idx)
        End While
        Return sdata
    End Function

End Class
