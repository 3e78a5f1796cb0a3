' Keeps exam-result history in an XML file under the history folder. ReadListXml groups the saved
' results into ExamList by two-digit exam number and start date, newest first, and ReadExamXml
' rebuilds one saved result as a clsExam from that file plus the exam text files. The shared write
' methods load the file, change the exam children of its root and save it back. WriteDataXml first
' trims the oldest entry for that exam number, and deletion also removes files in the history
' folder named after the start date. A separate backup file holds only the latest review result.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

Public Class clsHistory
    Private Shared logger As log4net.ILog = log4net.LogManager.GetLogger("LC07")
    '履歴を保存するパス
    Private Shared _FilePath As String = String.Format("{0}\{1}", clsMosBase.GetHistoyFolderPath(), "examhistory.xml")

    ''' <summary>
    ''' Lives in a reviewbackup subfolder of the history folder, so the recursive file search in
    ''' _DeleteExamXml also reaches it.
    ''' </summary>
    Private Shared _ReviewFilePath As String = String.Format("{0}\{1}\{2}", clsMosBase.GetHistoyFolderPath(), "reviewbackup", "examhistory.xml")

    ''' <summary>
    ''' Outer key is the exam number padded to two digits and inner key is the startDate attribute;
    ''' both are strings, so ordering is by string comparison.
    ''' </summary>
    Public Class clsExamDictionary
        Public Items As New Dictionary(Of String, Dictionary(Of String, clsData))
    End Class

    Public Class clsData
        Public StartDate As String '受験日
        Public Rate As Integer              '得点
    End Class

    '昇順
    Private Class IdxAscComparer
        Implements System.Collections.Generic.IComparer(Of String)

        ''' <summary>
        ''' A Nothing x makes CompareTo throw, and the handler turns that into 0, so such a pair
        ''' counts as equal instead of stopping the sort.
        ''' </summary>
        Function Compare(ByVal x As String, ByVal y As String) As Integer Implements System.Collections.Generic.IComparer(Of String).Compare
            Try
                Return x.CompareTo(y)
            Catch ex As Exception
                Return 0
            End Try
        End Function
    End Class

    '降順
    Private Class IdxDecComparer
        Implements System.Collections.Generic.IComparer(Of String)

        ''' <summary>
        ''' Arguments are swapped to reverse the order; as in the ascending comparer, an exception
        ''' yields 0.
        ''' </summary>
        Function Compare(ByVal x As String, ByVal y As String) As Integer Implements System.Collections.Generic.IComparer(Of String).Compare
            Try
                Return y.CompareTo(x)
            Catch ex As Exception
                Return 0
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Filled by ReadListXml, which never clears it, so a second call merges into what is already
    ''' held.
    ''' </summary>
    Public ExamList As New clsExamDictionary

    ''' <summary>
    ''' xmlからデータ取得
    ''' （選択された履歴を取得）
    ''' </summary>
    ''' <param name="xmlIndex"></param>
    ''' <returns></returns>
    Public Function ReadExamXml(ByVal xmlIndex As String) As clsExam
        Dim returnExam As clsExam = Nothing

        Try

            '問題数設定
            Dim ExamNodeList As New List(Of XmlNode)
            ' Loads the text root of every exam from 1 to ExamQty in order, so exam number n is
            ' found at index n-1 further down.
            Dim qty As Short = clsMosBase.ExamQty
            Dim examTextFilePath As String
            '問題で使われているExamファイル情報を格納
            For i As Short = 1 To qty
                examTextFilePath = clsMosBase.GetExamTextFilePath(i)
                Dim examTextXml As XmlDocument = clsXml.LoadXml(examTextFilePath, False)
                Dim examRoot As XmlNode = clsXml.GetRootNode(examTextXml)
                ExamNodeList.Add(examRoot)
            Next

            ' Below, the index is also cut into the characters at positions 0-3, 5-6, 8-9, 11-12,
            ' 14-15 and 17-18, dropping one separator after each group. An index shorter than 19
            ' characters therefore throws ArgumentOutOfRangeException, which the XmlException
            ' handler does not catch.
            Dim examResultList As XmlDocument = clsXml.LoadXml(_FilePath, True)
            '履歴のリスト
            Dim examRootXml As XmlNode = clsXml.GetRootNode(examResultList)
            ' The start date doubles as the entry key; if no entry has it, examNodeXml is Nothing
            ' and is passed on as such.
            Dim examNodeXml As XmlNode = examRootXml.SelectSingleNode(String.Format("./exam[@startDate='{0}']", xmlIndex))
            '履歴のインデックス内容をデシリアライズ
            returnExam = New clsExam()
            ' The index string to date string for display on the dialog.
            returnExam.StartDateStr = xmlIndex.Substring(0, 4) & xmlIndex.Substring(5, 2) & xmlIndex.Substring(8, 2) & xmlIndex.Substring(11, 2) & xmlIndex.Substring(14, 2) & xmlIndex.Substring(17, 2)


            ' Field extraction is made for the history exam difference here.
            If Not returnExam.SetResultQuestList(examNodeXml) Then
                ' Any step that reports failure makes the whole read return Nothing rather than a
                ' partly filled exam.
                Return Nothing
            End If

            If Not returnExam.SetQuestXml(ExamNodeList, examNodeXml) Then
                Return Nothing
            End If

            If Not IsNothing(returnExam) Then
                ' A randomly assembled exam (ExamRandomNo) has no single source exam, so only
                ' numbered exams load their own exam text.
                If returnExam.ExamNo <> clsMosBase.ExamRandomNo Then
                    If Not returnExam.SetExamXml(ExamNodeList(returnExam.ExamNo - 1)) Then
                        Return Nothing
                    End If
                End If
            End If


        Catch ex As XmlException
            ' Only XML errors are logged and mapped to Nothing; other exceptions reach the caller.
            logger.Error(ex.ToString)
            Return Nothing
        End Try

        Return returnExam

    End Function

    ''' <summary>
    ''' 履歴リストを作成
    ''' </summary>
    ''' <returns></returns>
    Public Function ReadListXml() As Boolean
        Try
            ' A missing examNo or startDate attribute, or a non-numeric rate, throws exceptions
            ' other than XmlException, and those are not caught here.
            Dim resultList As XmlNode = clsXml.GetRootNode(clsXml.LoadXml(_FilePath, True))

            For Each result As XmlNode In resultList.SelectNodes("./exam")
                ' Padding keeps string order equal to numeric order up to 99; for example 3
                ' becomes "03" and sorts before "12".
                Dim examNo As String = String.Format("{0:D2}", CInt(result.Attributes("examNo").Value))
                Dim idxStartDate As String = result.Attributes("startDate").Value

                Dim item As New clsData
                item.StartDate = idxStartDate
                item.Rate = CInt(result("rate").InnerText)

                If Not ExamList.Items.ContainsKey(examNo) Then
                    ExamList.Items.Add(examNo, New Dictionary(Of String, clsData))
                End If

                ' When a start date repeats within one exam, the first entry met is kept and later
                ' ones are ignored.
                If Not ExamList.Items(examNo).ContainsKey(idxStartDate) Then
                    ExamList.Items(examNo).Add(idxStartDate, item)
                End If
            Next

            ' False selects descending order: highest exam number first, and within each exam the
            ' newest start date first when the dates share one fixed layout.
            _sort(False)
        Catch ex As XmlException
            logger.Error(ex.ToString)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' 履歴をハードディスクに保存
    ''' </summary>
    ''' <param name="exam"></param>
    ''' <returns></returns>
    Public Shared Function WriteDataXml(ByVal exam As clsExam) As Boolean
        Dim ret As Boolean = False
        Try
            Dim xmlDoc As XmlDocument = clsXml.LoadXml(_FilePath, True)
            Dim rootNode As XmlNode = clsXml.GetRootNode(xmlDoc)

            'この試験のXMLエレメント
            Dim examElement As XmlElement = exam.GetResultXml(xmlDoc, False)

            ' Runs before the append, so the file never holds more than HistoryMaxQuestQty entries
            ' for this exam. With a limit of 5 and 5 stored, the oldest is removed and the new one
            ' makes 5 again. The result becomes the return value, but the file is saved either
            ' way.
            ret = _DeleteOverExamXml(xmlDoc, exam.ExamNo)

            'フラグメントエレメントにX追加
            rootNode.AppendChild(examElement)

            'XMLファイルに保存
            xmlDoc.Save(_FilePath)
        Catch ex As XmlException
            logger.Error(ex.ToString)
            ret = False
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' 演習結果バックアップを保存
    ''' </summary>
    ''' <param name="exam"></param>
    ''' <returns></returns>
    Public Shared Function WriteDataReviewXml(ByVal exam As clsExam) As Boolean
        Dim ret As Boolean = True
        Try
            Dim xmlDoc As XmlDocument = clsXml.LoadXml(_ReviewFilePath, True)
            Dim rootNode As XmlNode = clsXml.GetRootNode(xmlDoc)

            'この試験のXMLエレメント
            Dim examElement As XmlElement = exam.GetResultXml(xmlDoc, True)

            'フラグメントエレメントにX追加
            rootNode.RemoveAll()
            ' RemoveAll clears the root first, so the backup file holds only this latest result.
            rootNode.AppendChild(examElement)

            'XMLファイルに保存
            xmlDoc.Save(_ReviewFilePath)
        Catch ex As XmlException
            logger.Error(ex.ToString)
            ret = False
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' 履歴削除
    ''' </summary>
    ''' <param name="StartDate"></param>
    ''' <returns></returns>
    Public Shared Function DeleteExamXml(ByVal StartDate As String) As Boolean
        Dim ret As Boolean = False
        Try
            Dim xmlDoc As XmlDocument = clsXml.LoadXml(_FilePath, True)
            ' The XML is saved even when the helper returns False, which keeps any node removal it
            ' already made.
            ret = _DeleteExamXml(xmlDoc, StartDate)
            xmlDoc.Save(_FilePath)
        Catch ex As Exception
            logger.Error(ex.ToString)
            ret = False
        End Try

        Return ret
    End Function

    Private Shared Function _DeleteOverExamXml(ByVal xmlDoc As XmlDocument, ByVal examNo As Short) As Boolean
        Dim ret As Boolean = True
        Try
            Dim memoryList As New List(Of String)
            Dim rootNode As XmlNode = clsXml.GetRootNode(xmlDoc)

            ' examNo is written unpadded into the XPath, unlike the two-digit keys used by
            ' ReadListXml.
            For Each node As XmlNode In rootNode.SelectNodes(String.Format("./exam[@examNo='{0}']", examNo))
                If node.Name = "exam" Then
                    memoryList.Add(node.Attributes("startDate").Value)
                End If
            Next
            ' Each call removes only one entry, the smallest start date by string order.
            If memoryList.Count >= clsMosBase.HistoryMaxQuestQty Then
                memoryList.Sort(New IdxAscComparer)
                Dim startDate As String = memoryList(0)
                _DeleteExamXml(xmlDoc, startDate)
            End If

        Catch ex As Exception
            logger.Error(ex.ToString)
            Return False
        End Try
        Return ret
    End Function

    Private Shared Function _DeleteExamXml(ByVal xmlDoc As XmlDocument, ByVal StartDate As String) As Boolean
        Dim ret As Boolean = True
        Try
            Dim memoryList As New List(Of String)
            Dim rootNode As XmlNode = clsXml.GetRootNode(xmlDoc)

            ' A missing entry is not an error; the file cleanup below still runs.
            Dim targetNode As XmlNode = rootNode.SelectSingleNode(String.Format("./exam[@startDate='{0}']", StartDate))
            If Not IsNothing(targetNode) Then
                rootNode.RemoveChild(targetNode)
            End If

            ' Builds the digit-only prefix that names this entry's files, using the same character
            ' positions as ReadExamXml.
            Dim idxDate As String = StartDate.Substring(0, 4)
            idxDate &= StartDate.Substring(5, 2)
            idxDate &= StartDate.Substring(8, 2)
            idxDate &= StartDate.Substring(11, 2)
            idxDate &= StartDate.Substring(14, 2)
            idxDate &= StartDate.Substring(17, 2)

            ' Searches the history folder and all its subfolders, including the review backup, for
            ' names that start with the prefix followed by a hyphen.
            Dim files As String() = Directory.GetFiles(clsMosBase.GetHistoyFolderPath, $"{idxDate}-*", System.IO.SearchOption.AllDirectories)
            For Each item As String In files
                ' Files that vanished after the listing are skipped rather than failing the
                ' delete.
                If File.Exists(item) Then
                    File.Delete(item)
                End If
            Next

        Catch ex As Exception
            logger.Error(ex.ToString)
            Return False
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Rebuilds each dictionary by copying its entries, clearing it and adding them back in sorted
    ''' key order, so that later enumeration follows that order. True sorts ascending and False
    ''' descending.
    ''' </summary>
    Private Sub _sort(ByVal order As Boolean)
        Dim idxList As New List(Of String)
        Dim memoryList As New clsExamDictionary

        idxList.Clear()
        For Each ExamNoKey As String In ExamList.Items.Keys
            idxList.Add(ExamNoKey)
            memoryList.Items.Add(ExamNoKey, ExamList.Items(ExamNoKey))
        Next
        If order Then
            idxList.Sort(New IdxAscComparer)
        Else
            idxList.Sort(New IdxDecComparer)
        End If
        ExamList.Items.Clear()
        For Each ExamNoKey As String In idxList
            ExamList.Items.Add(ExamNoKey, memoryList.Items(ExamNoKey))
        Next

        ' Sort the history in each exam set
        Dim memoryStartDateList As Dictionary(Of String, clsData) = New Dictionary(Of String, clsData)
        ' The same copy, clear and reinsert step is applied to the start-date dictionary of each
        ' exam number.
        For Each ExamNoKey As String In ExamList.Items.Keys
            idxList.Clear()
            For Each startDateKey As String In ExamList.Items(ExamNoKey).Keys
                idxList.Add(startDateKey)
                memoryStartDateList.Add(startDateKey, ExamList.Items(ExamNoKey)(startDateKey))
            Next
            If order Then
                idxList.Sort(New IdxAscComparer)
            Else
                idxList.Sort(New IdxDecComparer)
            End If

            ExamList.Items(ExamNoKey).Clear()
            For Each startDateKey As String In idxList
                ExamList.Items(ExamNoKey).Add(startDateKey, memoryStartDateList(startDateKey))
            Next
        Next
    End Sub

End Class
