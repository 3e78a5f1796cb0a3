Imports System.IO
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Word

Public Class Q5_19
    Inherits Q5Base

    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ519")

    ''' <summary>
    ''' Cleanup covers two places: the study data folder, and the study folder inside the 3D objects
    ''' folder under the user profile.
    ''' </summary>
    Public Overrides Sub AfterProject(isTask As Boolean)
        If isTask Then
            Dim rootDir As String = Path.Combine(_StudyDataFolderName, _StudyFolderName)
            DeleteFile(Path.Combine(rootDir, "bus.glb"), 0)

            Dim myDocumentFolder As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.UserProfile)
            Dim myObjFolderPath As String = Path.Combine(myDocumentFolder, _3DObjectFolderName, _StudyFolderName)
            DeleteFile(Path.Combine(myObjFolderPath, "bus.glb"), 0)

            ' Each folder is removed with all its contents; a failed delete is swallowed so
            ' cleanup carries on with the next folder.
            If (Directory.Exists(rootDir)) Then
                Dim dirInf As New DirectoryInfo(rootDir)
                Try
                    dirInf.Delete(True)
                Catch ex As Exception

                End Try
            End If
            If (Directory.Exists(myObjFolderPath)) Then
                Dim dirInf As New DirectoryInfo(myObjFolderPath)
                Try
                    dirInf.Delete(True)
                Catch ex As Exception

                End Try
            End If
        End If
    End Sub
    Protected Overrides Function Mark() As Boolean
        Dim ret As New clsResult()
        logger.Info("QE01")

        Try
            Dim myDoc As Document = _Word.App.ActiveDocument

            Dim myParas As Paragraphs = myDoc.Paragraphs
            Dim pNo1 As Integer = 0
            Dim pNo2 As Integer = 0
            Dim pNo3 As Integer = 0
            Dim cnt As Integer = myParas.Count
            For i As Integer = 1 To cnt
                If CompStr(myParas(i).Range.Text, "トイレ休憩については、サービスエリア・パーキングエリアでの休憩を予定しておりますが、万一トイレに行きたくなった場合は、早めに組合スタッフに声をかけてください。") Then
                    pNo1 = i
                    Exit For
                End If
            Next
            ' A missing first paragraph records False, which also stops the two later searches.
            If pNo1 > 0 Then
                ret.AddResult(myParas(pNo1).Range.ListFormat.ListString = "(ア)")
            Else
                ret.AddResult(False)
            End If
            If ret.IsRight Then
                ' The search starts at pNo1 itself, so the second paragraph cannot come before the
                ' first; the third search likewise starts at pNo2.
                For i As Integer = pNo1 To cnt
                    If CompStr(myParas(i).Range.Text, "旅行中は傷害保険に加入しています。怪我などをした場合は、組合スタッフまで連絡してください。") Then
                        pNo2 = i
                        Exit For
                    End If
                Next
                If pNo2 > 0 Then
                    ret.AddResult(myParas(pNo2).Range.ListFormat.ListString = "(イ)")
                Else
                    ret.AddResult(False)
                End If
            End If
            If ret.IsRight Then
                For i As Integer = pNo2 To cnt
                    If CompStr(myParas(i).Range.Text, "旅行中に撮影した写真は、支部ホームページ、支部ニュースなどに掲載することがあります。") Then
                        pNo3 = i
                        Exit For
                    End If
                Next
                ' If the first two checks pass but this text is absent, pNo3 stays 0 and False is
                ' recorded.
                If pNo3 > 0 Then
                    ret.AddResult(myParas(pNo3).Range.ListFormat.ListString = "(ウ)")
                Else
                    ret.AddResult(False)
                End If
            End If
        Catch ex As Exception
            logger.Warn("QE03")
            ret.AddResult(False)
        End Try

        logger.Info("QE02")
        Return ret.IsRight
    End Function
End Class
