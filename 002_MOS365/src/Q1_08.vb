' Grades a bulleted list. The AutoFormat-as-you-type bulleted-list option must be on. The list
' must begin exactly at the venue line and cover it and the three paragraphs after it.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Word

Imports log4net

Public Class Q1_08
    Inherits Q1Base
    Private logger As ILog = LogManager.GetLogger("LQ108")

    Public Sub New()

    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim result As New clsResult
        logger.Info("QE01")

        Try
            Dim parag As Paragraphs = _Word.App.ActiveDocument.Paragraphs

            result.AddResult(_Word.App.Options.AutoFormatAsYouTypeApplyBulletedLists = True)


            Dim rowIdx As Integer = 0
            Dim rCnt As Integer = parag.Count
            If result.IsRight Then
                For idx As Integer = 1 To rCnt
                    ' The venue row is located by comparing the full paragraph text, with its tab
                    ' and closing vbCr, through clsOfficeQuest.CompStr.
                    If clsOfficeQuest.CompStr(parag(idx).Range.Text, "会　　場" & vbTab & "わかば市文化会館　3階　会議室A" & vbCr) Then
                        rowIdx = idx
                        Exit For
                    End If
                Next
                If rowIdx > 0 Then
                    ' The preceding paragraph must not be in a list, so the bullets start at the
                    ' venue row. A venue row at index 1 would read paragraph 0, whose COM error
                    ' the Catch turns into a fail.
                    result.AddResult(parag(rowIdx - 1).Range.ListFormat.ListType = WdListType.wdListNoNumbering)

                    result.AddResult(parag(rowIdx).Range.ListFormat.ListType = WdListType.wdListBullet)
                    ' Each of the four rows must show the same bullet string ChrW(&HF075), so a
                    ' different bullet symbol fails even when ListType is wdListBullet.
                    result.AddResult(parag(rowIdx).Range.ListFormat.ListString = ChrW(&HF075))
                    result.AddResult(parag(rowIdx + 1).Range.ListFormat.ListType = WdListType.wdListBullet)
                    result.AddResult(parag(rowIdx + 1).Range.ListFormat.ListString = ChrW(&HF075))
                    result.AddResult(parag(rowIdx + 2).Range.ListFormat.ListType = WdListType.wdListBullet)
                    result.AddResult(parag(rowIdx + 2).Range.ListFormat.ListString = ChrW(&HF075))
                    result.AddResult(parag(rowIdx + 3).Range.ListFormat.ListType = WdListType.wdListBullet)
                    result.AddResult(parag(rowIdx + 3).Range.ListFormat.ListString = ChrW(&HF075))
                Else
                    result.AddResult(False)
                End If

            End If
        Catch ex As Exception
            logger.Warn("QE03")
            result.AddResult(False)
        End Try

        logger.Info("QE02")
        Return result.IsRight
    End Function


End Class
