''' <summary>
''' Sets up the result dialog by centring its label and laying out the ucResultQuestDialog buttons
''' side by side as one centred row.
''' </summary>
Public Class dlgResultQuestes
    Private Sub dlgInputName_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = clsMos.AppConstName

        '閉じるボタンを無効化
        clsCommon.DisableCloseButton(Me.Handle)

        'フォントを調整
        clsCommon.AdjustFont(Me, Nothing)

        'ラベルのセンタリング
        Dim dlgWidth As Integer = CInt(Math.Floor((Me.ClientSize.Width - Me.Label1.Width) / 2))

        Me.Label1.Left = dlgWidth

        'ボタンのセンタリング
        Dim ctlNo As Integer = 0
        ' The key is each button's index in Me.Controls, because ctlNo counts every control, so
        ' Me.Controls(kvp.Key) finds the same button again below.
        Dim btnColl As New Dictionary(Of Integer, ucResultQuestDialog)

        For Each ctl As Control In Me.Controls
            '該当のボタンを追加
            If TypeOf (ctl) Is ucResultQuestDialog Then
                btnColl.Add(ctlNo, ctl)
            End If

            '制御構造コントロールがある場合は次のインデックスを設定する
            ctlNo += 1
        Next

        For Each kvp As KeyValuePair(Of Integer, ucResultQuestDialog) In btnColl
            ' Tag must hold the button's 0-based slot number. Neighbouring buttons overlap by one
            ' pixel, so the row width is n*w-(n-1). With client width 400, button width 100 and 3
            ' buttons, the row is 298 wide and starts at 51; slot 1 lands at 51+99=150.
            Dim dlgLeft2 As Integer = _
                CInt(Math.Floor((Me.ClientSize.Width - (kvp.Value.Width * btnColl.Count - (btnColl.Count - 1))) / 2)) + kvp.Value.Width * Int(kvp.Value.Tag) - Int(kvp.Value.Tag)
            Me.Controls(kvp.Key).Left = dlgLeft2
        Next
    End Sub

    Private Sub dlgResultQuestes_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.Activate()
    End Sub
End Class
