''' <summary>
''' Start window of the updater: it receives update data, install data and a description text, shows
''' the text with fonts scaled to the screen DPI, and lets the user either close it or proceed.
''' Proceeding hands the stored data to FrmProcess as a modal dialog, and each close path runs
''' Common.CleanFile to delete the temporary work folder.
''' </summary>
Public Class FrmStart

 ''' <summary>
 ''' The three values are set once by the constructor; Init reads UpdateInfoData and UpdateText, and
 ''' the update button handler reads UpdateInfoData and InstallInfoData.
 ''' </summary>
 Private _UpdateInfoData As UpdateInfo
 Public Property UpdateInfoData() As UpdateInfo
  Get
   Return _UpdateInfoData
  End Get

  Set(value As UpdateInfo)
   _UpdateInfoData = value
  End Set

 End Property

 Private _InstallInfoData As InstallInfo
 Public Property InstallInfoData() As InstallInfo
  Get
   Return _InstallInfoData
  End Get

  Set(value As InstallInfo)
   _InstallInfoData = value
  End Set

 End Property

 Private _UpdateText As String
 Public Property UpdateText() As String
  Get
   Return _UpdateText
  End Get

  Set(value As String)
   _UpdateText = value
  End Set

 End Property


 Public Sub New(updateInfo As UpdateInfo, installInfo As InstallInfo, updateText As String)

  ' この呼び出しは、デザイナーで必要です。
  InitializeComponent()

  ' InitializeComponent() 呼び出しの後で初期化コードを追加します。
  Me.Icon = ProductsCommon.GetIcon()

  Me.UpdateInfoData = updateInfo
  Me.InstallInfoData = installInfo
  Me.UpdateText = updateText

  Dim dpi As Common.Dpi = Common.GetDpi()
  Dim rate As Double = dpi.x / 96

  ' Each font size is 10 divided by the DPI ratio, truncated to one decimal. At 144 DPI the ratio
  ' is 1.5, 10 / 1.5 = 6.67, times 10 truncates to 66, giving 6.6 pt.
  LblProductTitle.Font = New System.Drawing.Font("メイリオ", Math.Truncate(10 / rate * 10) / 10, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
  lblMessage.Font = New System.Drawing.Font("メイリオ", Math.Truncate(10 / rate * 10) / 10, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
  BtnUpdate.Font = New System.Drawing.Font("メイリオ", Math.Truncate(10 / rate * 10) / 10, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
  BtnClose.Font = New System.Drawing.Font("メイリオ", Math.Truncate(10 / rate * 10) / 10, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
  ' This UpdateInfo member is a control with Font and Text, separate from the UpdateInfoData
  ' property.
  Me.UpdateInfo.Font = New System.Drawing.Font("メイリオ", Math.Truncate(10 / rate * 10) / 10, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))


 End Sub

 Private Sub FrmStart_Load(sender As Object, e As EventArgs) Handles MyBase.Load
  Init()
 End Sub

 Private Sub BtnUpdate_Click(sender As Object, e As EventArgs) Handles BtnUpdate.Click
  ' Close runs only after the modal dialog returns, so the FormClosing cleanup cannot delete the
  ' work folder while FrmProcess is still open.
  Me.Hide()

  Dim process As New FrmProcess(UpdateInfoData, InstallInfoData)
  process.ShowDialog(Me)

  Me.Close()
 End Sub

 Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
  Me.Close()
 End Sub

 ''' <summary>
 ''' Runs on both the update path and the close button path, deleting the temporary work folder each
 ''' time.
 ''' </summary>
 Private Sub FrmStart_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
  Common.CleanFile()
 End Sub


 Private Sub Init()

  Me.Text = Common.GetTitle(Me.UpdateInfoData)
  LblProductTitle.Text = "MOS Word 365 対策テキスト＆問題集"

  Me.UpdateInfo.Text = Me.UpdateText

  ' Runs from Load, when the window handle already exists, so the system menu can be changed.
  Common.DisableCloseButton(Me.Handle)

 End Sub

End Class
