' Grades four tables by comparing each one's whole Range.Text with a fixed expected string. Tables
' 2 to 5 are checked in order. Each later table is compared only while result.IsRight still holds;
' otherwise False is recorded for it.
Imports Microsoft.Office.Interop

Public Class Q1_24
    Inherits Q1Base
    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ124")
    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        logger.Info("QE01")
        Try

            Dim doc As Word.Document = _Word.App.ActiveDocument
            If doc.Tables.Count >= 1 Then
                Dim targetTable As Word.Table = doc.Tables(2)
                ' In Range.Text each cell ends with vbCr and ChrW(7), and each row ends with one
                ' more such pair. This two-column table therefore reads cell, cell, row end for
                ' each of its four rows.
                Dim check As String = "コース" & vbCr & ChrW(7) & "受講料（税込）" & vbCr & ChrW(7) & vbCr & ChrW(7) & "基礎コース" & vbCr & ChrW(7) & "4,950円" & vbCr & ChrW(7) & vbCr & ChrW(7) & "応用コース" & vbCr & ChrW(7) & "5,500円" & vbCr & ChrW(7) & vbCr & ChrW(7) & "師範コース" & vbCr & ChrW(7) & "6,050円" & vbCr & ChrW(7) & vbCr & ChrW(7)

                ' The comparison is exact, so any extra space, paragraph or changed character
                ' fails.
                result.AddResult(targetTable.Range.Text = check)


                ' The next table is fetched before result.IsRight is tested, so a document without
                ' that table throws and records False.
                Dim targetTable2 As Word.Table = doc.Tables(3)

                If result.IsRight Then
                    ' Each row has eight cells, the course name and seven days, then its row end,
                    ' for four rows in all.
                    Dim check2 = "コース" & vbCr & ChrW(7) & "月" & vbCr & ChrW(7) & "火" & vbCr & ChrW(7) & "水" & vbCr & ChrW(7) & "木" & vbCr & ChrW(7) & "金" & vbCr & ChrW(7) & "土" & vbCr & ChrW(7) & "日" & vbCr & ChrW(7) & vbCr & ChrW(7) & "基礎コース" & vbCr & ChrW(7) & "18:30～" & vbCr & ChrW(7) & "休講日" & vbCr & ChrW(7) & "×" & vbCr & ChrW(7) & "18:30～" & vbCr & ChrW(7) & "18:00～" & vbCr & ChrW(7) & "11:30～" & vbCr & ChrW(7) & "12:00～" & vbCr & ChrW(7) & vbCr & ChrW(7) & "応用コース" & vbCr & ChrW(7) & "×" & vbCr & ChrW(7) & "休講日" & vbCr & ChrW(7) & "18:30～" & vbCr & ChrW(7) & "18:00～" & vbCr & ChrW(7) & "×" & vbCr & ChrW(7) & "11:00～" & vbCr & ChrW(7) & "10:30～" & vbCr & ChrW(7) & vbCr & ChrW(7) & "師範コース" & vbCr & ChrW(7) & "18:00～" & vbCr & ChrW(7) & "休講日" & vbCr & ChrW(7) & "×" & vbCr & ChrW(7) & "×" & vbCr & ChrW(7) & "×" & vbCr & ChrW(7) & "18:00～" & vbCr & ChrW(7) & "×" & vbCr & ChrW(7) & vbCr & ChrW(7)

                    result.AddResult(targetTable2.Range.Text = check2)
                Else
                    result.AddResult(False)
                End If
                Dim targetTable3 As Word.Table = doc.Tables(4)

                If result.IsRight Then
                    ' Single-column table: each of its four rows is one cell followed by its
                    ' row-end pair.
                    Dim check3 = "9月16日（土）" & vbCr & ChrW(7) & vbCr & ChrW(7) & "炊き込みご飯" & vbCr & ChrW(7) & vbCr & ChrW(7) & "茄子の胡麻味噌炒め" & vbCr & ChrW(7) & vbCr & ChrW(7) & "小松菜のおひたし" & vbCr & ChrW(7) & vbCr & ChrW(7)
                    result.AddResult(targetTable3.Range.Text = check3)
                Else
                    result.AddResult(False)
                End If

                Dim targetTable4 As Word.Table = doc.Tables(5)
                If result.IsRight Then
                    ' Same single-column layout as the previous table, for the second date and its
                    ' dishes.
                    Dim check4 = "9月20日（水）" & vbCr & ChrW(7) & vbCr & ChrW(7) & "炊き込みご飯" & vbCr & ChrW(7) & vbCr & ChrW(7) & "豚肉の生姜焼き" & vbCr & ChrW(7) & vbCr & ChrW(7) & "きんぴらごぼう" & vbCr & ChrW(7) & vbCr & ChrW(7)
                    result.AddResult(targetTable4.Range.Text = check4)
                Else
                    result.AddResult(False)
                End If
            Else
                result.AddResult(False)
            End If

        Catch ex As Exception
            logger.Warn("QE03")
            result.AddResult(False)
        End Try
        logger.Info("QE02")

        Return result.IsRight()

    End Function

End Class
