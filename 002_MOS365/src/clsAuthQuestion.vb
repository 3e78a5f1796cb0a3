''' <summary>
''' Supplies authentication questions about a book's content, each paired with an expected answer
''' stored as encoded text. getQuestion and getAnswer build parallel lists that must stay aligned by
''' index. getAuthQuest joins them into two-element lists, question first and answer second, and
''' returns the pairs in random order. getFixedAuthQuest returns one extra pair in the same shape
''' that is never shuffled. Nothing here compares user input with an answer, so callers must do that
''' against the stored form of the second element.
''' </summary>
Public Class clsAuthQuestion

    ''' <summary>
    ''' Each question asks for a given number of leading characters of a heading on a numbered page,
    ''' sometimes noting full-width katakana or half-width letters. Entry i pairs with entry i of
    ''' getAnswer, so the order matters.
    ''' </summary>
    Private Function getQuestion() As List(Of String)
        Dim AuthQuest As New List(Of String) From {
            "23ページのPointのタイトルの先頭1文字を入力してください。カタカナは全角で入力します。",
            "30ページの2つ目のPointのタイトルの先頭3文字を入力してください。",
            "44ページの3つ目のPointのタイトル（6文字）を入力してください。",
            "47ページのその他の方法のタイトルの先頭3文字を入力してください。英字は半角で入力します。",
            "48ページのその他の方法のタイトルの先頭4文字を入力してください。カタカナは全角で入力します。",
            "50ページの1つ目のPointのタイトルの先頭1文字を入力してください。カタカナは全角で入力します。",
            "50ページの2つ目のPointのタイトルの先頭3文字を入力してください。カタカナは全角で入力します。",
            "55ページのPointのタイトルの先頭2文字を入力してください。",
            "162ページのPointのタイトルの先頭1文字を入力してください。カタカナは全角で入力します。",
            "75ページのPointのタイトルの先頭3文字を入力してください。",
            "77ページのPointのタイトルの先頭2文字を入力してください。",
            "82ページの1つ目のPointのタイトルの先頭4文字を入力してください。",
            "84ページのその他の方法のタイトルの先頭5文字を入力してください。カタカナは全角で入力します。",
            "85ページのPointのタイトルの先頭2文字を入力してください。",
            "92ページの1つ目のPointのタイトルの先頭2文字を入力してください。",
            "92ページの2つ目のPointのタイトルの先頭3文字を入力してください。",
            "95ページのPointのタイトルの先頭1文字を入力してください。カタカナは全角で入力します。",
            "102ページの2つ目のPointのタイトルの先頭1文字を入力してください。",
            "108ページのその他の方法のタイトルの先頭２文字を入力してください。カタカナは全角で入力します。",
            "110ページのPointのタイトルの先頭2文字を入力してください。カタカナは全角で入力します。",
            "112ページの1つ目のPointのタイトル（4文字）を入力してください。",
            "118ページのPointのタイトルの先頭4文字を入力してください。カタカナは全角で入力します。",
            "120ページの1つ目のPointのタイトルの先頭4文字を入力してください。",
            "125ページの1つ目のPointのタイトルの先頭4文字を入力してください。",
            "129ページのその他の方法のタイトルの先頭4文字を入力してください。",
            "136ページのPointのタイトルの先頭2文字を入力してください。",
            "142ページの3つ目のPointのタイトルの先頭2文字を入力してください。",
            "176ページのその他の方法のタイトルの先頭4文字を入力してください。カタカナは全角で入力します。",
            "204ページの1つ目のPointのタイトルの先頭4文字を入力してください。カタカナは全角で入力します。",
            "209ページのPointのタイトルの先頭4文字を入力してください。"
        }
        Return AuthQuest
    End Function

    ''' <summary>
    ''' Answers are kept encoded, not as plain text. Entry i belongs to question i, so inserting or
    ''' removing an entry here or in getQuestion shifts every later pair.
    ''' </summary>
    Private Function getAnswer() As List(Of String)
        Dim AuthAns As New List(Of String) From {
            "G8GA+MWf+cYTeSEz/XqHXQ==",
            "+MARTzLwkDwam4VAt5+6Ig==",
            "nxnJI1cBbJudpigf9P0B1R2eBriUe9udJ6lBWrgzc/Y=",
            "a35BWQWG5SBNUB/V7r/QqQ==",
            "8ffNGA0IE+1nAKYGidOlfg==",
            "2g9TPIXIx9Z7qpJXemzkpA==",
            "1T397r+/s3FFIbAygvwl/w==",
            "7Tx7kB7OBOa/fHCsj8nHzw==",
            "nLlmMf7k73b4K+oOHAnF1w==",
            "7HACcoHhEPa+zSBGT/lkeg==",
            "zSTZkdqoYeeM92QtX1/zSw==",
            "XQRA9VkNeDzmaN6NNnn+OA==",
            "Gutt4egPBBUvPURaLcRV1Q==",
            "zSTZkdqoYeeM92QtX1/zSw==",
            "9QOSldJwGQFZiS+fb/5T/g==",
            "t3aEyVpb18DHXcS9OMDigw==",
            "qndL97RVViTVPk6MYU6rYQ==",
            "G70jJ8yP67gZXFPdHnUoKQ==",
            "KzVK/7l8lYQNZaFZK4ICzg==",
            "KzVK/7l8lYQNZaFZK4ICzg==",
            "G99lfzTcbUTq08wyvWg21w==",
            "Rrf7sS8MS8Yn6TgrHyLOxg==",
            "gEFHj5RSg3UQd205yJrs6w==",
            "009/2Llxza5V39bxZWH8bQ==",
            "24DHZ4SeRYN2WrH8bzjpog==",
            "nUh0zuEprHj4egngwUKdlw==",
            "jHcrBUnCEQdvRRRHHc91dg==",
            "gfDM9psCCOxMU4d2KcJ//Q==",
            "nYEd+V4d+IQpGZhwof803A==",
            "asUTDpurgRWcwF+tkZjGyg=="
        }
        Return AuthAns
    End Function

    ''' <summary>
    ''' Returns an array of pairs where item 0 is the question text and item 1 is its encoded
    ''' answer.
    ''' </summary>
    Public Function getAuthQuest() As List(Of String)()
        Dim retResultArray As New List(Of List(Of String))
        Dim questList As List(Of String) = getQuestion()
        Dim ansList As List(Of String) = getAnswer()
        ' The bound is fixed at 29. Both lists therefore need at least 30 entries, or Item throws
        ' ArgumentOutOfRangeException, and any entries beyond 30 are ignored.
        For i As Integer = 0 To 29
            retResultArray.Add(New List(Of String) From {
                questList.Item(i),
                ansList.Item(i)
            })
        Next

        ' Sorting by a fresh Guid for each element gives a new random order on every call. Whole
        ' inner lists move together, so each question keeps its own answer.
        Dim shuffleArray As List(Of String)() = retResultArray.OrderBy(Function(n) Guid.NewGuid()).ToArray()
        Return shuffleArray
    End Function

    ''' <summary>
    ''' Uses the same shape as one item from getAuthQuest, question then encoded answer, so callers
    ''' can handle both alike.
    ''' </summary>
    Public Function getFixedAuthQuest() As List(Of String)
        'ランダムとは別の固定のクエスト
        Dim AuthQuest As New List(Of String) From {
            "奥付（最後のページ）の左下に記載されている8桁のコードを、半角で入力してください。",
            "iwKhBkTLisTK1AkaeVkcgA=="
        }
        Return AuthQuest
    End Function

End Class
