' Reads and writes the exam backup file backup.xml in the history folder. The constructor loads
' that document once through clsXml.LoadXml. Every read and write method works on this in-memory
' copy and returns Nothing, False, 0 or ReviewModes.None when it is absent. WriteBackupXml
' rebuilds the root from the exam result node and a questContainer element, which holds the review
' mode, container index and random flag as attributes plus one child per container. The read
' methods take that same structure apart, while IsExist and DeleteBackupXml act on the file
' itself.
Imports System.IO
Imports System.Xml

''' <summary>
''' バックアップXMLクラス
''' </summary>
''' <remarks></remarks>
Public Class clsBackup
    ''' <summary>
    ''' Shared and set once for the type, so every instance and the shared methods use the same file
    ''' path.
    ''' </summary>
    Private Shared _FilePath As String = Path.Combine(clsMosBase.GetHistoyFolderPath(), "backup.xml")
    Private xmlDoc As XmlDocument = Nothing
    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LC06")

    Public Sub New()
        xmlDoc = clsXml.LoadXml(_FilePath, True)
    End Sub

    ''' <summary>
    ''' 指定されたファイルが存在するか確認する。
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function IsExist() As Boolean
        Return File.Exists(_FilePath)
    End Function

    ''' <summary>
    ''' バックアップ xml を削除する。
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function DeleteBackupXml() As Boolean
        ''ファイルを削除する
        File.Delete(_FilePath)

        ' True is returned whenever File.Delete does not throw, and File.Delete does not throw for
        ' a missing file.
        Return True
    End Function

    ''' <summary>
    ''' 試験情報の読み込み（問題の一覧に結果が書かれている情報）
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ReadBackupXml() As clsExam
        If IsNothing(xmlDoc) Then Return Nothing

        Dim exam As clsExam = Nothing

        Try
            ''アンカーを取得する
            Dim questList As New List(Of XmlNode)
            ' One definition root per exam, numbered 1 to ExamQty, so exam n's root sits at
            ' questList(n - 1).
            For i As Short = 1 To clsMosBase.ExamQty
                ''テキストファイルの場合
                Dim xmlDocDef As XmlDocument = clsXml.LoadXml(clsMosBase.GetExamTextFilePath(i), False)
                questList.Add(clsXml.GetRootNode(xmlDocDef))
            Next

            Dim rootNode As XmlNode = clsXml.GetRootNode(xmlDoc)
            ' Only the first exam element is used; the loop exits after it, and a failure in
            ' either setter makes the whole read return Nothing.
            For Each node As XmlNode In rootNode
                If node.Name = "exam" Then
                    exam = New clsExam

                    ''結果を設定する
                    If exam.SetResultQuestList(node) = False Then Return Nothing

                    ''問題を作成（問題文と問題番号（編集前のファイルの履歴（ヒストリー））を保持しておく）
                    If exam.SetQuestXml(questList, node) = False Then Return Nothing
                    Exit For
                End If
            Next

            If IsNothing(exam) = True Then Return Nothing
            ' Exam definitions are applied only when ExamNo differs from ExamRandomNo; e.g. ExamNo
            ' 3 uses questList(2).
            If exam.ExamNo <> clsMosBase.ExamRandomNo Then
                ''テキストファイルの場合
                ''試験情報を取得する（コマンド）
                If exam.SetExamXml(questList(exam.ExamNo - 1)) = False Then Return Nothing
            End If
        Catch ex As Exception
            ' Any exception type is logged here and turned into Nothing.
            logger.Error(ex.ToString)
            Return Nothing
        End Try

        Return exam
    End Function

    ''' <summary>
    ''' contaner の情報の読み込み（問題テキスト等）
    ''' </summary>
    ''' <param name="exam"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ReadBackupContainerListXml(ByRef exam As clsExam) As List(Of clsExamQuestContainer)
        Dim questContainerList As New List(Of clsExamQuestContainer)     ''コンテナリスト

        If IsNothing(xmlDoc) Then Return Nothing

        Dim questRoot As XmlNode = Nothing
        Try
            ' Only XmlException is caught in this method, so other exception types reach the
            ' caller.
            questRoot = clsXml.GetRootNode(xmlDoc)("questContainer")
            For Each node As XmlNode In questRoot
                If node.Name = "container" Then
                    Dim questContainer As New clsExamQuestContainer
                    ' One failed container aborts the whole read with Nothing, so a caller never
                    ' receives a partial list.
                    If questContainer.SetQuestXml(exam, node) = False Then Return Nothing
                    questContainerList.Add(questContainer)
                End If
            Next
        Catch ex As System.Xml.XmlException
            logger.Error(ex.ToString)
            Return Nothing
        End Try

        Return questContainerList
    End Function

    Private Const REVIEW_MODE As String = "reviewMode"
    ''' <summary>
    ''' 見直し情報を読み込み（見直し中かどうか）
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ReadBackupReviewModeXml() As velrovikExam.ReviewModes
        If IsNothing(xmlDoc) Then Return velrovikExam.ReviewModes.None

        Dim reviewMode As velrovikExam.ReviewModes
        Try
            ' The attribute text is the number WriteBackupXml stored, and it is converted
            ' implicitly back to the enum.
            reviewMode = clsXml.GetRootNode(xmlDoc)("questContainer").Attributes(REVIEW_MODE).Value
        Catch ex As System.Xml.XmlException
            logger.Error(ex.ToString)
            Return velrovikExam.ReviewModes.None
        End Try

        Return reviewMode
    End Function

    Private Const RANDOM_MODE As String = "randomMode"
    Public Function ReadBackupRandomModeXml() As Boolean
        If IsNothing(xmlDoc) Then Return False

        Dim isRandomMode As Boolean
        Try
            ' The text was written from exam.IsRandom, e.g. "True", and is converted implicitly
            ' back to Boolean.
            isRandomMode = clsXml.GetRootNode(xmlDoc)("questContainer").Attributes(RANDOM_MODE).Value
        Catch ex As System.Xml.XmlException
            logger.Error(ex.ToString)
            Return False
        End Try

        Return isRandomMode
    End Function
    Private Const QUEST_CONTAINER_INDEX As String = "questContainerIndex"
    Public Function ReadBackupQuestContainerIndexXml() As Integer
        If IsNothing(xmlDoc) Then Return 0

        Dim questContainerIndex As Integer
        Try
            ' The stored text, e.g. "2", is converted back to Integer; only an XmlException falls
            ' back to 0.
            questContainerIndex = clsXml.GetRootNode(xmlDoc)("questContainer").Attributes(QUEST_CONTAINER_INDEX).Value
        Catch ex As System.Xml.XmlException
            logger.Error(ex.ToString)
            Return 0
        End Try

        Return questContainerIndex
    End Function

    ''' <summary>
    ''' 設定情報を保存
    ''' </summary>
    ''' <param name="exam"></param>
    ''' <param name="questContainerList"></param>
    ''' <returns></returns>
    Public Function WriteBackupXml(exam As clsExam,
                                   questContainerList As List(Of clsExamQuestContainer),
                                   reviewMode As velrovikExam.ReviewModes,
                                   questContainerIndex As Integer) As Boolean
        Dim isSuccess As Boolean = True

        If IsNothing(xmlDoc) Then Return False

        Try
            Dim rootNode As XmlNode = clsXml.GetRootNode(xmlDoc)
            If IsNothing(rootNode) Then
                rootNode = xmlDoc.CreateElement("root")
                xmlDoc.AppendChild(rootNode)
            End If
            ' The root is emptied on every write, so the file holds only the latest state and no
            ' earlier entries.
            rootNode.RemoveAll()

            Dim answerNode As XmlElement = exam.GetResultXml(xmlDoc, True)
            rootNode.AppendChild(answerNode)

            ''問題コンテナのノードを作成する
            Dim questContainerNode As XmlElement = xmlDoc.CreateElement("questContainer")
            ''見直し中か
            questContainerNode.SetAttribute(REVIEW_MODE, reviewMode)
            questContainerNode.SetAttribute(QUEST_CONTAINER_INDEX, questContainerIndex)
            questContainerNode.SetAttribute(RANDOM_MODE, exam.IsRandom)
            ''各questコンテナごと
            For i As Integer = 0 To questContainerList.Count - 1
                Dim questNode As XmlElement = questContainerList(i).GetResultXml(xmlDoc)
                ' idx is 1-based, so the first container in the list is written with idx="1".
                questNode.SetAttribute("idx", i + 1)
                questContainerNode.AppendChild(questNode)
            Next

            rootNode.AppendChild(questContainerNode)

            ' The file is saved only after the whole tree is built; only an XmlException yields
            ' False, and other exceptions propagate.
            xmlDoc.Save(_FilePath)
        Catch ex As System.Xml.XmlException
            logger.Error(ex.ToString)
            isSuccess = False
        End Try

        Return isSuccess
    End Function

End Class
