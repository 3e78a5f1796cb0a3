''' <summary>
''' Holds the exam's categories (chapters) read from an XML category file and answers which category
''' a question number belongs to. clsExamQuestCategory carries one chapter's data, and
''' clsExamQuestCategoryList keeps them in CategoryList keyed by category number. SetCategoryList
''' loads the file and hands its root to SetCategoryListXml, which fills the dictionary. GetCategory
''' and the IsCategoryInnerQuest methods then work only from each category's StartQuestNo. A
''' category runs from its own start up to one less than the next category's start.
''' </summary>
Public Class clsExamQuestCategory
    Public CategoryNo As Short
    Public StartQuestNo As Integer
    Public EndQuestNo As Integer

    'カテゴリー（章・節）の解説文
    Public Text As String
    'カテゴリー（章・節）の画像ファイル名
    Public ImageFileName As String
    '章の名前-----------------------------------------------------------
    Public Title As String
    'フレームのhtmlファイル--------------------------------------------
    Public Template As String
    'ムービーのファイル-------------------------------------------------
    Public Movie As String
End Class

''' <summary>
''' 試験の問題のカテゴリ情報（章）
''' </summary>
''' <remarks></remarks>
Public Class clsExamQuestCategoryList
    'KEY：  カテゴリーNo
    'VALUE：カテゴリー情報
    Public CategoryList As New Dictionary(Of Short, clsExamQuestCategory)

    ''' <summary>
    ''' カテゴリー設定ファイルを読み込む
    ''' </summary>
    ''' <param name="examNo">試験NO</param>
    ''' <returns>True:正常設定、False:異常</returns>
    ''' <remarks></remarks>
    Public Function SetCategoryList(examNo As Short) As Boolean

        ' Reset first so a reload does not keep categories from a previous exam.
        CategoryList = New Dictionary(Of Short, clsExamQuestCategory)

        'ファイル読込
        Dim xmlDoc As System.Xml.XmlDocument = clsXml.LoadXml(clsMosBase.GetExamCategoryFilePath(examNo), False)
        If xmlDoc Is Nothing Then Return False

        ' Any parse error inside SetCategoryListXml also makes this load report False.
        If SetCategoryListXml(clsXml.GetRootNode(xmlDoc)) = False Then Return False

        Return True
    End Function

    ''' <summary>
    ''' カテゴリー設定ファイルを読み込む
    ''' </summary>
    ''' <param name="categoryXml">カテゴリー設定</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SetCategoryListXml(categoryXml As System.Xml.XmlNode) As Boolean
        ' This method does not clear CategoryList, so calling it directly adds to what is already
        ' there; a repeated key makes Add throw, which lands in the Catch and returns False.
        Dim log As log4net.ILog = log4net.LogManager.GetLogger("LC10")

        Try
            Dim examCategoryXml As Xml.XmlElement = Nothing
            ' Category numbers are read in order 1, 2, 3, … and loading stops at the first number
            ' with no matching element, so with elements idx 1, 2 and 4, only 1 and 2 are loaded.
            Dim idx As Short = 1
            Dim readData As Boolean = True

            '予想外の問題追加に合わせてカテゴリー追加
            'examCategoryXmlの検索方法を変更し予定されていない
            '章が追加された際に対応する（従来の方法は飛び番号がある場合、その後の章が取得されない）、1.8.2023
            While readData = True
                examCategoryXml = clsXml.GetTargetNode(categoryXml, "examCategory", "idx", idx)
                If IsNothing(examCategoryXml) = False Then
                    '解説文がある場合
                    Dim categoryInfo As New clsExamQuestCategory
                    categoryInfo.CategoryNo = idx
                    ' CInt throws on a missing or non-numeric attribute; the Catch then returns
                    ' False, and the categories added before that point stay in the list.
                    categoryInfo.StartQuestNo = CInt(examCategoryXml.GetAttribute("startItem"))
                    categoryInfo.EndQuestNo = CInt(examCategoryXml.GetAttribute("endItem"))

                    '解説文の画像があれば取得する
                    categoryInfo.ImageFileName = examCategoryXml.GetAttribute("image")
                    categoryInfo.Text = examCategoryXml.InnerText

                    categoryInfo.Title = examCategoryXml.GetAttribute("title")
                    categoryInfo.Template = examCategoryXml.GetAttribute("template")
                    categoryInfo.Movie = examCategoryXml.GetAttribute("movie")

                    CategoryList.Add(idx, categoryInfo)
                    readData = True
                Else
                    '解説がない場合、読み込みを終了する
                    readData = False
                End If
                idx += 1
            End While

        Catch ex As Exception
            log.Error(ex.ToString)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' 指定された問題NOが含まれるカテゴリーを取得する
    ''' </summary>
    ''' <param name="questNo">問題NO</param>
    ''' <param name="firstExamOnly">カテゴリーの1問目の問題のみNOを返す場合はTrueを設定</param>
    ''' <returns>カテゴリー情報</returns>
    ''' <remarks></remarks>
    Public Function GetCategory(questNo As Integer, Optional firstExamOnly As Boolean = False) As clsExamQuestCategory

        ' Returns the first category whose range holds questNo; with firstExamOnly, a question
        ' inside a category but not its first one gives Nothing rather than trying other
        ' categories.
        For Each categorNo As Short In CategoryList.Keys
            If IsCategoryInnerQuest(categorNo, questNo) Then
                If firstExamOnly = False Or (firstExamOnly = True And questNo = CategoryList(categorNo).StartQuestNo) Then
                    Return CategoryList(categorNo)
                Else
                    Return Nothing
                End If
            End If
        Next categorNo

        Return Nothing
    End Function

    ''' <summary>
    ''' 指定された問題が指定されたカテゴリーに含まれるかをチェックする
    ''' </summary>
    ''' <param name="CategoryNo">カテゴリーNO</param>
    ''' <param name="questNo">問題NO</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsCategoryInnerQuest(categoryNo As Short, questNo As Integer) As Boolean
        ' EndQuestNo is not used; the range ends just before the next category's start. With
        ' starts 1 and 11, question 10 is in category 1 and 11 is in category 2. The last category
        ' has no upper bound, so question 500 still falls in it.
        If CategoryList.ContainsKey(CShort(categoryNo + 1)) Then
            If CategoryList.Item(categoryNo).StartQuestNo <= questNo And CategoryList.Item(CShort(categoryNo + 1)).StartQuestNo - 1 >= questNo Then
                Return True
            End If
        Else
            If CategoryList.Item(categoryNo).StartQuestNo <= questNo Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' 指定された問題が指定されたカテゴリーに含まれるかをチェックする
    ''' </summary>
    ''' <param name="CategoryNo">カテゴリーNO</param>
    ''' <param name="questNo">問題NO</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsCategoryInnerQuestNew(categoryNo As Short, questNo As Integer) As Boolean

        ' Unlike IsCategoryInnerQuest, this returns False for the last category, because there is
        ' no next key to bound it. With starts 1 and 11 and no category 3, question 15 is not in
        ' category 2 here.
        If CategoryList.ContainsKey(CShort(categoryNo + 1)) AndAlso (CategoryList.Item(categoryNo).StartQuestNo <= questNo And CategoryList.Item(CShort(categoryNo + 1)).StartQuestNo - 1 >= questNo) Then
            Return True
        Else
            Return False
        End If

    End Function

End Class
