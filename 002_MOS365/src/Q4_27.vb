''' <summary>
''' Checks a table of contents in the active document. Field codes must be hidden, a paragraph
''' reading 内容 must exist, and the first TOC must right-align page numbers, cover heading levels 1
''' to 3, and use a dot leader. It must also start at a fixed position and hold twelve expected
''' paragraphs. The styles 目次 1 to 3 are checked for plain formatting. Paragraphs that open a later
''' body section return False immediately.
''' </summary>
Public Class Q4_27
    Inherits Q4Base
    Private logger As log4net.ILog
    Sub New()
        logger = log4net.LogManager.GetLogger("LQ427")
    End Sub

    Protected Overrides Function Mark() As Boolean
        Dim app As New clsResult
        logger.Info("QE01")

        Try
            app.AddResult(_Word.App.ActiveWindow.View.ShowFieldCodes = False)

            Dim doc = _Word.App.ActiveDocument
            Dim paras = doc.Paragraphs
            Dim pCount = paras.Count

            Dim pNo = 0
            ' pNo keeps the index of the first paragraph that CompStr matches to 内容. A value of 0
            ' means none was found, which leads to a recorded failure, as does a document with no
            ' TOC.
            For i = 1 To pCount
                If CompStr(paras.Item(i).Range.Text, "内容") Then
                    pNo = i
                    Exit For
                End If
            Next
            If doc.TablesOfContents.Count >= 1 And pNo > 0 Then
                Dim tcs = doc.TablesOfContents.Item(1)

                app.AddResult(tcs.RightAlignPageNumbers)

                ' Every document style is visited, but only the three TOC level styles add
                ' results. Each adds four: automatic colour, Bold 0, Italic 0 and size 10.5, so
                ' twelve results in all when the three styles are present.
                For Each s As Microsoft.Office.Interop.Word.Style In _Word.App.ActiveDocument.Styles
                    Select Case s.NameLocal
                        Case "目次 1"
                            app.AddResult(s.Font.Color = Microsoft.Office.Interop.Word.WdColor.wdColorAutomatic)
                            app.AddResult(s.Font.Bold = 0)
                            app.AddResult(s.Font.Italic = 0)
                            app.AddResult(s.Font.Size = 10.5)
                        Case "目次 2"
                            app.AddResult(s.Font.Color = Microsoft.Office.Interop.Word.WdColor.wdColorAutomatic)
                            app.AddResult(s.Font.Bold = 0)
                            app.AddResult(s.Font.Italic = 0)
                            app.AddResult(s.Font.Size = 10.5)
                        Case "目次 3"
                            app.AddResult(s.Font.Color = Microsoft.Office.Interop.Word.WdColor.wdColorAutomatic)
                            app.AddResult(s.Font.Bold = 0)
                            app.AddResult(s.Font.Italic = 0)
                            app.AddResult(s.Font.Size = 10.5)
                        Case Else
                            Continue For
                    End Select
                Next

                ' The TOC range must begin at character position 4 of the document.
                app.AddResult(tcs.Range.Start = 4)

                app.AddResult(tcs.LowerHeadingLevel = 3)
                app.AddResult(tcs.UpperHeadingLevel = 1)
                app.AddResult(tcs.TabLeader = Microsoft.Office.Interop.Word.WdTabLeader.wdTabLeaderDots)

                ' The TOC must have eleven entry lines plus a twelfth paragraph that is only a
                ' paragraph mark. Each entry line is checked with BeginWith against its title, a
                ' tab and its page number.
                If tcs.Range.Paragraphs.Count = 12 Then
                    app.AddResult(BeginWith(tcs.Range.Paragraphs(1).Range.Text, "1．ファシリティーマネジメントの目的と考え方" & vbTab & "2" & vbCr))
                    app.AddResult(BeginWith(tcs.Range.Paragraphs(2).Range.Text, "2．施設や設備の管理" & vbTab & "3" & vbCr))
                    app.AddResult(BeginWith(tcs.Range.Paragraphs(3).Range.Text, "（1）耐震耐火設備" & vbTab & "3" & vbCr))
                    app.AddResult(BeginWith(tcs.Range.Paragraphs(4).Range.Text, "●UPS" & vbTab & "3" & vbCr))
                    app.AddResult(BeginWith(tcs.Range.Paragraphs(5).Range.Text, "●サージ防護プロテクトの付いたOAタップやモデム" & vbTab & "4" & vbCr))
                    app.AddResult(BeginWith(tcs.Range.Paragraphs(6).Range.Text, "●自家発電装置" & vbTab & "4" & vbCr))
                    app.AddResult(BeginWith(tcs.Range.Paragraphs(7).Range.Text, "●耐震・免震装置" & vbTab & "4" & vbCr))
                    app.AddResult(BeginWith(tcs.Range.Paragraphs(8).Range.Text, "（2）セキュリティ対策" & vbTab & "4" & vbCr))
                    app.AddResult(BeginWith(tcs.Range.Paragraphs(9).Range.Text, "●セキュリティワイヤ" & vbTab & "4" & vbCr))
                    app.AddResult(BeginWith(tcs.Range.Paragraphs(10).Range.Text, "●入退室管理" & vbTab & "5" & vbCr))
                    app.AddResult(BeginWith(tcs.Range.Paragraphs(11).Range.Text, "3．施設や設備の維持保全" & vbTab & "5" & vbCr))
                    app.AddResult(BeginWith(tcs.Range.Paragraphs(12).Range.Text, vbCr))
                Else
                    app.AddResult(False)
                End If

                ' pNo is reused here as the loop variable. Any of these four openings anywhere in
                ' the body returns False straight away, which skips the remaining results and the
                ' QE02 log line.
                For pNo = 1 To pCount
                    If BeginWith(paras.Item(pNo).Range.Text, "4.環境対策" & vbCr) Then
                        Return False
                    End If

                    If BeginWith(paras.Item(pNo).Range.Text, "多種多様なIT機器が市場に") Then
                        Return False
                    End If

                    If BeginWith(paras.Item(pNo).Range.Text, "グリーンITとは、") Then
                        Return False
                    End If

                    If BeginWith(paras.Item(pNo).Range.Text, "例えば、電子会議システムを") Then
                        Return False
                    End If
                Next pNo
            Else
                app.AddResult(False)
            End If

        Catch ex As Exception
            logger.Warn("QE03")
            app.AddResult(False)
        End Try

        logger.Info("QE02")
        Return app.IsRight
    End Function
End Class
