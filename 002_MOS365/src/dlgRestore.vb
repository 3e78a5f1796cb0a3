''' <summary>
''' Shows a modal, topmost dialog whose picture is chosen from a MessageBoxIcon value. Callers go
''' through ShowDialog(icon), which sets the icon, fixes the border and then enters the base modal
''' loop. The Load handler runs once that loop shows the form: it sets the title, disables the close
''' button and scales the fonts of the label and the RestoreYes and RestoreNo controls to the screen
''' DPI.
''' </summary>
Public Class dlgRestore

    Private Sub dlgRestore_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = clsMos.AppConstName
        clsCommon.DisableCloseButton(Handle)

        Dim ctrlList As New List(Of String)
        ctrlList.Add("Label")

        ' Only controls whose type names are in ctrlList are passed to AdjustFont; the three font
        ' assignments below then replace the fonts of the controls they name.
        clsCommon.AdjustFont(Me, ctrlList)

        Dim dpi = clsCommon.GetDpi
        ' The ratio is measured against the 96 DPI baseline, so 120 DPI gives 1.25 and 144 DPI
        ' gives 1.5.
        Dim dpiratio = dpi.x / 96.0F

        ' The point size is 10 divided by the DPI ratio, truncated to one decimal: 1.25 gives 10 /
        ' 1.25 = 8.0, and 1.5 gives 6.666…, which becomes 66.66, then 66, then 6.6.
        Label1.Font = New Font("メイリオ", (Math.Truncate(10 / dpiratio * 10) / 10), FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        RestoreNo.Font = New Font("メイリオ", (Math.Truncate(10 / dpiratio * 10) / 10), FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))
        RestoreYes.Font = New Font("メイリオ", (Math.Truncate(10 / dpiratio * 10) / 10), FontStyle.Regular, GraphicsUnit.Point, CType(128, Byte))

        Me.picIcon.SizeMode = PictureBoxSizeMode.StretchImage

    End Sub

    Public Overloads Function ShowDialog(icon As MessageBoxIcon) As DialogResult
        Return _ShowDialog(icon)

    End Function

    ''' <summary>
    ''' Any icon value other than the four matched cases clears the picture rather than keeping an
    ''' old one.
    ''' </summary>
    Private Function _ShowDialog(icon As MessageBoxIcon) As DialogResult

        Me.FormBorderStyle = FormBorderStyle.FixedSingle

        Select Case icon
            Case MessageBoxIcon.Information
                Me.picIcon.Image = System.Drawing.SystemIcons.Asterisk.ToBitmap
            Case MessageBoxIcon.Error
                Me.picIcon.Image = System.Drawing.SystemIcons.Error.ToBitmap
            Case MessageBoxIcon.Warning
                Me.picIcon.Image = System.Drawing.SystemIcons.Exclamation.ToBitmap
            Case MessageBoxIcon.Question
                Me.picIcon.Image = System.Drawing.SystemIcons.Question.ToBitmap
            Case Else
                Me.picIcon.Image = Nothing
        End Select

        Me.TopMost = True

        Return MyBase.ShowDialog()

    End Function

    ''' <summary>
    ''' Because DialogResult is set, clicking the returned button closes a modal form with that
    ''' result without a Click handler.
    ''' </summary>
    Private Shared Function _GetNewButton(ByVal text As String, ByVal dialogResult As DialogResult) As Button

        Dim btn As Button = New Button()
        btn.Text = text
        btn.DialogResult = dialogResult
        btn.Width = 118
        btn.Height = 30
        btn.Margin = New Padding(10, 10, 10, 10)

        Return btn

    End Function

End Class
