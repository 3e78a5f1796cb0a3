' Grades the first table of the active document. It checks a 5-column, 13-row grid, the exact text
' of every cell, the header-row style option and the presence of inside borders. The text check
' compares the whole table range with a single literal, so any changed cell, extra space or
' missing line break fails it. AfterProject writes a registry value, but only when the project ran
' as a task.
Option Explicit On

Imports log4net
Imports Microsoft.Office.Interop

Public Class Q5_05
    Inherits Q5Base

    Dim logger As log4net.ILog = log4net.LogManager.GetLogger("LQ505")

    ''' <summary>
    ''' If isTask is False, nothing happens.
    ''' </summary>
    Public Overrides Sub AfterProject(isTask As Boolean)
        'task exec after project only
        If (isTask) Then
            ' Writes 0 as a DWORD named AccessibilityChecker under clsMos.OfficeStatusBarKey.
            clsCommon.SetRegValue(clsMos.OfficeStatusBarKey, "AccessibilityChecker", 0, Microsoft.Win32.RegistryValueKind.DWord)
        End If
    End Sub

    Protected Overrides Function Mark() As Boolean

        Dim lst As New clsResult()

        logger.Info("QE01")
        Try
            With App.ActiveDocument
                If .Tables.Count >= 1 Then
                    With .Tables.Item(1)
                        ' 5 columns by 13 rows is one header row, ten numbered rows and two
                        ' special rows, or 65 cells.
                        lst.AddResult(.Columns.Count = 5)
                        lst.AddResult(.Rows.Count = 13)
                        ' Word's Range.Text for a table ends each cell with vbCr followed by
                        ' ChrW(7), and ends each row with one more such pair. So each row here is
                        ' five cell terms plus a bare vbCr & ChrW(7). A vbCr without ChrW(7) is a
                        ' line break inside a cell, as in the two-line cells of the last column.
                        ' Worked count: 13 rows times 6 markers gives 78 vbCr & ChrW(7) pairs in
                        ' the expected string.
                        Dim chk_str As String = "開催回" & vbCr & ChrW(7) &
                            "開催日程" & vbCr & ChrW(7) &
                            "開催地" & vbCr & ChrW(7) &
                            "来場者数" & vbCr & ChrW(7) &
                            "ゴールドグランプリ" & vbCr & ChrW(7) &
                            vbCr & ChrW(7) &
                            "第1回" & vbCr & ChrW(7) &
                            "2006年2月" & vbCr & ChrW(7) &
                            "青森県八戸市" & vbCr & ChrW(7) &
                            "17,000人" & vbCr & ChrW(7) &
                            "富士宮やきそば学会" & vbCr &
                            "（静岡県富士宮市）" & vbCr & ChrW(7) &
                            vbCr & ChrW(7) &
                            "第2回" & vbCr & ChrW(7) &
                            "2007年6月" & vbCr & ChrW(7) &
                            "静岡県富士宮市" & vbCr & ChrW(7) &
                            "250,000人" & vbCr & ChrW(7) &
                            "富士宮やきそば学会" & vbCr &
                            "（静岡県富士宮市）" & vbCr & ChrW(7) &
                            vbCr & ChrW(7) &
                            "第3回" & vbCr & ChrW(7) &
                            "2008年11月" & vbCr & ChrW(7) &
                            "福岡県久留米市" & vbCr & ChrW(7) &
                            "203,000人" & vbCr & ChrW(7) &
                            "厚木シロコロ・ホルモン探検隊※" & vbCr &
                            "（神奈川県厚木市）" & vbCr & ChrW(7) &
                            vbCr & ChrW(7) &
                            "第4回" & vbCr & ChrW(7) &
                            "2009年9月" & vbCr & ChrW(7) &
                            "秋田県横手市" & vbCr & ChrW(7) &
                            "267,000人" & vbCr & ChrW(7) &
                            "横手やきそばサンライ’S" & vbCr &
                            "（秋田県横手市）" & vbCr & ChrW(7) &
                            vbCr & ChrW(7) &
                            "第5回" & vbCr & ChrW(7) &
                            "2010年9月" & vbCr & ChrW(7) &
                            "神奈川県厚木市" & vbCr & ChrW(7) &
                            "435,000人" & vbCr & ChrW(7) &
                            "甲府鳥もつ煮でみなさまの縁をとりもつ隊" & vbCr &
                            "（山梨県甲府市）" & vbCr & ChrW(7) &
                            vbCr & ChrW(7) &
                            "第6回" & vbCr & ChrW(7) &
                            "2011年11月" & vbCr & ChrW(7) &
                            "兵庫県姫路市" & vbCr & ChrW(7) &
                            "515,000人" & vbCr & ChrW(7) &
                            "ひるぜん焼そば好いとん会" & vbCr &
                            "（岡山県真庭市）" & vbCr & ChrW(7) &
                            vbCr & ChrW(7) &
                            "第7回" & vbCr & ChrW(7) &
                            "2012年10月" & vbCr & ChrW(7) &
                            "福岡県北九州市" & vbCr & ChrW(7) &
                            "610,000人" & vbCr & ChrW(7) &
                            "八戸せんべい汁研究所" & vbCr &
                            "（青森県八戸市）" & vbCr & ChrW(7) &
                            vbCr & ChrW(7) &
                            "第8回" & vbCr & ChrW(7) &
                            "2013年11月" & vbCr & ChrW(7) &
                            "愛知県豊川市" & vbCr & ChrW(7) &
                            "581,000人" & vbCr & ChrW(7) &
                            "浪江焼麺太国" & vbCr &
                            "（福島県双葉郡浪江町）" & vbCr & ChrW(7) &
                            vbCr & ChrW(7) &
                            "第9回" & vbCr & ChrW(7) &
                            "2014年10月" & vbCr & ChrW(7) &
                            "福島県郡山市" & vbCr & ChrW(7) &
                            "453,000人" & vbCr & ChrW(7) &
                            "十和田バラ焼きゼミナール" & vbCr &
                            "（青森県十和田市）" & vbCr & ChrW(7) &
                            vbCr & ChrW(7) &
                            "第10回" & vbCr & ChrW(7) &
                            "2015年10月" & vbCr & ChrW(7) &
                            "青森県十和田市" & vbCr & ChrW(7) &
                            "334,000人" & vbCr & ChrW(7) &
                            "熱血！！勝浦タンタンメン船団" & vbCr &
                            "（千葉県勝浦市）" & vbCr & ChrW(7) &
                            vbCr & ChrW(7) &
                            "スペシャル" & vbCr & ChrW(7) &
                            "2016年12月" & vbCr & ChrW(7) &
                            "東京都臨海副都心" & vbCr & ChrW(7) &
                            "202,000人" & vbCr & ChrW(7) &
                            "兵庫県明石市" & vbCr & ChrW(7) &
                            vbCr & ChrW(7) &
                            "スペシャル" & vbCr & ChrW(7) &
                            "2019年11月" & vbCr & ChrW(7) &
                            "兵庫県明石市" & vbCr & ChrW(7) &
                            "314,000人" & vbCr & ChrW(7) &
                            "三重県津市" & vbCr & ChrW(7) &
                            vbCr & ChrW(7)
                        ' Plain string equality, so every character must match, including the cell
                        ' and row markers.
                        lst.AddResult(.Range.Text = chk_str)
                        ' ApplyStyleHeadingRows is the table style option for header-row
                        ' formatting, and it must be True.
                        lst.AddResult(.ApplyStyleHeadingRows)
                        ' Any inside line style other than none passes. Line width and color are
                        ' not checked.
                        lst.AddResult(.Borders.InsideLineStyle <> Word.WdLineStyle.wdLineStyleNone)

                    End With
                Else
                    lst.AddResult(False)
                End If

            End With

        Catch ex As Exception
            logger.Warn("QE03")
            lst.AddResult(False)
        End Try
        logger.Info("QE02")

        Return lst.IsRight

    End Function

End Class
