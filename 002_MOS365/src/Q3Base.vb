' Shared setup and teardown for a group of Word tasks built on clsWordQuest. BeforeProject puts
' Word into a fixed state for revision work: print layout, navigation pane hidden, balloons in the
' right margin, insert/delete marks colored by author, simple final markup and field codes hidden.
' It also deletes the file named by GetListGalFileName. BeforeOpen, BeforeClose and AfterClose
' call the base class and discard its exceptions. Subclasses keep small settings in Shift_JIS text
' files through the Evacuate and Read helpers.
Imports System.IO
Imports Microsoft.Office.Interop.Word

Public Class Q3Base
    Inherits clsWordQuest
    Private _velrovikStartMenu As velrovikStartMenu

    Public Sub New()
        _velrovikStartMenu = velrovikStartMenu
    End Sub

    ''' <summary>
    ''' オープン前の処理
    ''' </summary>
    ''' <param name="isRestore">資格試験のリストアからの操作の場合、True</param>
    Public Overrides Sub BeforeOpen(Optional isRestore As Boolean = False)
        ' Exceptions from the base open step are discarded, so opening goes on regardless.
        Try

            MyBase.BeforeOpen(isRestore)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' 出題処理
    ''' </summary>
    ''' <param name="isTask"></param>
    Public Overrides Sub BeforeProject(isTask As Boolean)
        _Word.App.TaskPanes(WdTaskPanes.wdTaskPaneNav).Visible = False
        _Word.App.ActiveWindow.View.Type = WdViewType.wdPrintView
        _Word.App.CommandBars.ExecuteMso("ReviewShowOnlyCommentsAndFormattingInBaloons")
        _Word.App.ActiveWindow.View.RevisionsBalloonSide = WdRevisionsBalloonMargin.wdRightMargin        '右側に表示

        Dim fname = GetListGalFileName()
        ' Only an existing file is deleted, so a missing file is not an error.
        If File.Exists(fname) Then File.Delete(fname)

        '初期値設定
        With _Word.App.Options
            .InsertedTextMark = WdInsertedTextMark.wdInsertedTextMarkUnderline
            .InsertedTextColor = WdColorIndex.wdByAuthor
            .DeletedTextMark = WdDeletedTextMark.wdDeletedTextMarkStrikeThrough
            .DeletedTextColor = WdColorIndex.wdByAuthor

            .RevisedPropertiesMark = WdRevisedPropertiesMark.wdRevisedPropertiesMarkNone
            .RevisedPropertiesColor = WdColorIndex.wdByAuthor
        End With

        With _Word.App.ActiveWindow.View.RevisionsFilter
            .Markup = WdRevisionsMarkup.wdRevisionsMarkupSimple    '「単純表示」に設定する
            .View = WdRevisionsView.wdRevisionsViewFinal        'すべての変更履歴を表示する
        End With

        ' Field codes are switched off only when they are on. An unconditional toggle would make
        ' them appear in documents where they were hidden.
        If _Word.App.ActiveWindow.View.ShowFieldCodes = True Then
            _Word.App.ActiveWindow.View.ShowFieldCodes = Not _Word.App.ActiveWindow.View.ShowFieldCodes
        End If

    End Sub

    ''' <summary>
    ''' 終了処理 閉じるボタン
    ''' </summary>
    Public Overrides Sub AfterClose()
        ' Office is closed first, with False passed to CloseOffice. Only errors from the base
        ' teardown that follows are swallowed.
        _App.CloseOffice(False)
        Try

            MyBase.AfterClose()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' 終了時 マクロ実行処理がクリック後
    ''' </summary>
    Public Overrides Sub BeforeClose()
        Try

            MyBase.BeforeClose()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Writes the Boolean as the text True or False, replacing earlier contents and creating the
    ''' folder if needed. ReadUserSetting returns that text.
    ''' </summary>
    Protected Sub EvacuateUserSetting(userSettingFolderPath As String, userSettingFileName As String, userSettingValue As Boolean)


        If Not Directory.Exists(userSettingFolderPath) Then
            Directory.CreateDirectory(userSettingFolderPath)
        End If

        Dim userSettingFilePath As String = System.IO.Path.Combine(userSettingFolderPath, userSettingFileName)

        If Not IsNothing(userSettingFilePath) Then
            Dim writer = New StreamWriter(userSettingFilePath, False, System.Text.Encoding.GetEncoding("shift_jis"))
            writer.Write(userSettingValue)
            writer.Close()
        End If

    End Sub

    ''' <summary>
    ''' Returns the whole file as one Shift_JIS string. A missing file makes the StreamReader
    ''' constructor throw instead of returning the empty default.
    ''' </summary>
    Protected Function ReadUserSetting(userSettingFileFullPath As String) As String

        Dim val As String = ""
        If Not IsNothing(userSettingFileFullPath) Then
            Dim reader = New StreamReader(userSettingFileFullPath, System.Text.Encoding.GetEncoding("shift_jis"))
            val = reader.ReadToEnd()
            reader.Close()
        End If

        Return val

    End Function
    ''' <summary>
    ''' Same as EvacuateUserSetting but stores any string. The Q3 tasks pass CStr of a Boolean so
    ''' that CBool can turn the text back into a value.
    ''' </summary>
    Protected Sub EvacuateTempSetting(tempSettingFolderPath As String, tempSettingFileName As String, tempSettingValue As String)


        If Not Directory.Exists(tempSettingFolderPath) Then
            Directory.CreateDirectory(tempSettingFolderPath)
        End If

        Dim tempSettingFilePath As String = System.IO.Path.Combine(tempSettingFolderPath, tempSettingFileName)

        If Not IsNothing(tempSettingFilePath) Then
            Dim writer = New StreamWriter(tempSettingFilePath, False, System.Text.Encoding.GetEncoding("shift_jis"))
            writer.Write(tempSettingValue)
            writer.Close()
        End If

    End Sub

    Protected Function ReadTempSetting(tempSettingFileFullPath As String) As String

        Dim val As String = ""
        If Not IsNothing(tempSettingFileFullPath) Then
            Dim reader = New StreamReader(tempSettingFileFullPath, System.Text.Encoding.GetEncoding("shift_jis"))
            val = reader.ReadToEnd()
            reader.Close()
        End If

        Return val

    End Function
End Class
