''' <summary>
''' Links one saved question slot to a question object and writes that link back out as XML.
''' SetQuestXml reads the container's 1-based questIndex and its child quest's examNo/questNo, then
''' takes the first entry in exam.QuestList with the same pair. GetResultXml rebuilds the same
''' container/quest shape from those fields. GetResultXml needs ExamQuest, which stays Nothing until
''' SetQuestXml finds a match.
''' </summary>
Public Class clsExamQuestContainer
    Public QuestIndex As Integer
    Public ExamQuest As clsExamQuest = Nothing

    Public Function SetQuestXml(ByRef exam As clsExam, ByVal questXml As System.Xml.XmlNode) As Boolean
        Dim logger As log4net.ILog = log4net.LogManager.GetLogger("L011")
        Try
            ' コンテナのXMLからデータを読み込む
            QuestIndex = CInt(questXml.Attributes("questIndex").Value) - 1
            Dim node As System.Xml.XmlElement = CType(questXml("quest"), System.Xml.XmlElement)
            Dim examNo As Short = CShort(node.Attributes("examNo").Value)
            Dim questNo As Short = CShort(node.Attributes("questNo").Value)
            ' If no entry matches, ExamQuest keeps its earlier value (Nothing at first) and the
            ' method still returns True.
            For lp As Integer = 0 To exam.QuestList.Count - 1 Step 1
                If exam.QuestList(lp).ExamNo = examNo And exam.QuestList(lp).QuestNo = questNo Then
                    ' 該当の問題が見つかった場合
                    ExamQuest = exam.QuestList(lp)
                    Exit For
                End If
            Next
        Catch ex As Exception
            ' A missing attribute, a missing quest child or a non-numeric value lands here and
            ' returns False, but QuestIndex may already have been changed.
            logger.Error(ex.ToString)
            Return False
        End Try
        Return True
    End Function
    Public Function GetResultXml(ByVal document As System.Xml.XmlDocument) As System.Xml.XmlElement
        ' コンテナ用の要素を作成
        Dim container As System.Xml.XmlElement = document.CreateElement("container")
        container.SetAttribute("questIndex", (QuestIndex + 1))
        ' 問題の情報を要素を作成
        Dim quest As System.Xml.XmlElement = document.CreateElement("quest")
        quest.SetAttribute("examNo", ExamQuest.ExamNo)
        quest.SetAttribute("questNo", ExamQuest.QuestNo)
        container.AppendChild(quest)
        ' 問題コンテナを返す
        Return container
    End Function
End Class
