' Grades first-line indents in the active Word document. Scanning paragraphs in order, it opens a
' window at the first paragraph that starts with one of three given openings. It closes the window
' after the paragraph that ends with a given closing sentence. Every paragraph inside the window
' must have a first-line indent of exactly 1 character unit. BeforeProject also removes the
' SymbolMRU value under clsMos.OfficeSymbolKey, but only when isTask is False.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Word
Imports Microsoft.Office.Interop.Word.WdSaveOptions
Imports Microsoft.Office.Interop.Word.WdParagraphAlignment
Imports Microsoft.Office.Interop.Word.WdOrientation
Imports Microsoft.Office.Interop.Word.WdSeekView
Imports Microsoft.Office.Interop.Word.WdInformation
Imports Microsoft.Office.Interop.Word.WdCollapseDirection
Imports Microsoft.Office.Interop.Word.WdUnits
Imports Microsoft.Office.Interop.Word.WdStatistic
Imports Microsoft.Office.Interop.Word.WdBreakType
Imports Microsoft.Office.Interop.Word.WdFieldType
Imports Microsoft.VisualBasic.FileIO
Imports System.Runtime.InteropServices

Public Class Q4_05
    Inherits MOS365.Q4Base

    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ405")

    Public Overrides Sub BeforeProject(isTask As Boolean)
        MyBase.BeforeProject(isTask)

        If isTask = False Then
            clsCommon.DeleteRegValue(clsMos.OfficeSymbolKey, "SymbolMRU")
        End If

    End Sub


    Protected Overrides Function Mark() As Boolean

        Dim rc As New clsResult
        logger.Info("QE01")

        Try

            Dim paras As Paragraphs = _Word.App.ActiveDocument.Paragraphs
            Dim cnt As Integer = paras.Count

            Dim fFound As Boolean = False
            Dim lFound As Boolean = False

            For i As Integer = 1 To cnt
                Dim text As String = paras(i).Range.Text

                If text.StartsWith("近年、テレワークを導入する企業") _
                  Or text.StartsWith("しかし、実際にテレワークを導入するにあたり、") Or text.StartsWith("そのような背景を踏まえ、") Then
                    fFound = True
                End If

                ' The window is inclusive at both ends, because lFound is set only after this
                ' test. Once lFound is True, no later paragraph is checked, even one that starts
                ' with an opening phrase.
                If fFound = True And lFound = False Then
                    rc.AddResult(paras(i).CharacterUnitFirstLineIndent = 1)
                End If

                ' Word paragraph text carries its trailing vbCr, so the closing sentence is
                ' matched together with it.
                If text.EndsWith("ぜひお気軽にお申し込みください。" & vbCr) Then
                    lFound = True
                End If

            Next

        Catch ex As Exception
            logger.Warn("QE03")
            rc.AddResult(False)
        End Try
        logger.Info("QE02")
        Return rc.IsRight
    End Function


End Class
