' Grades the second table of the active document by comparing its whole Range.Text with one fixed
' string. The string holds a header row of five labels followed by data rows of five fields each.
' Every cell ends in vbCr & Chr(7), and every row ends with one extra vbCr & Chr(7). Any
' difference in a character, a cell or the row order fails the grade.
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

Public Class Q4_13
    Inherits MOS365.Q4Base

    Private logger As log4net.ILog = log4net.LogManager.GetLogger("LQ413")

    Protected Overrides Function Mark() As Boolean

        Dim rc As New clsResult
        logger.Info("QE01")

        Try

            Dim doc As Document = _Word.App.ActiveDocument
            ' Tables.Count >= 1 lets a one-table document through, and Tables(2) then raises an
            ' error that the Catch turns into a failure. A document with no tables fails directly
            ' in the Else branch.
            If doc.Tables.Count >= 1 Then

                Dim tbl2 As Table = doc.Tables(2)
                ' Word reports table text cell by cell, each followed by vbCr & Chr(7), plus one
                ' more vbCr & Chr(7) at each row end. For example, a row with cells A and B reads
                ' A & vbCr & Chr(7) & B & vbCr & Chr(7) & vbCr & Chr(7). The expected rows are
                ' grouped by their schedule field, earliest first, so the table must hold that
                ' exact order. A correct set of rows in another order, or an extra blank row,
                ' still fails this single check.
                rc.AddResult(tbl2.Range.Text = "社員コード" & vbCr & Chr(7) & "氏名" & vbCr & Chr(7) & "所属" & vbCr & Chr(7) & "受講日程" & vbCr & Chr(7) & "受講場所" & vbCr & Chr(7) & vbCr & Chr(7) & "09225" & vbCr & Chr(7) & "佐々木　千秋" & vbCr & Chr(7) & "営業部" & vbCr & Chr(7) & "2023年6月15日（木）" & vbCr & Chr(7) & "会議室A" & vbCr & Chr(7) & vbCr & Chr(7) & "10224" & vbCr & Chr(7) & "池田　理奈" & vbCr & Chr(7) & "企画部" & vbCr & Chr(7) & "2023年6月15日（木）" & vbCr & Chr(7) & "会議室A" & vbCr & Chr(7) & vbCr & Chr(7) & "11187" & vbCr & Chr(7) & "田中　杏子" & vbCr & Chr(7) & "情報システム部" & vbCr & Chr(7) & "2023年6月15日（木）" & vbCr & Chr(7) & "会議室A" & vbCr & Chr(7) & vbCr & Chr(7) & "12065" & vbCr & Chr(7) & "新川　辰巳" & vbCr & Chr(7) & "情報システム部" & vbCr & Chr(7) & "2023年6月15日（木）" & vbCr & Chr(7) & "会議室A" & vbCr & Chr(7) & vbCr & Chr(7) & "09112" & vbCr & Chr(7) & "阿部　雄一" & vbCr & Chr(7) & "総務部" & vbCr & Chr(7) & "2023年6月15日（木）" & vbCr & Chr(7) & "会議室A" & vbCr & Chr(7) & vbCr & Chr(7) & "09218" & vbCr & Chr(7) & "菊池　亮平" & vbCr & Chr(7) & "総務部" & vbCr & Chr(7) & "2023年6月15日（木）" & vbCr & Chr(7) & "会議室A" & vbCr & Chr(7) & vbCr & Chr(7) & "11204" & vbCr & Chr(7) & "北村　遥" & vbCr & Chr(7) & "営業部" & vbCr & Chr(7) & "2023年6月19日（月）" & vbCr & Chr(7) & "会議室C" & vbCr & Chr(7) & vbCr & Chr(7) & "11208" & vbCr & Chr(7) & "木下　このみ" & vbCr & Chr(7) & "営業部" & vbCr & Chr(7) & "2023年6月19日（月）" & vbCr & Chr(7) & "会議室C" & vbCr & Chr(7) & vbCr & Chr(7) & "10105" & vbCr & Chr(7) & "笹本　由紀恵" & vbCr & Chr(7) & "企画部" & vbCr & Chr(7) & "2023年6月19日（月）" & vbCr & Chr(7) & "会議室C" & vbCr & Chr(7) & vbCr & Chr(7) & "12106" & vbCr & Chr(7) & "田村　みづき" & vbCr & Chr(7) & "企画部" & vbCr & Chr(7) & "2023年6月19日（月）" & vbCr & Chr(7) & "会議室C" & vbCr & Chr(7) & vbCr & Chr(7) & "12201" & vbCr & Chr(7) & "葉山　洋平" & vbCr & Chr(7) & "情報システム部" & vbCr & Chr(7) & "2023年6月19日（月）" & vbCr & Chr(7) & "会議室C" & vbCr & Chr(7) & vbCr & Chr(7) & "10192" & vbCr & Chr(7) & "小野　祐介" & vbCr & Chr(7) & "総務部" & vbCr & Chr(7) & "2023年6月19日（月）" & vbCr & Chr(7) & "会議室C" & vbCr & Chr(7) & vbCr & Chr(7) & "11165" & vbCr & Chr(7) & "中村　博" & vbCr & Chr(7) & "営業部" & vbCr & Chr(7) & "2023年7月13日（木）" & vbCr & Chr(7) & "会議室A" & vbCr & Chr(7) & vbCr & Chr(7) & "11219" & vbCr & Chr(7) & "柳沢　誠" & vbCr & Chr(7) & "営業部" & vbCr & Chr(7) & "2023年7月13日（木）" & vbCr & Chr(7) & "会議室A" & vbCr & Chr(7) & vbCr & Chr(7) & "09212" & vbCr & Chr(7) & "伊藤　秀樹" & vbCr & Chr(7) & "情報システム部" & vbCr & Chr(7) & "2023年7月13日（木）" & vbCr & Chr(7) & "会議室A" & vbCr & Chr(7) & vbCr & Chr(7) & "10093" & vbCr & Chr(7) & "山口　智則" & vbCr & Chr(7) & "情報システム部" & vbCr & Chr(7) & "2023年7月13日（木）" & vbCr & Chr(7) & "会議室A" & vbCr & Chr(7) & vbCr & Chr(7) & "10168" & vbCr & Chr(7) & "斎藤　真理恵" & vbCr & Chr(7) & "総務部" & vbCr & Chr(7) & "2023年7月13日（木）" & vbCr & Chr(7) & "会議室A" & vbCr & Chr(7) & vbCr & Chr(7) & "09055" & vbCr & Chr(7) & "中西　紗耶香" & vbCr & Chr(7) & "営業部" & vbCr & Chr(7) & "2023年7月17日（月）" & vbCr & Chr(7) & "会議室B" & vbCr & Chr(7) & vbCr & Chr(7) & "10151" & vbCr & Chr(7) & "品川　翔太" & vbCr & Chr(7) & "営業部" & vbCr & Chr(7) & "2023年7月17日（月）" & vbCr & Chr(7) & "会議室B" & vbCr & Chr(7) & vbCr & Chr(7) & "11215" & vbCr & Chr(7) & "武藤　紗穂" & vbCr & Chr(7) & "企画部" & vbCr & Chr(7) & "2023年7月17日（月）" & vbCr & Chr(7) & "会議室B" & vbCr & Chr(7) & vbCr & Chr(7) & "12093" & vbCr & Chr(7) & "谷　祐樹" & vbCr & Chr(7) & "情報システム部" & vbCr & Chr(7) & "2023年7月17日（月）" & vbCr & Chr(7) & "会議室B" & vbCr & Chr(7) & vbCr & Chr(7) & "12114" & vbCr & Chr(7) & "大谷　美佳" & vbCr & Chr(7) & "総務部" & vbCr & Chr(7) & "2023年7月17日（月）" & vbCr & Chr(7) & "会議室B" & vbCr & Chr(7) & vbCr & Chr(7))
            Else
                rc.AddResult(False)
            End If

        Catch ex As Exception
            ' Errors from COM access, including a missing second table, end here and add one
            ' failed check before the verdict is returned.
            logger.Warn("QE03")
            rc.AddResult(False)
        End Try

        logger.Info("QE02")
        Return rc.IsRight
    End Function


End Class
